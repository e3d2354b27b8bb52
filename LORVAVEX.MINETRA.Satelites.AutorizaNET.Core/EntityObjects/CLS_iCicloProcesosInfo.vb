Namespace EntityObjects
''' <summary>
''' One process of a cycle, with flags and targets for authorize and reject. Its detail rows are
''' CLS_iCicloProcesosDETInfo, a different type from the station detail rows.
''' </summary>
Public Class CLS_iCicloProcesosInfo
#Region "Miembros"
    ''' <summary>
    ''' Read and written under the column "Num_Doc", as FieldNames states.
    ''' </summary>
    Private _Id As Integer
    Private _ClaveProceso As String
    Private _ClaveCiclo As String
    Private _Nombre As String
    Private _Autorizar As Boolean
    Private _ProcesoAutorizar As Integer
    Private _Rechazar As Boolean
    ''' <summary>
    ''' Like ProcesoAutorizar, this is 0 until assigned and is kept even when Rechazar is False.
    ''' Nothing here clears it.
    ''' </summary>
    Private _ProcesoRechazar As Integer
    ''' <summary>
    ''' A Double, unlike ProcesoAutorizar and ProcesoRechazar, which are Integer. A value such as
    ''' 1.5 is kept as it is, with no rounding.
    ''' </summary>
    Private _TipoProceso As Double
    Private _ParametrosAutorizar As String
    Private _ParametrosRechazado As String
    ''' <summary>
    ''' Nothing until a list is assigned. The setter keeps the caller's reference, so later changes
    ''' to that list show here. It is not listed in FieldNames.
    ''' </summary>
    Private _Detalle As List(Of CLS_iCicloProcesosDETInfo)
#End Region

    ''' <summary>
    ''' Obtiene o Establece el Id del Ciclo Procesos.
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
    ''' Obtiene o Establece la Clave del Ciclo.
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
    Public Property ParametrosAutorizar() As String
        Get
            Return _ParametrosAutorizar
        End Get
        Set(value As String)
            _ParametrosAutorizar = value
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
    ''' Obtiene o Establece el Detalle de la Tabla.
    ''' </summary>
    Public Property Detalle() As List(Of CLS_iCicloProcesosDETInfo)
        Get
            Return _Detalle
        End Get
        Set(value As List(Of CLS_iCicloProcesosDETInfo))
            _Detalle = value
        End Set
    End Property

#Region "Public Class FieldNames"
    Public Class FieldNames
        ''' <summary>Nombre del Campo para el Consecutivo interno.</summary>
        Public Const Id As String = "Num_Doc"
        Public Const ClaveProceso As String = "ClaveProceso"
        Public Const ClaveCiclo As String = "ClaveCiclo"
        Public Const Nombre As String = "Nombre"
        Public Const Autorizar As String = "Autorizar"
        Public Const ProcesoAutorizar As String = "ProcesoAutorizar"
        Public Const Rechazar As String = "Rechazar"
        Public Const ProcesoRechazar As String = "ProcesoRechazar"
        Public Const TipoProceso As String = "TipoProceso"
        Public Const ParametrosAutorizar As String = "ParametrosAutorizar"
        ''' <summary>
        ''' Spelled ParametrosRechazado, unlike Rechazar and ProcesoRechazar. The constant must
        ''' match the column name exactly.
        ''' </summary>
        Public Const ParametrosRechazado As String = "ParametrosRechazado"

    End Class
#End Region

End Class
End Namespace
