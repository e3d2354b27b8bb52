Namespace EntityObjects
''' <summary>
''' One rejected document record at a station. DateTime fields start as DateTime.MinValue and flags
''' as False, so an unset date cannot be told apart from a stored MinValue.
''' </summary>
Public Class CLS_iCicloDocumentosRechazadosInfo
#Region " Miembros "

    ''' <summary>
    ''' The record number, stored under "Num_Doc". It is separate from DocumentoId, which has its
    ''' own column, although both summaries describe an Id of the rejected document.
    ''' </summary>
    Private _Id As Integer
    ''' <summary>
    ''' Iniciales and InicialesRechazo are separate columns, and setting one does not change the
    ''' other.
    ''' </summary>
    Private _Iniciales As String
    ''' <summary>
    ''' BookId, DocumentoId, OrdenEntrega and Estatus are Double. Equality checks stay exact only
    ''' for whole numbers up to 2^53.
    ''' </summary>
    Private _BookId As Double
    Private _DocumentoId As Double
    ''' <summary>
    ''' ClaveCicloEstacion and ClaveEstacion are separate columns, and nothing here keeps them
    ''' consistent.
    ''' </summary>
    Private _ClaveCicloEstacion As String
    Private _ClaveGrupo As String
    Private _OrdenEntrega As Double
    Private _ClaveEstacion As String
    Private _FechaEntrega As DateTime
    ''' <summary>
    ''' Visto and FechaVista are set independently. Setting Visto to False does not clear
    ''' FechaVista.
    ''' </summary>
    Private _Visto As Boolean
    Private _FechaVista As DateTime
    ''' <summary>
    ''' The same holds for Rechazado and FechaRechazado. Nothing here requires the date, user,
    ''' initials or comment to be filled when Rechazado is True.
    ''' </summary>
    Private _Rechazado As Boolean
    Private _FechaRechazado As DateTime
    Private _UsuarioRechazo As String
    Private _InicialesRechazo As String
    Private _ComentarioRechazo As String
    ''' <summary>
    ''' Estatus and Finalizado are independent, and neither is derived from the other.
    ''' </summary>
    Private _Estatus As Double
    Private _Finalizado As Boolean

#End Region

    ''' <summary>
    ''' Obtiene o Establece el Id del Documento Rechazado.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(value As Integer)
            _Id = value
        End Set
    End Property 'Id;127;integer;2;True
    ''' <summary>
    ''' Obtiene o Establece el valor de Iniciales.
    ''' </summary>
    Public Property Iniciales() As String
        Get
            Return _Iniciales
        End Get
        Set(value As String)
            _Iniciales = value
        End Set
    End Property 'Iniciales;127;string;15;True
    ''' <summary>
    ''' Obtiene o Establece el BookId del Documento Rechazado.
    ''' </summary>
    Public Property BookId() As Double
        Get
            Return _BookId
        End Get
        Set(value As Double)
            _BookId = value
        End Set
    End Property 'BookId;127;double;15;False
    ''' <summary>
    ''' Obtiene o Establece el Id del Documento Rechazado.
    ''' </summary>
    Public Property DocumentoId() As Double
        Get
            Return _DocumentoId
        End Get
        Set(value As Double)
            _DocumentoId = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Establece la Clave del Ciclo Estación.
    ''' </summary>
    Public Property ClaveCicloEstacion() As String
        Get
            Return _ClaveCicloEstacion
        End Get
        Set(value As String)
            _ClaveCicloEstacion = value
        End Set
    End Property 'ClaveCicloEstacion;127;string;40;True
    ''' <summary>
    ''' Obtiene o Establece la Clave del Grupo.
    ''' </summary>
    Public Property ClaveGrupo() As String
        Get
            Return _ClaveGrupo
        End Get
        Set(value As String)
            _ClaveGrupo = value
        End Set
    End Property 'ClaveGrupo;127;string;20;False
    ''' <summary>
    ''' Obtiene o Establece el Orden de Entrega.
    ''' </summary>
    Public Property OrdenEntrega() As Double
        Get
            Return _OrdenEntrega
        End Get
        Set(value As Double)
            _OrdenEntrega = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Establece la Clave de la Estación.
    ''' </summary>
    Public Property ClaveEstacion() As String
        Get
            Return _ClaveEstacion
        End Get
        Set(value As String)
            _ClaveEstacion = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Establece la Fecha de Entrega del Documento Rechazado.
    ''' </summary>
    Public Property FechaEntrega() As DateTime
        Get
            Return _FechaEntrega
        End Get
        Set(value As DateTime)
            _FechaEntrega = value
        End Set
    End Property 'FechaEntrega;127;date;0;False
    ''' <summary>
    ''' Obtiene o Establece el valor de Visto.
    ''' </summary>
    Public Property Visto() As Boolean
        Get
            Return _Visto
        End Get
        Set(value As Boolean)
            _Visto = value
        End Set
    End Property 'Visto;127;boolean;1;False
    ''' <summary>
    ''' Obtiene o Establece la Fecha de Vista del Documento Rechazado.
    ''' </summary>
    Public Property FechaVista() As DateTime
        Get
            Return _FechaVista
        End Get
        Set(value As DateTime)
            _FechaVista = value
        End Set
    End Property 'FechaVista;127;date;0;False
    ''' <summary>
    ''' Obtiene o Establece el valor de Rechazado.
    ''' </summary>
    Public Property Rechazado() As Boolean
        Get
            Return _Rechazado
        End Get
        Set(value As Boolean)
            _Rechazado = value
        End Set
    End Property 'Rechazado;127;boolean;1;False
    ''' <summary>
    ''' Obtiene o Establece la Fecha de Rechazado del Documento Rechazado.
    ''' </summary>
    Public Property FechaRechazado() As DateTime
        Get
            Return _FechaRechazado
        End Get
        Set(value As DateTime)
            _FechaRechazado = value
        End Set
    End Property 'FechaRechazado;127;date;0;False
    ''' <summary>
    ''' Obtiene o Establece el valor del Usuario del Rechazo del Documento Rechazado.
    ''' </summary>
    Public Property UsuarioRechazo() As String
        Get
            Return _UsuarioRechazo
        End Get
        Set(value As String)
            _UsuarioRechazo = value
        End Set
    End Property 'UsuarioRechazo;127;string;50;True
    ''' <summary>
    ''' Obtiene o Establece las iniciales del Documento Rechazado.
    ''' </summary>
    Public Property InicialesRechazo() As String
        Get
            Return _InicialesRechazo
        End Get
        Set(value As String)
            _InicialesRechazo = value
        End Set
    End Property 'InicialesRechazo;127;string;15;True
    ''' <summary>
    ''' Obtiene o Establece el Comentario del Rechazo del Documento Rechazado.
    ''' </summary>
    Public Property ComentarioRechazo() As String
        Get
            Return _ComentarioRechazo
        End Get
        Set(value As String)
            _ComentarioRechazo = value
        End Set
    End Property 'ComentarioRechazo;127;string;500;True
    ''' <summary>
    ''' Obtiene o Establece el estatus del Documento Rechazado.
    ''' </summary>
    Public Property Estatus() As Double
        Get
            Return _Estatus
        End Get
        Set(value As Double)
            _Estatus = value
        End Set
    End Property 'Estatus;127;double;1;False
    ''' <summary>
    ''' Obtiene o Establece el valor de Finalizado.
    ''' </summary>
    Public Property Finalizado() As Boolean
        Get
            Return _Finalizado
        End Get
        Set(value As Boolean)
            _Finalizado = value
        End Set
    End Property 'Finalizado;127;boolean;1;False

#Region "Public Class FieldNames"
    ''' <summary>
    ''' Each constant equals its property name except Id, which maps to "Num_Doc".
    ''' </summary>
    Public Class FieldNames
        ''' <summary>Nombre del Campo para el Consecutivo interno.</summary>
        Public Const Id As String = "Num_Doc"
        Public Const Iniciales As String = "Iniciales"
        Public Const BookId As String = "BookId"
        Public Const DocumentoId As String = "DocumentoId"
        Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
        Public Const ClaveGrupo As String = "ClaveGrupo"
        Public Const OrdenEntrega As String = "OrdenEntrega"
        Public Const ClaveEstacion As String = "ClaveEstacion"
        Public Const FechaEntrega As String = "FechaEntrega"
        Public Const Visto As String = "Visto"
        Public Const FechaVista As String = "FechaVista"
        Public Const Rechazado As String = "Rechazado"
        Public Const FechaRechazado As String = "FechaRechazado"
        Public Const UsuarioRechazo As String = "UsuarioRechazo"
        Public Const InicialesRechazo As String = "InicialesRechazo"
        Public Const ComentarioRechazo As String = "ComentarioRechazo"
        Public Const Estatus As String = "Estatus"
        Public Const Finalizado As String = "Finalizado"
    End Class
#End Region

End Class
End Namespace
