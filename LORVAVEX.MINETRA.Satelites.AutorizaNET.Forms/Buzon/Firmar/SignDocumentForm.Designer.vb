Namespace Buzon.Firmar
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SignDocumentForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MemoEditComentario = New DevExpress.XtraEditors.MemoEdit()
        Me.SimpleButtonAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonCancelar = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.MemoEditComentario.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.MemoEditComentario)
        Me.ClientPanel.Controls.Add(Me.SimpleButtonAceptar)
        Me.ClientPanel.Controls.Add(Me.SimpleButtonCancelar)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 0)
        Me.ClientPanel.Size = New System.Drawing.Size(384, 159)
        '
        'MemoEditComentario
        '
        Me.MemoEditComentario.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MemoEditComentario.Location = New System.Drawing.Point(12, 12)
        Me.MemoEditComentario.Name = "MemoEditComentario"
        Me.MemoEditComentario.Properties.MaxLength = 500
        Me.MemoEditComentario.Size = New System.Drawing.Size(360, 110)
        Me.MemoEditComentario.TabIndex = 0
        '
        'SimpleButtonAceptar
        '
        Me.SimpleButtonAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButtonAceptar.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Apply_16x16
        Me.SimpleButtonAceptar.Location = New System.Drawing.Point(208, 130)
        Me.SimpleButtonAceptar.Name = "SimpleButtonAceptar"
        Me.SimpleButtonAceptar.Size = New System.Drawing.Size(80, 22)
        Me.SimpleButtonAceptar.TabIndex = 1
        Me.SimpleButtonAceptar.Text = "Aceptar"
        '
        'SimpleButtonCancelar
        '
        Me.SimpleButtonCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButtonCancelar.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Cancel16x16
        Me.SimpleButtonCancelar.Location = New System.Drawing.Point(292, 130)
        Me.SimpleButtonCancelar.Name = "SimpleButtonCancelar"
        Me.SimpleButtonCancelar.Size = New System.Drawing.Size(80, 22)
        Me.SimpleButtonCancelar.TabIndex = 2
        Me.SimpleButtonCancelar.Text = "Cancelar"
        '
        'SignDocumentForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 180)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Estuder32x32
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SignDocumentForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Comentario de autorización"
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.MemoEditComentario.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MemoEditComentario As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents SimpleButtonAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonCancelar As DevExpress.XtraEditors.SimpleButton
End Class
End Namespace
