' Holds one record describing a cycle's book field as plain mutable values: an Integer key, three
' strings and a Boolean flag. Each property reads and writes only its own private field, with no
' validation, conversion or side effects. The nested FieldNames class gives a string name for each
' property, so callers can refer to the matching column by constant instead of by literal.
Namespace EntityObjects


    ''' -----------------------------------------------------------------------------
    ''' Project	 : MINETRA
    ''' Class	 : EN.EntityObjects.CLS_iCIcloFieldsBookDD_Info
    ''' 
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 			Objeto iCIcloFieldsBookDD_Info, encargado de extraer y definir..
    ''' 		
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Class CLS_iCIcloFieldsBookDD_Info

#Region "Class - Enumeration"

#Region "Property Names"

        ''' <summary>
        ''' Each constant equals its property's name except Id, whose value is "Num_Doc". A lookup
        ''' through FieldNames.Id therefore uses the key "Num_Doc", not "Id".
        ''' </summary>
        Public Class FieldNames
            'Propiedades
            Public Const Id As String = "Num_Doc"
            Public Const ClaveCiclo As String = "ClaveCiclo"
            Public Const NombreBD As String = "NombreBD"
            Public Const Descripcion As String = "Descripcion"
            Public Const Titulo As String = "Titulo"
        End Class

#End Region

#End Region
#Region "Class - variables privadas"
        ''' <summary>
        ''' A new instance holds 0 here. This class can't tell an unset key from a stored key of 0.
        ''' </summary>
        Private _Id As Integer
        ''' <summary>
        ''' The three string fields start as Nothing, not as empty strings, until a caller assigns
        ''' them.
        ''' </summary>
        Private _ClaveCiclo As String
        Private _NombreBD As String
        Private _Descripcion As String
        ''' <summary>
        ''' _Titulo is a Boolean that reads False until set, so an unassigned record looks the same
        ''' as one explicitly set to False.
        ''' </summary>
        Private _Titulo As Boolean
 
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
        Public Property ClaveCiclo() As String
            Get
                Return _ClaveCiclo
            End Get
            Set(ByVal value As String)
                _ClaveCiclo = value
            End Set
        End Property
        Public Property NombreBD() As String
            Get
                Return _NombreBD
            End Get
            Set(ByVal value As String)
                _NombreBD = value
            End Set
        End Property
        Public Property Descripcion() As String
            Get
                Return _Descripcion
            End Get
            Set(ByVal value As String)
                _Descripcion = value
            End Set
        End Property
        Public Property Titulo() As Boolean
            Get
                Return _Titulo
            End Get
            Set(ByVal value As Boolean)
                _Titulo = value
            End Set
        End Property
     
#End Region

    End Class


End Namespace
