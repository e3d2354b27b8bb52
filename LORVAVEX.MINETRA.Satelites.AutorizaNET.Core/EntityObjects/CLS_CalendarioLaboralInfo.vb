Namespace EntityObjects

    ''' <summary>
    ''' Un día del calendario laboral (book CalendarioLaboral): si es laboral, si es inhábil (día
    ''' festivo) y su estatus en texto ("Laboral" / "No Laboral").
    ''' </summary>
    Public Class CLS_CalendarioLaboralInfo

#Region "Property Names"
        Public Class FieldNames
            Public Const Id As String = "Num_Doc"
            Public Const Fecha As String = "Fecha"
            Public Const Laboral As String = "Laboral"
            Public Const Inhabil As String = "Inhabil"
            Public Const Estatus As String = "Estatus"
        End Class
#End Region

#Region "Propiedades"
        Public Property Id As Integer
        Public Property Fecha As Date
        Public Property Laboral As Boolean
        Public Property Inhabil As Boolean
        Public Property Estatus As String
#End Region

    End Class

End Namespace
