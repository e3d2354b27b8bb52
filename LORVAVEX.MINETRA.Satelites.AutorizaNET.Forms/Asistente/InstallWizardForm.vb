' Shows a DevExpress wizard that lets the user choose an installation folder and then calls
' InstallService with that folder away from the event handler. The folder box starts at the
' application's startup path and can be replaced through a folder browser. The path page cannot
' move forward while the box is empty. Committing that page passes InstallServiceAutorizaNET to
' Callback, which reports progress as named steps that Gral_Callback turns into splash, cursor and
' message box changes. The Load handler must run first, because it creates Splash and subscribes
' Gral_Callback.
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls
Imports DevExpress.XtraSplashScreen

Namespace Asistente
Public Class InstallWizardForm
#Region "Private Declarations"
    ''' <summary>
    ''' Holds the most recent folder dialog result, overwritten on each GetDir call.
    ''' </summary>
    Dim Dir As DialogResult = New DialogResult
    Dim SplashScreenManager As SplashScreenManager = New SplashScreenManager
    Dim Callback As CLS_BackgroundCallBack = New CLS_BackgroundCallBack
    ''' <summary>
    ''' Stays Nothing until the Load handler runs, and every splash step in Gral_Callback depends on
    ''' it.
    ''' </summary>
    Dim Splash As CTRL_LoadingSplash
#End Region

#Region "Properties"
    Private _InstallationRoute As String
    Public Property InstallationRoute As String
        Set(value As String)
            _InstallationRoute = value
        End Set
        Get
            Return _InstallationRoute
        End Get
    End Property
#End Region

#Region "Methods"
#Region "Controls events"

    Private Sub InstallWizardForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Default, DevExpress.Utils.HorzAlignment.Default)
            ' Steps fired through Callback.FireEvent arrive here as GralCallBack events.
            AddHandler Callback.GralCallBack, AddressOf Gral_Callback
            Me.ButtonEditRuta.Text = Application.StartupPath
        Catch ex As Exception
            MessageBox.Show($"InstallWizardForm_Load: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    Private Sub ButtonEditRuta_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEditRuta.ButtonPressed
        Try
            Dim Str As String = GetDir()
            ' A cancelled dialog returns an empty string, so the current path is kept.
            If Not String.IsNullOrEmpty(Str) Then
                Me.ButtonEditRuta.Text = Str
            End If
        Catch ex As Exception
            MessageBox.Show($"ButtonEditRuta_ButtonPressed: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    Private Sub WizardPageRuta_PageCommit(sender As Object, e As EventArgs) Handles WizardPageRuta.PageCommit
        Try
            ' The install work is wrapped in a new thread and handed to Callback.RunMethod rather
            ' than run directly in the commit handler.
            Callback.RunMethod(New Threading.Thread(Sub()
                                                        InstallServiceAutorizaNET()
                                                    End Sub))
        Catch ex As Exception
            MessageBox.Show($"WizardPageRuta_PageCommit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    Sub Gral_Callback(sender As Object, e As CLS_BackgroundResponse)
        Try
            ' LOAD sets a wait cursor and turns events off, ERROR and FINISHED restore both, and
            ' LOADGRIDCONTROL or any unknown step does nothing.
            Select Case e.Response.StepCustom
                Case "LOAD"
                    Me.Cursor = Cursors.WaitCursor
                    Me.bEnableEvents = False
                Case "SHOWSPLASH"
                    ' Showing the splash only when it is hidden lets repeated SHOWSPLASH steps
                    ' just update its caption and description.
                    If Splash.Visible = False Then
                        Splash.Show()
                    End If
                    Splash.SetCaption(e.Response.MssgGral)
                    Splash.SetDescription(e.Response.MssgDet)
                Case "ERROR"
                    If Splash.Visible = True Then
                        Splash.Hide()
                    End If
                    Me.Cursor = Cursors.Default
                    Me.bEnableEvents = True
                    MessageBox.Show(e.Response.MssgError, "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case "FINISHED"
                    If Splash.Visible = True Then
                        Splash.Hide()
                    End If
                    Me.Cursor = Cursors.Default
                    Me.bEnableEvents = True
                    ' The FINISHED step fired by InstallServiceAutorizaNET carries no MssgGral, so
                    ' it closes the splash silently.
                    If Not String.IsNullOrEmpty(e.Response.MssgGral) Then
                        MessageBox.Show(e.Response.MssgDet, e.Response.MssgGral, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Case "LOADGRIDCONTROL"
            End Select
        Catch ex As Exception
            MessageBox.Show($"Gral_Callback: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Function GetDir() As String
        Try
            Dir = FolderBrowserDialog1.ShowDialog()
            If Dir = System.Windows.Forms.DialogResult.OK Then
                Return FolderBrowserDialog1.SelectedPath
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            ' Prefixes the message with the method name so the caller's message box shows where it
            ' failed.
            Throw New Exception($"GetDir: {ex.Message}")
        End Try
    End Function

    Private Sub WizardPageRuta_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageRuta.PageValidating
        Try
            ' Moving backward skips the empty-path check.
            If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
                If String.IsNullOrEmpty(Me.ButtonEditRuta.Text) Then
                    e.ErrorText = "No ha seleccionado un directorio de instalacion."
                    e.Valid = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"WizardPageRuta_PageValidating: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub
#End Region
    Private Sub InstallServiceAutorizaNET()
        Try
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWSPLASH", .MssgGral = "Por favor, espere un momento...", .MssgDet = "Instalando servicio"})
            ' Uses the same path text the validation step checked.
            InstallService(Me.ButtonEditRuta.Text)
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "FINISHED"})
        Catch ex As Exception
            ' Any failure becomes an ERROR step, which makes Gral_Callback hide the splash,
            ' restore the cursor and show this prefixed message.
            Callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .MssgError = $"InstallServiceAutorizaNET: {ex.Message}"})
        End Try
    End Sub
#End Region
End Class
End Namespace
