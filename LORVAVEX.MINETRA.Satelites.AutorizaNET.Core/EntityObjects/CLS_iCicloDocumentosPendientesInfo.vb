' Carries one document record that groups delivery data, the signer's name and initials, and
' separate blocks for signing, transfer, rejection and escalation, each made of flags, dates,
' users and comment text. All properties are plain pass-throughs to private fields, so the blocks
' never affect one another. Marking Firmado does not stamp FechaFirma, and nothing here stops
' Firmado, Transferido and Rechazado from all being True at once. The nested FieldNames class
' holds the column name for each property. Every constant equals its property name except Id,
' which maps to "Num_Doc".
Namespace EntityObjects
Public Class CLS_iCicloDocumentosPendientesInfo

   Private _Id As Integer
   ''' <summary>
   ''' FechaEntrega and every other DateTime field here (FechaVista, FechaFirma, FechaTransferido,
   ''' FechaRechazado, FechaEscalacion) read DateTime.MinValue until assigned, because DateTime
   ''' cannot hold Nothing. A caller testing whether an event happened should use the matching flag
   ''' or compare against MinValue.
   ''' </summary>
   Private _FechaEntrega As System.DateTime
   Private _UsuarioFirmante As String
   Private _Iniciales As String
   Private _BookId As Double
   Private _DocumentoId As Double
   Private _ClaveCicloEstacion As String
   Private _ClaveEstacion As String
   Private _ClaveGrupo As String
   Private _OrdenEntrega As Double
   ''' <summary>
   ''' Estatus is Integer here but Double in the finalized-documents record. Widening from here to
   ''' there is exact, but the reverse needs an explicit conversion that rounds.
   ''' </summary>
   Private _Estatus As Integer
   Private _Visto As Boolean
   Private _FechaVista As System.DateTime
   ''' <summary>
   ''' Firmado and FechaFirma are set independently. Assigning Firmado = True alone leaves
   ''' FechaFirma at DateTime.MinValue if it was never set.
   ''' </summary>
   Private _Firmado As Boolean
   Private _FechaFirma As System.DateTime
   ''' <summary>
   ''' FirmaEncriptada is opaque text to this class; whatever string is assigned is returned
   ''' unchanged, with no encoding, decoding or checking here.
   ''' </summary>
   Private _FirmaEncriptada As String
   ''' <summary>
   ''' FirmaSuperior and FirmaMancomunada are independent booleans, both False by default. No code
   ''' here makes them exclusive or ties them to Firmado.
   ''' </summary>
   Private _FirmaSuperior As Boolean
   Private _FirmaMancomunada As Boolean
   Private _ComentarioFirma As String
   ''' <summary>
   ''' The transfer block stores who transferred (TransferidoPor), when, a comment, and three
   ''' separate targets: TransferidoA, TransferidoAGrupo and TransferidoAEstacion. Setting one
   ''' target string leaves the others as they were.
   ''' </summary>
   Private _Transferido As Boolean
   Private _FechaTransferido As System.DateTime
   Private _TransferidoPor As String
   Private _TransferidoA As String
   Private _ComentarioTransferencia As String
   Private _TransferidoAGrupo As String
   ''' <summary>
   ''' AIniciales is a separate field from Iniciales; writing one never changes the other.
   ''' </summary>
   Private _AIniciales As String
   ''' <summary>
   ''' Rejection has its own user and initials fields, so setting UsuarioRechazo and
   ''' InicialesRechazo leaves UsuarioFirmante and Iniciales untouched.
   ''' </summary>
   Private _Rechazado As Boolean
   Private _FechaRechazado As System.DateTime
   Private _UsuarioRechazo As String
   Private _InicialesRechazo As String
   Private _ComentarioRechazo As String
   ''' <summary>
   ''' Escalation has no boolean flag of its own. Only FechaEscalacion and EscaladoA record it, so
   ''' an unset escalation shows as DateTime.MinValue and Nothing.
   ''' </summary>
   Private _FechaEscalacion As System.DateTime
   Private _EscaladoA As String
   Private _Supervisor As Boolean
   ''' <summary>
   ''' InfoDocumento is free text, stored and returned as given, including Nothing.
   ''' </summary>
   Private _InfoDocumento As String
   Private _TransferidoAEstacion As String

   Public Class FieldNames
      ''' <summary>
      ''' The "Num_Doc" column feeds Id; every other constant in this class matches its property
      ''' name.
      ''' </summary>
      Public Const Id As String = "Num_Doc"
      Public Const FechaEntrega As String = "FechaEntrega"
      Public Const UsuarioFirmante As String = "UsuarioFirmante"
      Public Const Iniciales As String = "Iniciales"
      Public Const BookId As String = "BookId"
      Public Const DocumentoId As String = "DocumentoId"
      Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
      Public Const ClaveEstacion As String = "ClaveEstacion"
      Public Const ClaveGrupo As String = "ClaveGrupo"
      Public Const OrdenEntrega As String = "OrdenEntrega"
      Public Const Estatus As String = "Estatus"
      Public Const Visto As String = "Visto"
      Public Const FechaVista As String = "FechaVista"
      Public Const Firmado As String = "Firmado"
      Public Const FirmaEncriptada As String = "FirmaEncriptada"
      Public Const FechaFirma As String = "FechaFirma"
      Public Const FirmaSuperior As String = "FirmaSuperior"
      Public Const FirmaMancomunada As String = "FirmaMancomunada"
      Public Const ComentarioFirma As String = "ComentarioFirma"
      Public Const Transferido As String = "Transferido"
      Public Const FechaTransferido As String = "FechaTransferido"
      Public Const TransferidoPor As String = "TransferidoPor"
      Public Const TransferidoA As String = "TransferidoA"
      Public Const ComentarioTransferencia As String = "ComentarioTransferencia"
      Public Const TransferidoAGrupo As String = "TransferidoAGrupo"
      Public Const AIniciales As String = "AIniciales"
      Public Const Rechazado As String = "Rechazado"
      Public Const FechaRechazado As String = "FechaRechazado"
      Public Const UsuarioRechazo As String = "UsuarioRechazo"
      Public Const InicialesRechazo As String = "InicialesRechazo"
      Public Const ComentarioRechazo As String = "ComentarioRechazo"
      Public Const FechaEscalacion As String = "FechaEscalacion"
      Public Const EscaladoA As String = "EscaladoA"
      Public Const Supervisor As String = "Supervisor"
      Public Const InfoDocumento As String = "InfoDocumento"
      ''' <summary>
      ''' Constants are looked up by name, so their order here need not follow the field order.
      ''' </summary>
      Public Const TransferidoAEstacion As String = "TransferidoAEstacion"
   End Class

#Region " Public Methods and Properties "

#Region " Column Mappings "

   Public Property Id() As Integer
      Get
         Return _Id

      End Get

      Set(ByVal Value As Integer)
         _Id = Value
      End Set

   End Property


   Public Property FechaEntrega() As System.DateTime
      Get
         Return _FechaEntrega
      End Get

      Set(ByVal Value As System.DateTime)
         _FechaEntrega = Value
      End Set

   End Property


   Public Property UsuarioFirmante() As String
      Get
         Return _UsuarioFirmante
      End Get

      Set(ByVal Value As String)
         _UsuarioFirmante = Value
      End Set

   End Property


   Public Property Iniciales() As String
      Get
         Return _Iniciales
      End Get

      Set(ByVal Value As String)
         _Iniciales = Value
      End Set

   End Property


   Public Property BookId() As Double
      Get
         Return _BookId
      End Get

      Set(ByVal Value As Double)
         _BookId = Value
      End Set

   End Property


   Public Property DocumentoId() As Double
      Get
         Return _DocumentoId
      End Get

      Set(ByVal Value As Double)
         _DocumentoId = Value
      End Set

   End Property


   Public Property ClaveCicloEstacion() As String
      Get
         Return _ClaveCicloEstacion
      End Get

      Set(ByVal Value As String)
         _ClaveCicloEstacion = Value
      End Set

   End Property


   Public Property ClaveEstacion() As String
      Get
         Return _ClaveEstacion
      End Get

      Set(ByVal Value As String)
         _ClaveEstacion = Value
      End Set

   End Property


   Public Property ClaveGrupo() As String
      Get
         Return _ClaveGrupo
      End Get

      Set(ByVal Value As String)
         _ClaveGrupo = Value
      End Set

   End Property


   Public Property OrdenEntrega() As Double
      Get
         Return _OrdenEntrega
      End Get

      Set(ByVal Value As Double)
         _OrdenEntrega = Value
      End Set

   End Property


   Public Property Estatus() As Integer
      Get
         Return _Estatus
      End Get

      Set(ByVal Value As Integer)
         _Estatus = Value
      End Set

   End Property


   Public Property Visto() As Boolean
      Get
         Return _Visto

      End Get

      Set(ByVal Value As Boolean)
         _Visto = Value
      End Set

   End Property


   Public Property FechaVista() As System.DateTime
      Get
         Return _FechaVista
      End Get

      Set(ByVal Value As System.DateTime)
         _FechaVista = Value
      End Set

   End Property


   Public Property Firmado() As Boolean
      Get
         Return _Firmado

      End Get

      Set(ByVal Value As Boolean)
         _Firmado = Value
      End Set

   End Property

   Public Property FechaFirma() As System.DateTime
      Get
         Return _FechaFirma
      End Get

      Set(ByVal Value As System.DateTime)
         _FechaFirma = Value
      End Set

   End Property

   Public Property FirmaEncriptada() As String
      Get
         Return _FirmaEncriptada
      End Get

      Set(ByVal Value As String)
         _FirmaEncriptada = Value
      End Set

   End Property

   Public Property FirmaSuperior() As Boolean
      Get
         Return _FirmaSuperior
      End Get

      Set(ByVal Value As Boolean)
         _FirmaSuperior = Value
      End Set

   End Property

   Public Property FirmaMancomunada() As Boolean
      Get
         Return _FirmaMancomunada
      End Get

      Set(ByVal Value As Boolean)
         _FirmaMancomunada = Value
      End Set

   End Property

   Public Property ComentarioFirma() As String
      Get
         Return _ComentarioFirma
      End Get

      Set(ByVal Value As String)
         _ComentarioFirma = Value
      End Set

   End Property

   Public Property Transferido() As Boolean
      Get
         Return _Transferido
      End Get

      Set(ByVal Value As Boolean)
         _Transferido = Value
      End Set

   End Property

   Public Property FechaTransferido() As System.DateTime
      Get
         Return _FechaTransferido
      End Get

      Set(ByVal Value As System.DateTime)
         _FechaTransferido = Value
      End Set

   End Property

   Public Property TransferidoPor() As String
      Get
         Return _TransferidoPor
      End Get

      Set(ByVal Value As String)
         _TransferidoPor = Value
      End Set

   End Property

   Public Property TransferidoA() As String
      Get
         Return _TransferidoA
      End Get

      Set(ByVal Value As String)
         _TransferidoA = Value
      End Set

   End Property

   Public Property ComentarioTransferencia() As String
      Get
         Return _ComentarioTransferencia
      End Get

      Set(ByVal Value As String)
         _ComentarioTransferencia = Value
      End Set

   End Property

   Public Property TransferidoAGrupo() As String
      Get
         Return _TransferidoAGrupo
      End Get

      Set(ByVal Value As String)
         _TransferidoAGrupo = Value
      End Set

   End Property

   Public Property AIniciales() As String
      Get
         Return _AIniciales
      End Get

      Set(ByVal Value As String)
         _AIniciales = Value
      End Set

   End Property

   ''' <summary>
   ''' Setting Rechazado does not fill FechaRechazado, UsuarioRechazo or ComentarioRechazo; each
   ''' must be assigned by the caller.
   ''' </summary>
   Public Property Rechazado() As Boolean
      Get
         Return _Rechazado

      End Get

      Set(ByVal Value As Boolean)
         _Rechazado = Value
      End Set

   End Property

   Public Property FechaRechazado() As System.DateTime
      Get
         Return _FechaRechazado
      End Get

      Set(ByVal Value As System.DateTime)
         _FechaRechazado = Value
      End Set

   End Property

   Public Property UsuarioRechazo() As String
      Get
         Return _UsuarioRechazo
      End Get

      Set(ByVal Value As String)
         _UsuarioRechazo = Value
      End Set

   End Property

   Public Property InicialesRechazo() As String
      Get
         Return _InicialesRechazo
      End Get

      Set(ByVal Value As String)
         _InicialesRechazo = Value
      End Set

   End Property

   Public Property ComentarioRechazo() As String
      Get
         Return _ComentarioRechazo
      End Get

      Set(ByVal Value As String)
         _ComentarioRechazo = Value
      End Set

   End Property

   Public Property FechaEscalacion() As System.DateTime
      Get
         Return _FechaEscalacion
      End Get

      Set(ByVal Value As System.DateTime)
         _FechaEscalacion = Value
      End Set

   End Property

   Public Property EscaladoA() As String
      Get
         Return _EscaladoA
      End Get

      Set(ByVal Value As String)
         _EscaladoA = Value
      End Set

   End Property

   Public Property Supervisor() As Boolean
      Get
         Return _Supervisor
      End Get

      Set(ByVal Value As Boolean)
         _Supervisor = Value
      End Set

   End Property

   Public Property InfoDocumento() As String
      Get
         Return _InfoDocumento
      End Get

      Set(ByVal Value As String)
         _InfoDocumento = Value
      End Set

   End Property

   Public Property TransferidoAEstacion() As String
      Get
         Return _TransferidoAEstacion
      End Get

      Set(ByVal Value As String)
         _TransferidoAEstacion = Value
      End Set

   End Property

#End Region

#End Region

End Class
End Namespace
