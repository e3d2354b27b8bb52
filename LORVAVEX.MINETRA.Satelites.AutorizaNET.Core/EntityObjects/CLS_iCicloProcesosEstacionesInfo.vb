Namespace EntityObjects
''' <summary>
''' One station of a process cycle, holding separate settings for authorize and for reject. No
''' setter links the authorize fields to the reject fields.
''' </summary>
Public Class CLS_iCicloProcesosEstacionesInfo
#Region "Miembros"
    Private _Id As Integer
    Private _ClaveCiclo As String
    Private _ClaveEstacion As String
    Private _ClaveProceso As String
    Private _Nombre As String
    Private _Autorizar As Boolean
    ''' <summary>
    ''' Stays 0 until assigned, and nothing here checks it against Autorizar, so it is kept even
    ''' when Autorizar is False.
    ''' </summary>
    Private _ProcesoAutorizar As Integer
    Private _ParametrosAutorizar As String
    Private _Rechazar As Boolean
    Private _ProcesoRechazar As Integer
    Private _ParametrosRechazado As String
    ''' <summary>
    ''' A Double, unlike the Integer process fields. Whole values are exact only up to 2^53
    ''' (9,007,199,254,740,992), so compare with = only for whole numbers in that range.
    ''' </summary>
    Private _TipoProceso As Double
    ''' <summary>
    ''' Starts as Nothing, so callers must assign a list before adding rows. It has no entry in
    ''' FieldNames, so it is not one of the listed columns.
    ''' </summary>
    Private _Detalle As List(Of CLS_iCicloProcesosEstacionesDETInfo)
#End Region

    ''' <summary>
    ''' Obtiene o Establece el Id del Ciclo Procesos Estaciones.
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
    ''' Obtiene o Establece la Clave de Ciclo del Proceso.
    ''' </summary>
    Public Property ClaveCiclo() As String
        Get
            Return _ClaveCiclo
        End Get
        Set(value As String)
            _ClaveCiclo = value
        End Set
    End Property
    ''' <summary>
    ''' The station key is stored as given, with no check for Nothing or an empty string, like
    ''' ClaveCiclo and ClaveProceso.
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
    ''' Obtiene o Establece la Clave del Proceso.
    ''' </summary>
    Public Property ClaveProceso() As String
        Get
            Return _ClaveProceso
        End Get
        Set(value As String)
            _ClaveProceso = value
        End Set
    End Property 'ClaveProceso;127;string;20;True
    ''' <summary>
    ''' Obtiene o Establece el Nombre del Proceso.
    ''' </summary>
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(value As String)
            _Nombre = value
        End Set
    End Property 'Nombre;127;string;50;False
    ''' <summary>
    ''' Obtiene o Establece el valor de Autorizar.
    ''' </summary>
    Public Property Autorizar() As Boolean
        Get
            Return _Autorizar
        End Get
        Set(value As Boolean)
            _Autorizar = value
        End Set
    End Property 'Autorizar;127;boolean;1;False
    ''' <summary>
    ''' Obtiene o Establece el Proceso de Autorizar.
    ''' </summary>
    Public Property ProcesoAutorizar() As Integer
        Get
            Return _ProcesoAutorizar
        End Get
        Set(value As Integer)
            _ProcesoAutorizar = value
        End Set
    End Property
    Public Property ParametrosAutorizar() As String
        Get
            Return _ParametrosAutorizar
        End Get
        Set(value As String)
            _ParametrosAutorizar = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Establece el valor de Rechazar.
    ''' </summary>
    Public Property Rechazar() As Boolean
        Get
            Return _Rechazar
        End Get
        Set(value As Boolean)
            _Rechazar = value
        End Set
    End Property 'Rechazar;127;boolean;1;False
    ''' <summary>
    ''' Obtiene o Establece el Proceso de Rechazar.
    ''' </summary>
    Public Property ProcesoRechazar() As Integer
        Get
            Return _ProcesoRechazar
        End Get
        Set(value As Integer)
            _ProcesoRechazar = value
        End Set
    End Property
    Public Property ParametrosRechazado() As String
        Get
            Return _ParametrosRechazado
        End Get
        Set(value As String)
            _ParametrosRechazado = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Establece el valor de Tipo de Proceso.
    ''' </summary>
    Public Property TipoProceso() As Double
        Get
            Return _TipoProceso
        End Get
        Set(value As Double)
            _TipoProceso = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Establece el Detalle de la Tabla.
    ''' </summary>
    Public Property Detalle() As List(Of CLS_iCicloProcesosEstacionesDETInfo)
        Get
            Return _Detalle
        End Get
        Set(value As List(Of CLS_iCicloProcesosEstacionesDETInfo))
            ' The setter keeps the caller's list, not a copy, so rows added through either
            ' reference show up in both.
            _Detalle = value
        End Set
    End Property

#Region "Public Class FieldNames"
    ''' <summary>
    ''' Lists every scalar property. Id maps to "Num_Doc", and Detalle has no entry.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>Nombre del Campo para el Consecutivo interno.</summary>
        Public Const Id As String = "Num_Doc"
        Public Const ClaveCiclo As String = "ClaveCiclo"
        Public Const ClaveEstacion As String = "ClaveEstacion"
        Public Const ClaveProceso As String = "ClaveProceso"
        Public Const Nombre As String = "Nombre"
        Public Const Autorizar As String = "Autorizar"
        Public Const ProcesoAutorizar As String = "ProcesoAutorizar"
        Public Const ParametrosAutorizar As String = "ParametrosAutorizar"
        Public Const Rechazar As String = "Rechazar"
        Public Const ProcesoRechazar As String = "ProcesoRechazar"
        Public Const ParametrosRechazado As String = "ParametrosRechazado"
        Public Const TipoProceso As String = "TipoProceso"
    End Class
#End Region

End Class
End Namespace
