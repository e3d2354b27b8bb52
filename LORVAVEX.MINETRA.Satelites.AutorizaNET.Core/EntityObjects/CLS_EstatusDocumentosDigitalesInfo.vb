Namespace EntityObjects

    ''' <summary>
    ''' Estatus de los documentos digitales (book EstatusDocumentosDigitales): el número y el nombre
    ''' de cada estatus de CLS_EnumInfo.EstatusDocumentoDigital y el color con que se muestra.
    ''' </summary>
    Public Class CLS_EstatusDocumentosDigitalesInfo

#Region "Property Names"
        Public Class FieldNames
            Public Const Id As String = "Num_Doc"
            Public Const ID_ESTATUS As String = "ID_ESTATUS"
            Public Const ESTATUS As String = "ESTATUS"
            Public Const COLOR As String = "COLOR"
        End Class
#End Region

#Region "Propiedades"
        Public Property Id As Integer
        Public Property ID_ESTATUS As Integer
        Public Property ESTATUS As String
        ''' <summary>Color ARGB del estatus.</summary>
        Public Property COLOR As Integer
#End Region

    End Class

End Namespace
