' Stand-in for DevExpress.Images (the DevExpress image gallery, not available here): blank images of the size the path names.
Namespace DevExpress.Images
    Public Class ImageResourceCache
        Public Shared ReadOnly [Default] As New ImageResourceCache()

        Public Function GetImage(path As String) As Image
            Dim size As Integer = If(path IsNot Nothing AndAlso path.Contains("32x32"), 32, 16)
            Return New Bitmap(size, size)
        End Function
    End Class
End Namespace
