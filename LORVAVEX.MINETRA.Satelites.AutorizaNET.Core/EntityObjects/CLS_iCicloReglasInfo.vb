Namespace EntityObjects
''' <summary>
''' One routing rule for a cycle, naming a source station in ClaveEstacion and a destination in
''' ClaveEstacionDestino. Nothing here checks that the two differ or that either is set.
''' </summary>
Public Class CLS_iCicloReglasInfo
#Region " Miembros "

    Private _Id As Integer
    Private _Clave As String
    ''' <summary>
    ''' FilterString and FilterDescrip are set separately, so changing the filter does not update
    ''' its description.
    ''' </summary>
    Private _FilterString As String
    Private _FilterDescrip As String
    ''' <summary>
    ''' A Double, so whole identifiers are exact only up to 2^53.
    ''' </summary>
    Private _TemplateId As Double
    Private _ClaveCiclo As String
    Private _ClaveEstacion As String
    Private _ClaveEstacionDestino As String
    ''' <summary>
    ''' Nothing until assigned and absent from FieldNames, so it is not one of the listed columns.
    ''' The setter keeps the caller's list rather than a copy.
    ''' </summary>
    Private _Detalle As List(Of CLS_iCicloReglasDETInfo)

#End Region

    ''' <summary>
    ''' Obtiene o Establece el Id.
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
    ''' Obtiene o Establece el Nombre de la Clave Regla.
    ''' </summary>
    Public Property Clave() As String
        Get
            Return _Clave
        End Get
        Set(value As String)
            _Clave = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Establece el Filterstring.
    ''' </summary>
    Public Property FilterString() As String
        Get
            Return _FilterString
        End Get
        Set(value As String)
            _FilterString = value
        End Set
    End Property 'FilterString;127;string;1000;True
    ''' <summary>
    ''' Obtiene o Establece la Descripción del Filterstring.
    ''' </summary>
    Public Property FilterDescrip() As String
        Get
            Return _FilterDescrip
        End Get
        Set(value As String)
            _FilterDescrip = value
        End Set
    End Property 'FilterDescrip;127;string;1000;True
    ''' <summary>
    ''' Obtiene o Establece el Identificador de la Plantilla.
    ''' </summary>
    Public Property TemplateId() As Double
        Get
            Return _TemplateId
        End Get
        Set(value As Double)
            _TemplateId = value
        End Set
    End Property 'TemplateId;127;double;0;True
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
    End Property 'ClaveCiclo;127;string;20;False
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
    End Property 'ClaveEstacion;127;string;4;False
    ''' <summary>
    ''' Obtiene o Establece la Clave de la Estación Destino.
    ''' </summary>
    Public Property ClaveEstacionDestino() As String
        Get
            Return _ClaveEstacionDestino
        End Get
        Set(value As String)
            _ClaveEstacionDestino = value
        End Set
    End Property 'ClaveEstacionDestino;127;string;4;False
    ''' <summary>
    ''' Obtiene o Establece el Detalle de la Tabla.
    ''' </summary>
    Public Property Detalle() As List(Of CLS_iCicloReglasDETInfo)
        Get
            Return _Detalle
        End Get
        Set(value As List(Of CLS_iCicloReglasDETInfo))
            _Detalle = value
        End Set
    End Property 'Detalle;127;object;0;False

#Region "Public Class FieldNames"
    ''' <summary>
    ''' Id maps to "Num_Doc", and the other constants equal their property names.
    ''' </summary>
    #Region " Enlaces del asistente "
    ''' <summary>Estación de la regla (la misma ClaveEstacion).</summary>
    Public Property Estacion As String
        Get
            Return ClaveEstacion
        End Get
        Set(ByVal Value As String)
            ClaveEstacion = Value
        End Set
    End Property
    #End Region
    Public Class FieldNames
        ''' <summary>Nombre del Campo para el Consecutivo interno.</summary>
        Public Const Id As String = "Num_Doc"
        Public Const Clave As String = "Clave"
        Public Const FilterString As String = "FilterString"
        Public Const FilterDescrip As String = "FilterDescrip"
        Public Const TemplateId As String = "TemplateId"
        Public Const ClaveCiclo As String = "ClaveCiclo"
        Public Const ClaveEstacion As String = "ClaveEstacion"
        Public Const ClaveEstacionDestino As String = "ClaveEstacionDestino"
    End Class
#End Region

End Class
End Namespace
