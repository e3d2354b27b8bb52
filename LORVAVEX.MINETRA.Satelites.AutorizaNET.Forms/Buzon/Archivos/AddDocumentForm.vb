' Lets the user pick one file, type a description and save a record of that file through the
' business layer. The record is written to a table whose name ends with the cycle key. The caller
' must set DocumentoId and ClaveCiclo before the upload button is pressed. On success the form
' reports it and closes with an OK result.
Imports System.IO
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports DevExpress.XtraEditors.Controls

Namespace Buzon.Archivos
Public Class AddDocumentForm

    ''' <summary>
    ''' One record object is held by the form and refilled on each upload.
    ''' </summary>
    Private DocumentosBAL As New CLS_iCicloDocumentosAdjuntosBAL
    Private DocumentosInfo As New CLS_iCicloDocumentosAdjuntosInfo

    Private _DocumentoId As Integer
    Private _ClaveCiclo As String

    Public Property DocumentoId As Integer
        Get
            Return _DocumentoId
        End Get
        Set(value As Integer)
            _DocumentoId = value
        End Set
    End Property

    ''' <summary>
    ''' Appended to the table name prefix when saving.
    ''' </summary>
    Public Property ClaveCiclo As String
        Get
            Return _ClaveCiclo
        End Get
        Set(value As String)
            _ClaveCiclo = value
        End Set
    End Property

    Private Sub AddDocumentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Picking a file only writes its path into the editor text, and cancelling the dialog keeps
    ''' any earlier text.
    ''' </summary>
    Private Sub ButtonEditArchivo_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEditArchivo.ButtonPressed
        Try
            Dim dlgAdjunto As New OpenFileDialog

            'Indicamos que no podemos seleccionar varios archivos.
            dlgAdjunto.Multiselect = False

            'Establecemos el Título del cuadro de diálogo.
            dlgAdjunto.Title = "Seleccione archivo"

            'Permitimos todos los tipos de archivo.
            dlgAdjunto.Filter = "Todos los Archivos (*.*)|*.*"

            If dlgAdjunto.ShowDialog() = DialogResult.OK Then
                Me.ButtonEditArchivo.Text = dlgAdjunto.FileName
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "ButtonEditArchivo_ButtonPressed", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SimpleButtonSubir_Click(sender As Object, e As EventArgs) Handles SimpleButtonSubir.Click
        Try
            ' The path is read from the editor text, so a typed path works as well as a picked
            ' one.
            Dim FileFullPath As String = Me.ButtonEditArchivo.Text

            Dim fi As New FileInfo(FileFullPath)

            ' If the file does not exist, nothing is saved, no message is shown and the form stays
            ' open.
            If fi.Exists Then
                ' For ClaveCiclo "A1" this gives "iCicloDocumentosAdjuntos_A1".
                Dim TableName As String = String.Format("{0}{1}", "iCicloDocumentosAdjuntos_", Me.ClaveCiclo)

                With DocumentosInfo
                    .DocumentoId = Me.DocumentoId
                    .FileFullName = FileFullPath
                    ' For "report.pdf" the name is "report" and the type is ".pdf", with the dot
                    ' kept.
                    .FileName = Path.GetFileNameWithoutExtension(FileFullPath)
                    .FileSize = ObtenTamañoArchivo(FileFullPath)
                    .FileType = Path.GetExtension(FileFullPath)
                    .Description = Me.TextEditDescripcion.Text
                End With

                DocumentosBAL.Save(DocumentosInfo, TableName)

                MessageBox.Show("Archivo subido correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)

                DialogResult = Windows.Forms.DialogResult.OK

                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "SimpleButtonSubir_Click", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the size as text with two decimals at most: 512,000 bytes gives 500 Kb, and
    ''' 2,097,152 bytes gives 2048 Kb, which is over 1024 and so becomes "2 Mb".
    ''' </summary>
    Private Function ObtenTamañoArchivo(FileFullPath As String) As String
        Dim siFileSize As String

        Dim fi As New FileInfo(FileFullPath)

        If fi.Exists Then
            Dim Kb As Double = (fi.Length / 1024)

            If Kb > 1024 Then
                siFileSize = String.Format("{0} Mb", Math.Round(Convert.ToDecimal(Kb / 1024), 2).ToString)
            Else
                siFileSize = String.Format("{0} Kb", Math.Round(Convert.ToDecimal(Kb), 2).ToString)
            End If
        Else
            ' A missing file yields an empty size.
            siFileSize = String.Empty
        End If

        Return siFileSize
    End Function

    Private Sub SimpleButtonCancelar_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelar.Click
        ' On a form shown with ShowDialog, setting the result closes it.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
End Namespace
