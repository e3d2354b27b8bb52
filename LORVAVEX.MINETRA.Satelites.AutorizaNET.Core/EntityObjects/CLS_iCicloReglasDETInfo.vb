Namespace EntityObjects
''' <summary>
''' One condition row of a routing rule: a database field, two operators and a value. All parts are
''' plain strings, and nothing here checks the operators or the value against dbFieldNameType.
''' </summary>
Public Class CLS_iCicloReglasDETInfo
#Region " Miembros "

    ''' <summary>
    ''' Stored under "Num_Doc". IdDET is a separate Integer with its own column, and nothing here
    ''' relates the two.
    ''' </summary>
    Private _Id As Integer
    Private _ClaveFiltro As String
    Private _ClaveRegla As String
    ''' <summary>
    ''' dbFieldName and dbDescFieldName are separate columns, and nothing keeps them matched.
    ''' </summary>
    Private _dbFieldName As String
    Private _dbDescFieldName As String
    Private _dbFieldNameType As String
    ''' <summary>
    ''' OperadorLogico and OperadorComparacion accept any string, including Nothing. No set of
    ''' allowed values is enforced here.
    ''' </summary>
    Private _OperadorLogico As String
    Private _OperadorComparacion As String
    ''' <summary>
    ''' Held as text whatever dbFieldNameType says, so whoever reads it must convert it to that
    ''' type.
    ''' </summary>
    Private _DefaultValue As String
    Private _IdDET As Integer
    ''' <summary>
    ''' Temporal and Temporal_2 are ordinary columns listed in FieldNames like the others, and both
    ''' start False.
    ''' </summary>
    Private _Temporal As Boolean
    Private _Temporal_2 As Boolean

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
    ''' Obtiene o Establece el Nombre de la Clave del Filtro.
    ''' </summary>
    Public Property ClaveFiltro() As String
        Get
            Return _ClaveFiltro
        End Get
        Set(value As String)
            _ClaveFiltro = value
        End Set
    End Property 'ClaveFiltro;127;string;20;False
    ''' <summary>
    ''' Obtiene o Establece el Nombre de la Clave de la Regla.
    ''' </summary>
    Public Property ClaveRegla() As String
        Get
            Return _ClaveRegla
        End Get
        Set(value As String)
            _ClaveRegla = value
        End Set
    End Property 'ClaveRegla;127;string;20;False
    ''' <summary>
    ''' Obtiene o Establece el Nombre del Campo en la Base de Datos.
    ''' </summary>
    Public Property dbFieldName() As String
        Get
            Return _dbFieldName
        End Get
        Set(value As String)
            _dbFieldName = value
        End Set
    End Property 'dbFieldName;127;string;25;True
    ''' <summary>
    ''' Obtiene o Establece la Descripción del Tipo del Nombre del Campo en la Base de Datos.
    ''' </summary>
    Public Property dbDescFieldName() As String
        Get
            Return _dbDescFieldName
        End Get
        Set(value As String)
            _dbDescFieldName = value
        End Set
    End Property 'dbDescFieldName;127;string;25;False
    ''' <summary>
    ''' Obtiene o Establece el Tipo del Nombre del Campo en la Base de Datos.
    ''' </summary>
    Public Property dbFieldNameType() As String
        Get
            Return _dbFieldNameType
        End Get
        Set(value As String)
            _dbFieldNameType = value
        End Set
    End Property 'dbFieldNameType;127;string;25;True
    ''' <summary>
    ''' Obtiene o Establece el Operador Lógico.
    ''' </summary>
    Public Property OperadorLogico() As String
        Get
            Return _OperadorLogico
        End Get
        Set(value As String)
            _OperadorLogico = value
        End Set
    End Property 'OperadorLogico;127;string;10;True
    ''' <summary>
    ''' Obtiene o Establece el Operador de Comparación.
    ''' </summary>
    Public Property OperadorComparacion() As String
        Get
            Return _OperadorComparacion
        End Get
        Set(value As String)
            _OperadorComparacion = value
        End Set
    End Property 'OperadorComparacion;127;string;10;True
    ''' <summary>
    ''' Obtiene o Establece el Valor por Default.
    ''' </summary>
    Public Property DefaultValue() As String
        Get
            Return _DefaultValue
        End Get
        Set(value As String)
            _DefaultValue = value
        End Set
    End Property 'DefaultValue;127;string;25;True
    ''' <summary>
    ''' Obtiene o Establece el DET Id.
    ''' </summary>
    Public Property IdDET() As Integer
        Get
            Return _IdDET
        End Get
        Set(value As Integer)
            _IdDET = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Establece el campo Temporal.
    ''' </summary>
    Public Property Temporal() As Boolean
        Get
            Return _Temporal
        End Get
        Set(value As Boolean)
            _Temporal = value
        End Set
    End Property 'Temporal;127;boolean;1;False
    ''' <summary>
    ''' Obtiene o Establece el campo Temporal_2.
    ''' </summary>
    Public Property Temporal_2() As Boolean
        Get
            Return _Temporal_2
        End Get
        Set(value As Boolean)
            _Temporal_2 = value
        End Set
    End Property 'Temporal_2;127;boolean;1;False

#Region "Public Class FieldNames"
    ''' <summary>
    ''' Every constant equals its property name except Id, which maps to "Num_Doc".
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Nombre del Campo para el Consecutivo interno.
        ''' </summary>
        Public Const Id As String = "Num_Doc"
        ''' <summary>
        ''' Nombre del Campo al que se le aplica el Filtro.
        ''' </summary>
        Public Const ClaveFiltro As String = "ClaveFiltro"
        ''' <summary>
        ''' Nombre del Campo al que se le aplica la regla.
        ''' </summary>
        Public Const ClaveRegla As String = "ClaveRegla"
        ''' <summary>
        ''' Nombre del Campo al que se le aplica el filtro.
        ''' </summary>
        Public Const dbFieldName As String = "dbFieldName"
        ''' <summary>
        ''' Descripción del tipo del Campo al que se le aplica el filtro.
        ''' </summary>
        Public Const dbDescFieldName As String = "dbDescFieldName"
        ''' <summary>
        ''' Tipo del Campo al que se le aplica el filtro.
        ''' </summary>
        Public Const dbFieldNameType As String = "dbFieldNameType"
        ''' <summary>
        ''' Operador Lógico.
        ''' </summary>
        Public Const OperadorLogico As String = "OperadorLogico"
        ''' <summary>
        ''' Operador de Comparación.
        ''' </summary>
        Public Const OperadorComparacion As String = "OperadorComparacion"
        ''' <summary>
        ''' Valor por Default.
        ''' </summary>
        Public Const DefaultValue As String = "DefaultValue"
        ''' <summary>
        ''' DET Id.
        ''' </summary>
        Public Const IdDET As String = "IdDET"
        ''' <summary>
        ''' Campo Temporal.
        ''' </summary>
        Public Const Temporal As String = "Temporal"
        ''' <summary>
        ''' Campo Temporal_2.
        ''' </summary>
        Public Const Temporal_2 As String = "Temporal_2"

    End Class
#End Region

End Class
End Namespace
