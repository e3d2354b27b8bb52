Namespace Buzon.Rechazar
''' <summary>
''' Pide el comentario con el que el usuario rechaza los documentos seleccionados del buzón: el mismo diálogo que el
''' de autorizar, con su propio título. Quien la abre lee MemoEditComentario cuando regresa OK.
''' </summary>
Public Class RejectDocumentForm
    Inherits Firmar.SignDocumentForm

    Public Sub New()
        MyBase.New()
        Name = "RejectDocumentForm"
        Text = "Comentario de rechazo"
    End Sub

End Class
End Namespace
