' Holds one mutable record: the keys that place an item in a cycle (book, document, cycle station,
' station, group, delivery order, status), plus flags, dates, users, initials and comments for
' viewing, signing, transferring, rejecting, escalating and finishing it. Every property is a
' plain read/write pair over its own private field. There is no validation, no constructor and no
' link between properties, so values may be set and read in any order and nothing keeps related
' ones consistent. The nested FieldNames class publishes one name string for each of the 38
' properties.
Namespace EntityObjects

    ''' <summary>
    ''' No constructor is declared, so a new instance starts with every field at its type default: 0
    ''' for Integer and Double, False for Boolean, Date.MinValue for Date and Nothing for String.
    ''' </summary>
    Public Class CLS_iCicloBitacoraInfo

        ''' <summary>
        ''' Each constant's value equals the name of the property it matches, except Id. Because
        ''' they are Const, the strings are compiled into any assembly that references them. A
        ''' change here reaches such a caller only after that caller is rebuilt.
        ''' </summary>
        Public Class FieldNames
            ''' <summary>
            ''' Id is the one entry whose string differs from its property name; its string is
            ''' "Num_Doc". Any lookup built from these constants uses "Num_Doc" for Id, and the
            ''' other two entity classes in this namespace use the same string for their Id.
            ''' </summary>
            Public Const Id As String = "Num_Doc"
            Public Const UsuarioFirmante As String = "UsuarioFirmante"
            Public Const Iniciales As String = "Iniciales"
            Public Const BookId As String = "BookId"
            Public Const DocumentoId As String = "DocumentoId"
            Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
            Public Const ClaveEstacion As String = "ClaveEstacion"
            Public Const ClaveGrupo As String = "ClaveGrupo"
            Public Const OrdenEntrega As String = "OrdenEntrega"
            Public Const Estatus As String = "Estatus"
            Public Const FechaFirma As String = "FechaFirma"
            Public Const FirmaEncriptada As String = "FirmaEncriptada"
            Public Const FechaEntrega As String = "FechaEntrega"
            Public Const Visto As String = "Visto"
            Public Const FechaVista As String = "FechaVista"
            Public Const Firmado As String = "Firmado"
            Public Const FirmaSuperior As String = "FirmaSuperior"
            Public Const FirmaMancomunada As String = "FirmaMancomunada"
            Public Const ComentarioFirma As String = "ComentarioFirma"
            Public Const Transferido As String = "Transferido"
            Public Const TransferidoA As String = "TransferidoA"
            Public Const TransferidoPor As String = "TransferidoPor"
            Public Const FechaTransferido As String = "FechaTransferido"
            Public Const ComentarioTransferencia As String = "ComentarioTransferencia"
            Public Const TransferidoAEstacion As String = "TransferidoAEstacion"
            Public Const TransferidoAGrupo As String = "TransferidoAGrupo"
            Public Const AIniciales As String = "AIniciales"
            Public Const Rechazado As String = "Rechazado"
            Public Const FechaRechazado As String = "FechaRechazado"
            Public Const UsuarioRechazo As String = "UsuarioRechazo"
            Public Const InicialesRechazo As String = "InicialesRechazo"
            Public Const ComentarioRechazo As String = "ComentarioRechazo"
            Public Const Finalizado As String = "Finalizado"
            Public Const FechaEscalacion As String = "FechaEscalacion"
            Public Const EscaladoA As String = "EscaladoA"
            Public Const FechaAccion As String = "FechaAccion"
            Public Const Supervisor As String = "Supervisor"
            Public Const InfoDocumento As String = "InfoDocumento"
        End Class

#Region "Attributes"
        ''' <summary>
        ''' _Id is Integer while the other numeric keys (_BookId, _DocumentoId, _OrdenEntrega,
        ''' _Estatus) are Double. Moving a value from one of those into Id is a narrowing
        ''' conversion, which Option Strict On rejects unless it is written explicitly.
        ''' </summary>
        Private _Id As Integer
        Private _UsuarioFirmante As String
        Private _Iniciales As String
        ''' <summary>
        ''' Held as Double, so whole numbers are exact only up to 2^53, and comparing two ids with =
        ''' tests exact equality of the stored values.
        ''' </summary>
        Private _BookId As Double
        Private _DocumentoId As Double
        Private _ClaveCicloEstacion As String
        Private _ClaveEstacion As String
        Private _ClaveGrupo As String
        Private _OrdenEntrega As Double
        ''' <summary>
        ''' No allowed range is enforced for _Estatus; any Double, including negative or fractional
        ''' values, is stored as given.
        ''' </summary>
        Private _Estatus As Double
        ''' <summary>
        ''' Like every Date field in this class, this holds Date.MinValue until assigned. Date
        ''' cannot be Nothing, so no property here can tell an unset date from one set to
        ''' Date.MinValue.
        ''' </summary>
        Private _FechaEntrega As Date
        Private _FechaFirma As Date
        ''' <summary>
        ''' Stored and returned exactly as given; nothing in this class encrypts, decrypts or checks
        ''' this value.
        ''' </summary>
        Private _FirmaEncriptada As String
        ''' <summary>
        ''' Boolean fields start False, so a fresh instance reads as not seen, not signed, not
        ''' transferred, not rejected and not finished until a caller sets them.
        ''' </summary>
        Private _Visto As Boolean
        Private _FechaVista As Date
        Private _Firmado As Boolean
        Private _FirmaSuperior As Boolean
        Private _FirmaMancomunada As Boolean
        Private _ComentarioFirma As String
        Private _Transferido As Boolean
        Private _TransferidoA As String
        Private _TransferidoPor As String
        Private _FechaTransferido As Date
        Private _ComentarioTransferencia As String
        Private _TransferidoAGrupo As String
        Private _AIniciales As String
        Private _Rechazado As Boolean
        Private _FechaRechazado As Date
        Private _UsuarioRechazo As String
        Private _InicialesRechazo As String
        Private _ComentarioRechazo As String
        Private _Finalizado As Boolean
        Private _FechaEscalacion As Date
        Private _EscaladoA As String
        Private _FechaAccion As Date
        Private _Supervisor As Boolean
        Private _InfoDocumento As String
        ''' <summary>
        ''' Declared last here, but placed between ComentarioTransferencia and TransferidoAGrupo in
        ''' FieldNames. Order of fields, constants and properties has no effect, since pairing is by
        ''' name only.
        ''' </summary>
        Private _TransferidoAEstacion As String
#End Region

#Region "Properties"
        ''' <summary>
        ''' This setter omits ByVal, which is the default anyway, so it behaves like every other
        ''' setter here: the value is stored without any check.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(value As Integer)
                _Id = value
            End Set
        End Property

        ''' <summary>
        ''' Like every String property here, it returns Nothing until set and stores empty or
        ''' Nothing values as given, with no trimming or length check.
        ''' </summary>
        Public Property UsuarioFirmante() As String
            Get
                Return Me._UsuarioFirmante
            End Get
            Set(ByVal Value As String)
                Me._UsuarioFirmante = Value
            End Set
        End Property

        Public Property Iniciales() As String
            Get
                Return Me._Iniciales
            End Get
            Set(ByVal Value As String)
                Me._Iniciales = Value
            End Set
        End Property

        Public Property BookId() As Double
            Get
                Return Me._BookId
            End Get
            Set(ByVal Value As Double)
                Me._BookId = Value
            End Set
        End Property

        Public Property DocumentoId() As Double
            Get
                Return Me._DocumentoId
            End Get
            Set(ByVal Value As Double)
                Me._DocumentoId = Value
            End Set
        End Property

        Public Property ClaveCicloEstacion() As String
            Get
                Return Me._ClaveCicloEstacion
            End Get
            Set(ByVal Value As String)
                Me._ClaveCicloEstacion = Value
            End Set
        End Property

        Public Property ClaveEstacion() As String
            Get
                Return Me._ClaveEstacion
            End Get
            Set(ByVal Value As String)
                Me._ClaveEstacion = Value
            End Set
        End Property

        Public Property ClaveGrupo() As String
            Get
                Return Me._ClaveGrupo
            End Get
            Set(ByVal Value As String)
                Me._ClaveGrupo = Value
            End Set
        End Property

        Public Property OrdenEntrega() As Double
            Get
                Return Me._OrdenEntrega
            End Get
            Set(ByVal Value As Double)
                Me._OrdenEntrega = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads back exactly what was last written. Setting it does not change Finalizado,
        ''' Rechazado or any other flag, and no property derives anything from it.
        ''' </summary>
        Public Property Estatus() As Double
            Get
                Return Me._Estatus
            End Get
            Set(ByVal Value As Double)
                Me._Estatus = Value
            End Set
        End Property

        Public Property FechaEntrega() As Date
            Get
                Return Me._FechaEntrega
            End Get
            Set(ByVal Value As Date)
                Me._FechaEntrega = Value
            End Set
        End Property
        Public Property FechaFirma() As Date
            Get
                Return Me._FechaFirma
            End Get
            Set(ByVal Value As Date)
                Me._FechaFirma = Value
            End Set
        End Property

        Public Property FirmaEncriptada() As String
            Get
                Return Me._FirmaEncriptada
            End Get
            Set(ByVal Value As String)
                Me._FirmaEncriptada = Value
            End Set
        End Property

        Public Property Visto() As Boolean
            Get
                Return Me._Visto
            End Get
            Set(ByVal Value As Boolean)
                Me._Visto = Value
            End Set
        End Property

        Public Property FechaVista() As Date
            Get
                Return Me._FechaVista
            End Get
            Set(ByVal Value As Date)
                Me._FechaVista = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting Firmado leaves FechaFirma, FirmaEncriptada and ComentarioFirma untouched, so a
        ''' caller marking a signature must set those itself if they should match.
        ''' </summary>
        Public Property Firmado() As Boolean
            Get
                Return Me._Firmado
            End Get
            Set(ByVal Value As Boolean)
                Me._Firmado = Value
            End Set
        End Property

        ''' <summary>
        ''' FirmaSuperior and FirmaMancomunada are independent of Firmado and of each other; any
        ''' combination of the three can be stored.
        ''' </summary>
        Public Property FirmaSuperior() As Boolean
            Get
                Return Me._FirmaSuperior
            End Get
            Set(ByVal Value As Boolean)
                Me._FirmaSuperior = Value
            End Set
        End Property

        Public Property FirmaMancomunada() As Boolean
            Get
                Return Me._FirmaMancomunada
            End Get
            Set(ByVal Value As Boolean)
                Me._FirmaMancomunada = Value
            End Set
        End Property

        Public Property ComentarioFirma() As String
            Get
                Return Me._ComentarioFirma
            End Get
            Set(ByVal Value As String)
                Me._ComentarioFirma = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting Transferido does not fill TransferidoA, TransferidoPor, FechaTransferido,
        ''' TransferidoAGrupo, TransferidoAEstacion or AIniciales. Each is written separately and
        ''' may stay at its default.
        ''' </summary>
        Public Property Transferido() As Boolean
            Get
                Return Me._Transferido
            End Get
            Set(ByVal Value As Boolean)
                Me._Transferido = Value
            End Set
        End Property

        Public Property TransferidoA() As String
            Get
                Return Me._TransferidoA
            End Get
            Set(ByVal Value As String)
                Me._TransferidoA = Value
            End Set
        End Property

        Public Property TransferidoPor() As String
            Get
                Return Me._TransferidoPor
            End Get
            Set(ByVal Value As String)
                Me._TransferidoPor = Value
            End Set
        End Property

        Public Property FechaTransferido() As Date
            Get
                Return Me._FechaTransferido
            End Get
            Set(ByVal Value As Date)
                Me._FechaTransferido = Value
            End Set
        End Property

        Public Property ComentarioTransferencia() As String
            Get
                Return Me._ComentarioTransferencia
            End Get
            Set(ByVal Value As String)
                Me._ComentarioTransferencia = Value
            End Set
        End Property

        Public Property TransferidoAGrupo() As String
            Get
                Return Me._TransferidoAGrupo
            End Get
            Set(ByVal Value As String)
                Me._TransferidoAGrupo = Value
            End Set
        End Property

        Public Property AIniciales() As String
            Get
                Return Me._AIniciales
            End Get
            Set(ByVal Value As String)
                Me._AIniciales = Value
            End Set
        End Property

        ''' <summary>
        ''' Rechazado and Firmado are separate fields and may both be True; nothing here makes them
        ''' exclusive.
        ''' </summary>
        Public Property Rechazado() As Boolean
            Get
                Return Me._Rechazado
            End Get
            Set(ByVal Value As Boolean)
                Me._Rechazado = Value
            End Set
        End Property

        Public Property FechaRechazado() As Date
            Get
                Return Me._FechaRechazado
            End Get
            Set(ByVal Value As Date)
                Me._FechaRechazado = Value
            End Set
        End Property

        Public Property UsuarioRechazo() As String
            Get
                Return Me._UsuarioRechazo
            End Get
            Set(ByVal Value As String)
                Me._UsuarioRechazo = Value
            End Set
        End Property

        Public Property InicialesRechazo() As String
            Get
                Return Me._InicialesRechazo
            End Get
            Set(ByVal Value As String)
                Me._InicialesRechazo = Value
            End Set
        End Property

        Public Property ComentarioRechazo() As String
            Get
                Return Me._ComentarioRechazo
            End Get
            Set(ByVal Value As String)
                Me._ComentarioRechazo = Value
            End Set
        End Property

        ''' <summary>
        ''' A stored flag, not computed from Firmado, Rechazado or Estatus.
        ''' </summary>
        Public Property Finalizado() As Boolean
            Get
                Return Me._Finalizado
            End Get
            Set(ByVal Value As Boolean)
                Me._Finalizado = Value
            End Set
        End Property

        ''' <summary>
        ''' FechaEscalacion and EscaladoA have no companion flag in this class, so an unset
        ''' escalation shows only as Date.MinValue and Nothing.
        ''' </summary>
        Public Property FechaEscalacion() As Date
            Get
                Return Me._FechaEscalacion
            End Get
            Set(ByVal Value As Date)
                Me._FechaEscalacion = Value
            End Set
        End Property

        Public Property EscaladoA() As String
            Get
                Return Me._EscaladoA
            End Get
            Set(ByVal Value As String)
                Me._EscaladoA = Value
            End Set
        End Property
        ''' <summary>
        ''' Set independently of FechaFirma, FechaRechazado and FechaTransferido; nothing here
        ''' copies one date into another.
        ''' </summary>
        Public Property FechaAccion() As Date
            Get
                Return Me._FechaAccion
            End Get
            Set(ByVal Value As Date)
                Me._FechaAccion = Value
            End Set
        End Property
        Public Property Supervisor() As Boolean
            Get
                Return Me._Supervisor
            End Get
            Set(ByVal Value As Boolean)
                Me._Supervisor = Value
            End Set
        End Property

        ''' <summary>
        ''' An opaque String that this class neither parses nor builds.
        ''' </summary>
        Public Property InfoDocumento() As String
            Get
                Return Me._InfoDocumento
            End Get
            Set(ByVal Value As String)
                Me._InfoDocumento = Value
            End Set
        End Property

        Public Property TransferidoAEstacion() As String
            Get
                Return Me._TransferidoAEstacion
            End Get
            Set(ByVal Value As String)
                Me._TransferidoAEstacion = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
