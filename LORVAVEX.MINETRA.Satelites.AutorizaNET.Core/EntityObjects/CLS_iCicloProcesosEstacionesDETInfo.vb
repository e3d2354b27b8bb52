Namespace EntityObjects
''' <summary>
''' One detail row of a station step. A new instance has Id 0, both flags False and both strings
''' Nothing, and no setter checks or trims its value.
''' </summary>
Public Class CLS_iCicloProcesosEstacionesDETInfo
#Region "Miembros"
    ''' <summary>
    ''' Stored under the column "Num_Doc" in FieldNames, not "Id", so mapping columns by property
    ''' name alone misses this field.
    ''' </summary>
    Private _Id As Integer
    Private _Campo As String
    Private _Parametro As String
    ''' <summary>
    ''' Autorizacion and Rechazo are independent flags, and nothing here stops both from being True
    ''' at once.
    ''' </summary>
    Private _Autorizacion As Boolean
    Private _Rechazo As Boolean
#End Region

    ''' <summary>
    ''' Obtiene o Establece el Número de Detalle.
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
    ''' Obtiene o Establece el Campo.
    ''' </summary>
    Public Property Campo() As String
        Get
            Return _Campo
        End Get
        Set(value As String)
            _Campo = value
        End Set
    End Property 'Campo;127;string;25;False
    ''' <summary>
    ''' Obtiene o Establece el Parámetro.
    ''' </summary>
    Public Property Parametro() As String
        Get
            Return _Parametro
        End Get
        Set(value As String)
            _Parametro = value
        End Set
    End Property 'Parametro;127;string;25;False
    ''' <summary>
    ''' Obtiene o Establece la Autorización.
    ''' </summary>
    Public Property Autorizacion() As Boolean
        Get
            Return _Autorizacion
        End Get
        Set(value As Boolean)
            _Autorizacion = value
        End Set
    End Property 'Autorizacion;127;boolean;1;False
    ''' <summary>
    ''' Obtiene o Establece el Rechazo.
    ''' </summary>
    Public Property Rechazo() As Boolean
        Get
            Return _Rechazo
        End Get
        Set(value As Boolean)
            _Rechazo = value
        End Set
    End Property 'Rechazo;127;boolean;1;False

#Region "Public Class FieldNames"
    ''' <summary>
    ''' Clase que contiene los nombres de campo, para referencia
    ''' </summary>
    Public Class FieldNames
        ''' <summary>Nombre del Campo para el Consecutivo interno.</summary>
        Public Const Id As String = "Num_Doc"
        Public Const Campo As String = "Campo"
        Public Const Parametro As String = "Parametro"
        Public Const Autorizacion As String = "Autorizacion"
        Public Const Rechazo As String = "Rechazo"

    End Class
#End Region
End Class
End Namespace
