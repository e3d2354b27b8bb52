Imports DevExpress.XtraDiagram

''' <summary>
''' Visor del diagrama de un ciclo de autorización (antes xCFC160010): muestra el DiagramControl que
''' recibe, el que arma MOD_General.GetDiagram o el de la página de diagrama del asistente.
''' </summary>
Public Class DiagramForm

#Region " Variables "
    Private _DiagramControl As DiagramControl
    ''' <summary>
    ''' Contenedor y acomodo que tenía el diagrama antes de mostrarse aquí; se le devuelve al cerrar.
    ''' </summary>
    Private ContenedorOrigen As Control
    Private DockOrigen As DockStyle
#End Region

#Region " Propiedades "
    Public Property DiagramControl As DiagramControl
        Get
            Return _DiagramControl
        End Get
        Set(ByVal value As DiagramControl)
            _DiagramControl = value
            ContenedorOrigen = value.Parent
            DockOrigen = value.Dock
            value.Dock = DockStyle.Fill
            ClientPanel.Controls.Add(value)
        End Set
    End Property

    Public Property ClaveCiclo As String

    Public Property NombreCiclo As String
#End Region

#Region " Eventos "
    Private Sub DiagramForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            ' Sin clave (diagrama del asistente) se queda el título del diseñador.
            If Not String.IsNullOrEmpty(ClaveCiclo) Then
                Text = String.Format("Diagrama ciclo {0}[{1}]", NombreCiclo, ClaveCiclo)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DiagramForm_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub DiagramForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' El diagrama se arma fuera del visor: se ajusta al tamaño con el que éste se muestra.
            If _DiagramControl IsNot Nothing Then _DiagramControl.FitToDrawing()
        Catch ex As Exception
            MessageBox.Show(String.Format("DiagramForm_Shown: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub DiagramForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If _DiagramControl IsNot Nothing AndAlso ContenedorOrigen IsNot Nothing Then
                _DiagramControl.Dock = DockOrigen
                ContenedorOrigen.Controls.Add(_DiagramControl)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DiagramForm_FormClosed: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
