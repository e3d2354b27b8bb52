Namespace Buzon.Firmar
''' <summary>
''' Pide el comentario con el que el usuario autoriza (firma) los documentos seleccionados del buzón. Quien la
''' abre lee MemoEditComentario cuando regresa OK.
''' </summary>
Public Class SignDocumentForm

#Region "Propiedades"
    ''' <summary>
    ''' Login del usuario que autoriza (firma); se muestra en el título.
    ''' </summary>
    Public Property User As String
#End Region

#Region "Eventos"
    Private Sub SignDocumentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            Text = String.Format("{0} [{1}]", Text, User)
        Catch ex As Exception
            MessageBox.Show(String.Format("SignDocumentForm_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SimpleButtonAceptar_Click(sender As Object, e As EventArgs) Handles SimpleButtonAceptar.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub SimpleButtonCancelar_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelar.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

End Class
End Namespace
