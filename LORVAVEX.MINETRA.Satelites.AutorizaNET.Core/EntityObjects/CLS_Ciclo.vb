' Holds plain data records for a document signing cycle: station settings, signer groups, signer
' users, and cancelled and signed document entries, each backed by private fields behind
' read-write properties. Every record class nests a class of string constants that give its column
' names, where Id maps to Num_Doc. The group record also acts as the reference for predicates that
' match groups and users by cycle, station, group key and delivery order. Two of those predicates
' keep state for later calls, so ExistOnMoved must match a group before FindUserAutho, and
' FindUseFirm must match a user before FindUserForLastStep.
Namespace EntityObjects

#Region "CLS_iCicloConfigEstacionesInfo"
    
''' <summary>
''' Carries one station's settings as plain values. Nothing here checks them, so combinations such
''' as both EstacionInicio and EstacionFinal being true, or a negative FirmasMinimas, are not
''' rejected by this class.
''' </summary>
Public Class CLS_iCicloConfigEstacionesInfo

    #Region " Declarations "
    Private _Id As Integer
    Private _Clave As String
    Private _ClaveCicloEstacion As String
    Private _Nombre As String
    Private _Descripcion As String
    ''' <summary>
    ''' A Double rather than an Integer, matching the BookId of both document record classes; keep
    ''' the types aligned when values are copied between them.
    ''' </summary>
    Private _BookId As Double
    Private _FirmasMinimas As Integer
    Private _TiempoLimite As Integer
    Private _OrdenEstacion As Integer
    ''' <summary>
    ''' SeguirOrden, EstacionInicio, EstacionFinal and CambiarOrden are independent flags that
    ''' default to False; no property here ties them to OrdenEstacion or to each other.
    ''' </summary>
    Private _SeguirOrden As Boolean
    Private _EstacionInicio As Boolean
    Private _EstacionFinal As Boolean
    Private _CambiarOrden As Boolean
    ''' <summary>
    ''' A String, while OrdenEstacion is an Integer; nothing in this class relates the two.
    ''' </summary>
    Private _SiguienteEstacion As String
    Private _EjecProcxTrans As Boolean
    #End Region

    #Region " Properties "
        
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    Public Property Clave() As String
        Get
            Return _Clave
        End Get
        Set(ByVal value As String)
            _Clave = value
        End Set
    End Property
    Public Property ClaveCicloEstacion() As String
        Get
            Return _ClaveCicloEstacion
        End Get
        Set(ByVal value As String)
            _ClaveCicloEstacion = value
        End Set
    End Property
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal value As String)
            _Nombre = value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property

    Public Property BookId() As Double
        Get
            Return _BookId
        End Get
        Set(ByVal value As Double)
            _BookId = value
        End Set
    End Property

    Public Property FirmasMinimas() As Integer
        Get
            Return _FirmasMinimas
        End Get
        Set(ByVal Value As Integer)
            _FirmasMinimas = Value
        End Set
    End Property

    Public Property TiempoLimite() As Integer
        Get
            Return _TiempoLimite
        End Get
        Set(ByVal Value As Integer)
            _TiempoLimite = Value
        End Set
    End Property

    Public Property OrdenEstacion() As Integer
        Get
            Return _OrdenEstacion
        End Get
        Set(ByVal Value As Integer)
            _OrdenEstacion = Value
        End Set
    End Property

    Public Property SeguirOrden() As Boolean
        Get
            Return _SeguirOrden
        End Get
        Set(ByVal Value As Boolean)
            _SeguirOrden = Value
        End Set
    End Property

    Public Property EstacionInicio() As Boolean
        Get
            Return _EstacionInicio
        End Get
        Set(ByVal Value As Boolean)
            _EstacionInicio = Value
        End Set
    End Property

    Public Property EstacionFinal() As Boolean
        Get
            Return _EstacionFinal
        End Get
        Set(ByVal Value As Boolean)
            _EstacionFinal = Value
        End Set
    End Property

    Public Property CambiarOrden() As Boolean
        Get
            Return _CambiarOrden
        End Get
        Set(ByVal Value As Boolean)
            _CambiarOrden = Value
        End Set
    End Property

    Public Property SiguienteEstacion() As String
        Get
            Return _SiguienteEstacion
        End Get
        Set(ByVal Value As String)
            _SiguienteEstacion = Value
        End Set
    End Property

    Public Property EjecProcxTrans() As Boolean
        Get
            Return _EjecProcxTrans
        End Get
        Set(ByVal Value As Boolean)
            _EjecProcxTrans = Value
        End Set
    End Property
    #End Region

   
    ''' <summary>
    ''' Each constant is named after its property and, except Id, holds that same name as its value;
    ''' the class has only constants and an empty public constructor.
    ''' </summary>
    Public Class FieldNames

        #Region " Public Constants "
        ''' <summary>
        ''' Id reads and writes the Num_Doc column, not a column named Id; this holds in every
        ''' column-name class in this namespace.
        ''' </summary>
        Public Const Id As String = "Num_Doc"
        Public Const Clave As String = "Clave"
        Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
        Public Const Nombre As String = "Nombre"
        Public Const Descripcion As String = "Descripcion"
        Public Const BookId As String = "BookId"
        Public Const FirmasMinimas As String = "FirmasMinimas"
        Public Const TiempoLimite As String = "TiempoLimite"
        Public Const OrdenEstacion As String = "OrdenEstacion"
        Public Const SeguirOrden As String = "SeguirOrden"
        Public Const EstacionInicio As String = "EstacionInicio"
        Public Const EstacionFinal As String = "EstacionFinal"
        Public Const CambiarOrden As String = "CambiarOrden"
        Public Const SiguienteEstacion As String = "SiguienteEstacion"
        Public Const EjecProcxTrans As String = "EjecProcxTrans"
        #End Region

        #Region " Constructors "
        Public Sub New()
        End Sub
        #End Region

    End Class
End Class
#End Region

#Region "CLS_iCicloConfigGruposFirmantesInfo"
    
''' <summary>
''' A signer group within one station of a cycle, ranked by OrdenEntrega. Besides its data, an
''' instance is the reference point for the predicates below, which compare other groups or users
''' against this instance's ClaveCiclo, ClaveEstacion, ClaveGrupo, OrdenEntrega and Iniciales.
''' </summary>
Public Class CLS_iCicloConfigGruposFirmantesInfo

    #Region " Declarations "
    Private _Id As Integer
    Private _ClaveGrupo As String
    Private _ClaveCiclo As String
    Private _ClaveEstacion As String
    Private _Nombre As String
    Private _Descripcion As String
    ''' <summary>
    ''' A Double that ExistOnMoved compares by exact equality after adding 1, so successive groups
    ''' only link when their orders differ by exactly 1, such as 1, 2, 3.
    ''' </summary>
    Private _OrdenEntrega As Double
    #End Region

    #Region " Properties "
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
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

    Public Property ClaveCiclo() As String
        Get
            Return _ClaveCiclo
        End Get
        Set(ByVal Value As String)
            _ClaveCiclo = Value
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

    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal Value As String)
            _Nombre = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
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
    #End Region

  
    #Region " Firmantes "
    ''' <summary>
    ''' Iniciales del firmante del grupo que tiene el documento en turno.
    ''' </summary>
    Public Property Iniciales As String

    ''' <summary>
    ''' Set only by ExistOnMoved on a match and read only by FindUserAutho; it stays unset on a new
    ''' instance until ExistOnMoved first matches.
    ''' </summary>
    Private _ClaveGrupoDestino As String
    ''' <summary>
    ''' Set only by FindUseFirm on a match and read only by FindUserForLastStep. It starts at 0, so
    ''' calling FindUserForLastStep before any FindUseFirm match looks for internal order 1.
    ''' </summary>
    Private _OrdenActual As Integer

    ''' <summary>
    ''' Predicado: el grupo de la misma estación que sigue a éste en el orden de entrega (a donde se
    ''' escala el documento). Recuerda su clave para FindUserAutho.
    ''' </summary>
    Public Function ExistOnMoved(ByVal Grupo As CLS_iCicloConfigGruposFirmantesInfo) As Boolean
        ' All three tests must hold, and the last one compares Doubles exactly. Example: with this
        ' group at OrdenEntrega 2, a group of the same cycle and station at 3 matches, while a
        ' group at 3 in another station, or one at 2.5, does not.
        Dim Existe As Boolean = Grupo.ClaveCiclo = ClaveCiclo AndAlso Grupo.ClaveEstacion = ClaveEstacion AndAlso Grupo.OrdenEntrega = OrdenEntrega + 1
        ' The stored key is overwritten on every match and left alone on a miss. When the
        ' predicate runs over a list, the key left is the one from the last group that matched,
        ' and a run with no match keeps whatever key an earlier run stored.
        If Existe Then _ClaveGrupoDestino = Grupo.ClaveGrupo
        Return Existe
    End Function

    ''' <summary>Predicado: usuario de este grupo.</summary>
    Public Function FindUserLast(ByVal Usuario As CLS_iCicloConfigUsuariosFirmantesInfo) As Boolean
        ' Cycle, station and group key must all match; the same group key in another station or
        ' cycle does not. FindUserLogin, FindUseFirm and FindUserForLastStep all build on this
        ' test.
        Return Usuario.ClaveCiclo = ClaveCiclo AndAlso Usuario.ClaveEstacion = ClaveEstacion AndAlso Usuario.ClaveGrupo = ClaveGrupo
    End Function

    ''' <summary>Predicado: usuario de este grupo que tiene el documento.</summary>
    Public Function FindUserLogin(ByVal Usuario As CLS_iCicloConfigUsuariosFirmantesInfo) As Boolean
        ' Returns exactly what FindUserLast returns, so the two give the same result for any user.
        Return FindUserLast(Usuario)
    End Function

    ''' <summary>Predicado: usuario del grupo al que se escala el documento (ver ExistOnMoved).</summary>
    Public Function FindUserAutho(ByVal Usuario As CLS_iCicloConfigUsuariosFirmantesInfo) As Boolean
        ' Compares against the stored destination key instead of this group's own key, so the
        ' result depends on the last successful ExistOnMoved call on this instance. Example: this
        ' group G1 is at order 1 and ExistOnMoved matched G2 at order 2, so users of G2 in the
        ' same cycle and station match.
        Return Usuario.ClaveCiclo = ClaveCiclo AndAlso Usuario.ClaveEstacion = ClaveEstacion AndAlso Usuario.ClaveGrupo = _ClaveGrupoDestino
    End Function

    ''' <summary>
    ''' Predicado: firmante en turno del grupo (el de Iniciales, o el primero en orden interno cuando
    ''' no hay iniciales). Recuerda su orden para FindUserForLastStep.
    ''' </summary>
    Public Function FindUseFirm(ByVal Usuario As CLS_iCicloConfigUsuariosFirmantesInfo) As Boolean
        ' With Iniciales null or empty, the second test becomes OrdenEntregaInterno of 1 or less,
        ' so a user at 0 also matches. Otherwise only a user whose Iniciales equal this group's
        ' Iniciales matches, and that user must still belong to this group, station and cycle.
        Dim Existe As Boolean = FindUserLast(Usuario) AndAlso If(String.IsNullOrEmpty(Iniciales), Usuario.OrdenEntregaInterno <= 1, Usuario.Iniciales = Iniciales)
        ' Overwritten on each match, so after a scan the stored order is that of the last matching
        ' user.
        If Existe Then _OrdenActual = Usuario.OrdenEntregaInterno
        Return Existe
    End Function

    ''' <summary>Predicado: usuario del grupo que sigue en orden interno al firmante en turno.</summary>
    Public Function FindUserForLastStep(ByVal Usuario As CLS_iCicloConfigUsuariosFirmantesInfo) As Boolean
        ' Example: FindUseFirm matched a user at internal order 2, so this predicate matches the
        ' group's user at order 3. If no user sits at order 3, nothing matches, because gaps in
        ' internal order are not skipped.
        Return FindUserLast(Usuario) AndAlso Usuario.OrdenEntregaInterno = _OrdenActual + 1
    End Function
    #End Region
    #Region " Enlaces del asistente "
    ''' <summary>Id de la estación del grupo mientras se configura en el asistente.</summary>
    Public Property Estacion As Integer
    ''' <summary>Clave de la estación del grupo (la misma ClaveEstacion).</summary>
    Public Property Clave As String
        Get
            ' Clave has no field of its own and reads and writes ClaveEstacion. Setting either one
            ' changes both, and that changes the station every predicate above compares.
            Return ClaveEstacion
        End Get
        Set(ByVal Value As String)
            ClaveEstacion = Value
        End Set
    End Property
    #End Region
    ''' <summary>
    ''' The class has no constants for Iniciales, Estacion or Clave, so those properties have no
    ''' column name here.
    ''' </summary>
    Public Class FieldNames

        #Region " Public Constants "
        Public Const Id As String = "Num_Doc"
        Public Const ClaveGrupo As String = "ClaveGrupo"
        Public Const ClaveCiclo As String = "ClaveCiclo"
        Public Const ClaveEstacion As String = "ClaveEstacion"
        Public Const Nombre As String = "Nombre"
        Public Const Descripcion As String = "Descripcion"
        Public Const OrdenEntrega As String = "OrdenEntrega"
        #End Region

        #Region " Constructors "
        Public Sub New()
        End Sub
        #End Region

    End Class
End Class
#End Region

#Region "CLS_iCicloConfigUsuariosFirmantesInfo"
    
''' <summary>
''' A user assigned to a signer group, identified by cycle, station and group keys and ranked inside
''' the group by OrdenEntregaInterno. The group predicates match against instances of this class.
''' </summary>
Public Class CLS_iCicloConfigUsuariosFirmantesInfo

    #Region " Declarations "
    Private _Id As Integer
    Private _ClaveGrupo As String
    Private _ClaveCiclo As String
    Private _ClaveEstacion As String
    Private _IdUsuario As Double
    Private _Iniciales As String
    Private _UsuarioGrupo As String
    Private _OrdenEntregaInterno As Integer
    #End Region

    #Region " Properties "
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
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

    Public Property ClaveCiclo() As String
        Get
            Return _ClaveCiclo
        End Get
        Set(ByVal Value As String)
            _ClaveCiclo = Value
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

    Public Property IdUsuario() As Double
        Get
            Return _IdUsuario
        End Get
        Set(ByVal Value As Double)
            _IdUsuario = Value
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

    Public Property UsuarioGrupo() As String
        Get
            Return _UsuarioGrupo
        End Get
        Set(ByVal Value As String)
            _UsuarioGrupo = Value
        End Set
    End Property

    Public Property OrdenEntregaInterno() As Integer
        Get
            Return _OrdenEntregaInterno
        End Get
        Set(ByVal Value As Integer)
            _OrdenEntregaInterno = Value
        End Set
    End Property
    #End Region

  
    #Region " Turno "
    ''' <summary>
    ''' Nullable backing fields in which Nothing means not set. This lets each getter below fall
    ''' back to a value derived from OrdenEntregaInterno.
    ''' </summary>
    Private _Firmante As Boolean?
    Private _UsuarioTurno As Boolean?
    Private _UsuarioMancomunado As Boolean?

    ''' <summary>Firmante del grupo; si no se indica, el primero en orden interno.</summary>
    Public Property Firmante As Boolean
        Get
            ' If returns the stored value when one was set and the fallback otherwise. Example:
            ' unset with OrdenEntregaInterno 1 gives True, and with 2 gives False; once set to
            ' False, order 1 still gives False.
            Return If(_Firmante, OrdenEntregaInterno <= 1)
        End Get
        Set(ByVal Value As Boolean)
            _Firmante = Value
        End Set
    End Property

    ''' <summary>Usuario al que le toca firmar; si no se indica, el primero en orden interno.</summary>
    Public Property UsuarioTurno As Boolean
        Get
            ' Uses the same fallback as Firmante, so while both are unset they always agree;
            ' setting one does not change the other.
            Return If(_UsuarioTurno, OrdenEntregaInterno <= 1)
        End Get
        Set(ByVal Value As Boolean)
            _UsuarioTurno = Value
        End Set
    End Property

    ''' <summary>Usuario que firma mancomunado; si no se indica, el primero en orden interno.</summary>
    Public Property UsuarioMancomunado As Boolean
        Get
            ' While unset, the value tracks OrdenEntregaInterno, so changing the order later
            ' changes it. The setter takes a plain Boolean, so once a value is set this property
            ' cannot return it to the unset state.
            Return If(_UsuarioMancomunado, OrdenEntregaInterno <= 1)
        End Get
        Set(ByVal Value As Boolean)
            _UsuarioMancomunado = Value
        End Set
    End Property
    #End Region
    #Region " Enlaces del asistente "
    ''' <summary>Id de la estación del usuario mientras se configura en el asistente.</summary>
    Public Property Estacion As Integer
    ''' <summary>Id del grupo firmante del usuario mientras se configura en el asistente.</summary>
    Public Property Grupo As Integer
    ''' <summary>Id del grupo firmante (el mismo Grupo).</summary>
    Public Property IdGrupo As Integer
        Get
            ' IdGrupo and IdGrupoFirmante both read and write Grupo, so the three properties
            ' always hold the same number.
            Return Grupo
        End Get
        Set(ByVal Value As Integer)
            Grupo = Value
        End Set
    End Property
    ''' <summary>Id del grupo firmante (el mismo Grupo).</summary>
    Public Property IdGrupoFirmante As Integer
        Get
            ' A second alias of Grupo; writing here overwrites whatever IdGrupo or Grupo was
            ' given.
            Return Grupo
        End Get
        Set(ByVal Value As Integer)
            Grupo = Value
        End Set
    End Property
    ''' <summary>Clave de la estación del usuario (la misma ClaveEstacion).</summary>
    Public Property Clave As String
        Get
            ' Alias of ClaveEstacion, so writing it changes the station key that FindUserLast and
            ' the other group predicates compare.
            Return ClaveEstacion
        End Get
        Set(ByVal Value As String)
            ClaveEstacion = Value
        End Set
    End Property
    ''' <summary>Clave del usuario firmante (sus Iniciales).</summary>
    Public Property ClaveUsuarioFirmante As String
        Get
            ' Alias of Iniciales, the value FindUseFirm compares against the group's Iniciales.
            Return Iniciales
        End Get
        Set(ByVal Value As String)
            Iniciales = Value
        End Set
    End Property
    #End Region
    ''' <summary>
    ''' Only the stored columns have constants; the turn flags and the assistant links above have
    ''' none.
    ''' </summary>
    Public Class FieldNames

        #Region " Public Constants "
        Public Const Id As String = "Num_Doc"
        Public Const ClaveGrupo As String = "ClaveGrupo"
        Public Const ClaveEstacion As String = "ClaveEstacion"
        Public Const ClaveCiclo As String = "ClaveCiclo"
        Public Const IdUsuario As String = "IdUsuario"
        Public Const Iniciales As String = "Iniciales"
        Public Const UsuarioGrupo As String = "UsuarioGrupo"
        Public Const OrdenEntregaInterno As String = "OrdenEntregaInterno"
        #End Region


        #Region " Constructors "
        Public Sub New()
        End Sub
        #End Region

    End Class
    
End Class
#End Region

#Region "CLS_iCicloDocumentosCanceladosInfo"
''' <summary>
''' A flat record for one document entry. It holds paired flag and date fields for viewing, signing,
''' discarding, return and cancellation, plus the station, group and OrdenEntrega where the entry
''' sits. No property links a flag to its date, so setting Cancelado leaves FechaCancelado
''' unchanged.
''' </summary>
Public Class CLS_iCicloDocumentosCanceladosInfo

    #Region " Declarations "
    Private _Id As Integer
    Private _UsuarioFirmante As String
    Private _Iniciales As String
    Private _BookId As Double
    Private _DocumentoId As Double
    Private _ClaveCicloEstacion As String
    Private _ClaveGrupo As String
    Private _Visto As Boolean
    ''' <summary>
    ''' Date is a value type, so an unset date holds Date.MinValue and can never be null; the
    ''' matching flag is the only sign that it was filled in.
    ''' </summary>
    Private _FechaVista As Date
    Private _Firmado As Boolean
    Private _FechaFirma As Date
    Private _FirmaEncriptada As String
    Private _FirmaSuperior As Boolean
    Private _FirmaMancomunada As Boolean
    Private _Descartado As Boolean
    Private _FechaDescartado As Date
    Private _Devolvolucion As Boolean
    Private _FechaDevolucion As Date
    Private _Cancelado As Boolean
    Private _FechaCancelado As Date
    Private _OrdenEntrega As Double
    Private _ClaveEstacion As String
    Private _Finalizado As Boolean
    ''' <summary>
    ''' An Integer that nothing in this class derives from the Boolean flags.
    ''' </summary>
    Private _Estatus As Integer
    #End Region

    #Region " Properties "
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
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

    Public Property ClaveGrupo() As String
        Get
            Return _ClaveGrupo
        End Get
        Set(ByVal Value As String)
            _ClaveGrupo = Value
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

    Public Property FechaVista() As Date
        Get
            Return _FechaVista
        End Get
        Set(ByVal Value As Date)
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

    Public Property FechaFirma() As Date
        Get
            Return _FechaFirma
        End Get
        Set(ByVal Value As Date)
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

    Public Property Descartado() As Boolean
        Get
            Return _Descartado
        End Get
        Set(ByVal Value As Boolean)
            _Descartado = Value
        End Set
    End Property

    Public Property FechaDescartado() As Date
        Get
            Return _FechaDescartado
        End Get
        Set(ByVal Value As Date)
            _FechaDescartado = Value
        End Set
    End Property

    Public Property Devolvolucion() As Boolean
        Get
            Return _Devolvolucion
        End Get
        Set(ByVal Value As Boolean)
            _Devolvolucion = Value
        End Set
    End Property

    Public Property FechaDevolucion() As Date
        Get
            Return _FechaDevolucion
        End Get
        Set(ByVal Value As Date)
            _FechaDevolucion = Value
        End Set
    End Property

    Public Property Cancelado() As Boolean
        Get
            Return _Cancelado
        End Get
        Set(ByVal Value As Boolean)
            _Cancelado = Value
        End Set
    End Property

    Public Property FechaCancelado() As Date
        Get
            Return _FechaCancelado
        End Get
        Set(ByVal Value As Date)
            _FechaCancelado = Value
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

    Public Property ClaveEstacion() As String
        Get
            Return _ClaveEstacion
        End Get
        Set(ByVal Value As String)
            _ClaveEstacion = Value
        End Set
    End Property

    Public Property Finalizado() As Boolean
        Get
            Return _Finalizado
        End Get
        Set(ByVal Value As Boolean)
            _Finalizado = Value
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

    #End Region

    
    ''' <summary>
    ''' Each constant names a column after its property, Devolvolucion included, with Id mapped to
    ''' Num_Doc as in the other classes.
    ''' </summary>
    Public Class FieldNames

        #Region " Public Constants "
        Public Const Id As String = "Num_Doc"
        Public Const UsuarioFirmante As String = "UsuarioFirmante"
        Public Const Iniciales As String = "Iniciales"
        Public Const BookId As String = "BookId"
        Public Const DocumentoId As String = "DocumentoId"
        Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
        Public Const ClaveGrupo As String = "ClaveGrupo"
        Public Const Visto As String = "Visto"
        Public Const FechaVista As String = "FechaVista"
        Public Const Firmado As String = "Firmado"
        Public Const FechaFirma As String = "FechaFirma"
        Public Const FirmaEncriptada As String = "FirmaEncriptada"
        Public Const FirmaSuperior As String = "FirmaSuperior"
        Public Const FirmaMancomunada As String = "FirmaMancomunada"
        Public Const Descartado As String = "Descartado"
        Public Const FechaDescartado As String = "FechaDescartado"
        Public Const Devolvolucion As String = "Devolvolucion"
        Public Const FechaDevolucion As String = "FechaDevolucion"
        Public Const Cancelado As String = "Cancelado"
        Public Const FechaCancelado As String = "FechaCancelado"
        Public Const OrdenEntrega As String = "OrdenEntrega"
        Public Const ClaveEstacion As String = "ClaveEstacion"
        Public Const Finalizado As String = "Finalizado"
        Public Const Estatus As String = "Estatus"
        #End Region


        #Region " Constructors "
        Public Sub New()
        End Sub
        #End Region

    End Class
End Class
#End Region

#Region "CLS_iCicloDocumentosFirmadosInfo"
    
''' <summary>
''' A document entry sharing most fields with the cancelled record. It adds FechaEntrega and
''' ComentarioFirma and has no discard, return or cancel fields.
''' </summary>
Public Class CLS_iCicloDocumentosFirmadosInfo

    #Region " Declarations "
    Private _Id As Integer
    ''' <summary>
    ''' Unset dates hold Date.MinValue, as in the cancelled record.
    ''' </summary>
    Private _FechaEntrega As Date
    Private _Iniciales As String
    Private _BookId As Double
    Private _DocumentoId As Double
    Private _ClaveCicloEstacion As String
    Private _ClaveEstacion As String
    Private _ClaveGrupo As String
    Private _OrdenEntrega As Double
    Private _Visto As Boolean
    Private _FechaVista As Date
    Private _Firmado As Boolean
    Private _FechaFirma As Date
    Private _FirmaEncriptada As String
    Private _FirmaSuperior As Boolean
    Private _FirmaMancomunada As Boolean
    Private _ComentarioFirma As String
    Private _Estatus As Integer
    Private _Finalizado As Boolean
    #End Region

    #Region " Properties "
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property
    Public Property FechaEntrega() As Date
        Get
            Return _FechaEntrega
        End Get
        Set(ByVal Value As Date)
            _FechaEntrega = Value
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

    Public Property Visto() As Boolean
        Get
            Return _Visto
        End Get
        Set(ByVal Value As Boolean)
            _Visto = Value
        End Set
    End Property

    Public Property FechaVista() As Date
        Get
            Return _FechaVista
        End Get
        Set(ByVal Value As Date)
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

    Public Property FechaFirma() As Date
        Get
            Return _FechaFirma
        End Get
        Set(ByVal Value As Date)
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

    Public Property Estatus() As Integer
        Get
            Return _Estatus
        End Get
        Set(ByVal Value As Integer)
            _Estatus = Value
        End Set
    End Property
    Public Property Finalizado() As Boolean
        Get
            Return _Finalizado
        End Get
        Set(ByVal Value As Boolean)
            _Finalizado = Value
        End Set
    End Property
    #End Region

    
    ''' <summary>
    ''' Named Columnas rather than FieldNames, so references must use
    ''' CLS_iCicloDocumentosFirmadosInfo.Columnas. The constants follow the same scheme, with Id
    ''' mapped to Num_Doc.
    ''' </summary>
    Public Class Columnas

        #Region " Public Constants "
        Public Const Id As String = "Num_Doc"
        Public Const FechaEntrega As String = "FechaEntrega"
        Public Const Iniciales As String = "Iniciales"
        Public Const BookId As String = "BookId"
        Public Const DocumentoId As String = "DocumentoId"
        Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
        Public Const ClaveEstacion As String = "ClaveEstacion"
        Public Const ClaveGrupo As String = "ClaveGrupo"
        Public Const OrdenEntrega As String = "OrdenEntrega"
        Public Const Visto As String = "Visto"
        Public Const FechaVista As String = "FechaVista"
        Public Const Firmado As String = "Firmado"
        Public Const FechaFirma As String = "FechaFirma"
        Public Const FirmaEncriptada As String = "FirmaEncriptada"
        Public Const FirmaSuperior As String = "FirmaSuperior"
        Public Const FirmaMancomunada As String = "FirmaMancomunada"
        Public Const ComentarioFirma As String = "ComentarioFirma"
        Public Const Estatus As String = "Estatus"
        Public Const Finalizado As String = "Finalizado"
        #End Region

        #Region " Constructors "
        Public Sub New()
        End Sub
        #End Region

    End Class
    
End Class
#End Region

End Namespace
