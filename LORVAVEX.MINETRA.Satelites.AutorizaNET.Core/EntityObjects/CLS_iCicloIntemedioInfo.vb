' Links a book and a document to a cycle key as four mutable values: an Integer Id, Double BookId
' and DocId, and a String ClaveCiclo. Each property just stores and returns its private field. The
' nested FieldNames class gives each property a string name, with Id named "Num_Doc".
Namespace EntityObjects


    ''' -----------------------------------------------------------------------------
    ''' Project	: CLS_iCicloIntemedioInfo ()
    ''' Class	: EN.EntityObjects.CLS_iCicloIntemedioInfo
    ''' 
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Entidad CLS_iCicloIntemedioInfo, encargado de la administración de la información de iCicloIntemedio
    '''  
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Class CLS_iCicloIntemedioInfo

#Region "Class - Enumeration"

#Region "Property Names"

        ''' <summary>
        ''' Every constant equals its property name except Id, whose value is "Num_Doc".
        ''' </summary>
        Public Class FieldNames
            'Propiedades
            Public Const Id As String = "Num_Doc"
            Public Const BookId As String = "BookId"
            Public Const DocId As String = "DocId"
            Public Const ClaveCiclo As String = "ClaveCiclo"
        End Class

#End Region

#End Region

#Region "Class - variables privadas"

        Private _Id As Integer
        ''' <summary>
        ''' _BookId and _DocId are Double, exact for whole numbers up to 2^53. They read 0 until
        ''' set.
        ''' </summary>
        Private _BookId As Double
        Private _DocId As Double
        ''' <summary>
        ''' _ClaveCiclo starts as Nothing rather than an empty string.
        ''' </summary>
        Private _ClaveCiclo As String


#End Region
#Region "Class - variables publicas"

#End Region
#Region "Class - Propiedades"
        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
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
        Public Property DocId() As Double
            Get
                Return _DocId
            End Get
            Set(ByVal value As Double)
                _DocId = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the stored key unchanged. No trimming or case handling is done here.
        ''' </summary>
        Public Property ClaveCiclo() As String
            Get
                Return _ClaveCiclo
            End Get
            Set(ByVal value As String)
                _ClaveCiclo = value
            End Set
        End Property
#End Region

    End Class


End Namespace
