Namespace EntityObjects

    ''' -----------------------------------------------------------------------------
    ''' Project	: CLS_iCicloProcesosDET ()
    ''' Class	: EN.EntityObjects.CLS_iCicloProcesosDET
    ''' 
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Entidad CLS_iCicloProcesosDET, encargado de la administración de la información de iCIclosProcesos
    '''  
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Class CLS_iCicloProcesosDETInfo
#Region "Class - Enumeration"

#Region "Property Names"

        ''' <summary>
        ''' Column names for this record. Constant names match the properties, except Id, which maps
        ''' to Num_Doc.
        ''' </summary>
        Public Class FieldNames
            'Propiedades
            Public Const Id As String = "Num_Doc"
            Public Const Campo As String = "Campo"
            Public Const Parametro As String = "Parametro"
            Public Const Autorizacion As String = "Autorizacion"
            Public Const Rechazo As String = "Rechazo"

        End Class

#End Region

#End Region

#Region "Class - variables privadas"

        ''' <summary>
        ''' Identificador del detalle
        ''' </summary>
        ''' <remarks></remarks>
        Private _Id As Integer
        ''' <summary>
        ''' Campo origen a verificira
        ''' </summary>
        ''' <remarks></remarks>
        Private _Campo As String
        ''' <summary>
        ''' Paramatro de busqueda
        ''' </summary>
        ''' <remarks></remarks>
        Private _Parametro As String
        ''' <summary>
        ''' Si el detalle se debe cumplir para poder autorizar
        ''' </summary>
        ''' <remarks></remarks>
        Private _Autorizacion As Boolean
        ''' <summary>
        ''' Si el detalle se debe cumplir para poder rechazar
        ''' </summary>
        ''' <remarks></remarks>
        Private _Rechazo As Boolean

#End Region

#Region "Class - Propiedades"

        ''' <summary>
        ''' Accessors below only store and return the backing field, so none of the rules described
        ''' on the fields are enforced by this class.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property

        ''' <summary>
        ''' Campo and Parametro are stored as given. No check is made here that Campo is non-empty
        ''' or that Parametro has any particular format.
        ''' </summary>
        Public Property Campo() As String
            Get
                Return _Campo
            End Get
            Set(ByVal value As String)
                _Campo = value
            End Set
        End Property

        Public Property Parametro() As String
            Get
                Return _Parametro
            End Get
            Set(ByVal value As String)
                _Parametro = value
            End Set
        End Property

        ''' <summary>
        ''' Autorizacion and Rechazo are independent. A detail may be marked for both, for one, or
        ''' for neither, and both default to False on a new instance.
        ''' </summary>
        Public Property Autorizacion() As Boolean
            Get
                Return _Autorizacion
            End Get
            Set(ByVal value As Boolean)
                _Autorizacion = value
            End Set
        End Property

        Public Property Rechazo() As Boolean
            Get
                Return _Rechazo
            End Get
            Set(ByVal value As Boolean)
                _Rechazo = value
            End Set
        End Property

#End Region

    End Class


End Namespace
