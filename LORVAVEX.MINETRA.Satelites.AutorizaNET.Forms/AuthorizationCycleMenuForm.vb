' Maps each ribbon button to an option code and runs it through one guarded dispatcher. On load,
' it checks whether the service named by ServiceName is installed and, if not, shows an install
' wizard modally. The dispatcher shares the bEnableEvents flag, so only one option runs at a time.
Imports DevExpress.XtraBars
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Clases

Public Class AuthorizationCycleMenuForm

    Private Sub BarButtonItemCHK_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemCHK.ItemClick
        ExecuteOption("CAAA")
    End Sub

    ''' <summary>
    ''' Builds a CLS_MenuOption from the code and sets this form as its ParentForm before
    ''' PerformOption runs. Any exception is shown to the user with its message and stack trace.
    ''' </summary>
    Private Sub ExecuteOption(ByVal OptionName As String)
        Dim Clase As Clases.CLS_MenuOption
        ' A click arriving while bEnableEvents is False is silently dropped. The flag is cleared
        ' before the option starts.
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                Clase = New Clases.CLS_MenuOption(OptionName)
                Clase.ParentForm = Me
                Clase.PerformOption()
            Catch ex As Exception
                MessageBox.Show(String.Format("{0}{1}{2}", ex.Message, vbCrLf, ex.StackTrace))
            Finally
                ' Runs whether the option succeeded or threw, so the flag, the wait cursor and the
                ' program message are always reset.
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub BarButtonItemConfigCiclo_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemConfigCiclo.ItemClick
        ExecuteOption("CAAB")
    End Sub

    Private Sub BarButtonItemBandeja_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemBandeja.ItemClick
        ExecuteOption("CAAC")
    End Sub

    Private Sub BarButtonItemHistorial_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemHistorial.ItemClick
        ExecuteOption("CAAE")
    End Sub

    Private Sub BarButtonItemInstalar_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemInstalar.ItemClick
        ExecuteOption("CAAF")
    End Sub

    Private Sub BarButtonItemDesinstalar_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemDesinstalar.ItemClick
        ExecuteOption("CAAG")
    End Sub

    Private Sub AuthorizationCycleMenuForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim xAsistente As Asistente.InstallWizardForm
        ' Errors from the service check or the wizard are caught and reported here, so the form
        ' still finishes loading.
        Try
            If Not IsServiceInstalled(ServiceName) Then
                MessageBox.Show("El servicio de AutorizaNET no esta instalado en su sistema.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                xAsistente = New Asistente.InstallWizardForm
                xAsistente.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show($"AuthorizationCycleMenuForm_Load: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub BarButtonItemSupervisor_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItemSupervisor.ItemClick
        ExecuteOption("CAAH")
    End Sub
End Class
