' Finishing stage of the authorization-cycle wizard. It lets the user edit the authorize and
' reject process parameters in a modal dialog, blocks Backspace in those parameter fields, and
' shows the diagram in a larger dialog. It also sets the run-cycle check box when the graph page
' is committed and starts the cycle on Finish. Both parameter handlers read and replace the same
' NuevoProcesoInfo.Detalle, and both key-handler pairs share one BotonBackspace flag.
' AccionPrincipal controls both the page commit and the Finish step, and CallBack_GralCallBack
' reacts to the cycle's progress steps until it closes the form.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports CORE = LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports System.Threading
Imports LORVAVEX.PROCNASA.BackgroundTask
Partial Public Class AuthorizationCycleWizardForm2
    Inherits WinForms.eBookGeneralRibbonForm

    'Loading

    'Otros

    'EVENTOS DE LOS BOTONES DE EDICION
    '************************************************************************
    Private Sub TextEditParametrosAutorizar_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles TextEditParametrosAutorizar.ButtonPressed
        Try
            ' The dialog needs a selected process, so an empty EditValue ends the handler before
            ' any dialog is built.
            If String.IsNullOrEmpty(ButtonEditProcesoAutorizar.EditValue) Then
                MessageBox.Show("No se ha seleccionado un proceso", "Parametros", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim NuevosDetalles As New List(Of CLS_iCicloProcesosDETInfo)
            Dim prmsformulario As New ParameterConfigForm
            prmsformulario.IdProceso = ButtonEditProcesoAutorizar.Tag

            ' Each detail goes through CopyPropertyValues into a new list, so the dialog gets its
            ' own list. NuevoProcesoInfo.Detalle is replaced only when the dialog returns OK.
            If NuevoProcesoInfo.Detalle IsNot Nothing AndAlso NuevoProcesoInfo.Detalle.Count > 0 Then
                For Each pInfo As CLS_iCicloProcesosDETInfo In NuevoProcesoInfo.Detalle
                    NuevosDetalles.Add(PROCNASA.BusinessLayer.CLS_Reflection.CopyPropertyValues(pInfo))
                Next
            End If

            prmsformulario.DetallesInfo = NuevosDetalles
            prmsformulario.BookId = ButtonEditBook.Tag
            ' These flags make the same dialog work on the authorize side; the reject handler sets
            ' them the other way round.
            prmsformulario.Autorizar = True
            prmsformulario.Rechazar = False
            prmsformulario.TipoProcesoCiclo = Core.EntityObjects.CLS_EnumInfo.TipoProcesoCiclo.Procesos


            If prmsformulario.ShowDialog() = DialogResult.OK Then

                ' The reject handler writes to this same Detalle, so whichever dialog was accepted
                ' last sets the details for both sides.
                NuevoProcesoInfo.Detalle = prmsformulario.NuevosDetalles
                TextEditParametrosAutorizar.Text = prmsformulario.CadenaParametros

            End If
            ' Dispose is reached only when no exception is thrown above it.
            prmsformulario.Dispose()
        Catch ex As Exception
            MessageBox.Show($"TextEditParametrosAutorizar_ButtonPressed: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub TextEditParametrosRechazar_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles TextEditParametrosRechazar.ButtonPressed
        Try
            If String.IsNullOrEmpty(ButtonEditProcesoRechazar.EditValue) Then
                MessageBox.Show("No se ha seleccionado un proceso", "Parametros", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim NuevosDetalles As New List(Of CLS_iCicloProcesosDETInfo)
            Dim prmsformulario As New ParameterConfigForm
            prmsformulario.IdProceso = ButtonEditProcesoRechazar.Tag

            ' This is the same copy-before-edit step as the authorize handler, so a cancelled
            ' dialog leaves the shared details as they were.
            If NuevoProcesoInfo.Detalle IsNot Nothing AndAlso NuevoProcesoInfo.Detalle.Count > 0 Then
                For Each pInfo As CLS_iCicloProcesosDETInfo In NuevoProcesoInfo.Detalle
                    NuevosDetalles.Add(PROCNASA.BusinessLayer.CLS_Reflection.CopyPropertyValues(pInfo))
                Next
            End If

            prmsformulario.DetallesInfo = NuevosDetalles
            prmsformulario.BookId = ButtonEditBook.Tag
            prmsformulario.Rechazar = True
            prmsformulario.Autorizar = False
            prmsformulario.TipoProcesoCiclo = Core.EntityObjects.CLS_EnumInfo.TipoProcesoCiclo.Procesos

            If prmsformulario.ShowDialog() = DialogResult.OK Then

                NuevoProcesoInfo.Detalle = prmsformulario.NuevosDetalles
                TextEditParametrosRechazar.Text = prmsformulario.CadenaParametros

            End If
            prmsformulario.Dispose()
        Catch ex As Exception
            MessageBox.Show($"TextEditParametrosRechazar_ButtonPressed: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub TextEditParametrosAutorizar_KeyDown(sender As Object, e As KeyEventArgs) Handles TextEditParametrosAutorizar.KeyDown
        ' KeyDown fires before KeyPress, so this flag records whether the current key is Backspace
        ' before the character arrives.
        If e.KeyCode = Keys.Back Then
            e.Handled = False
            BotonBackspace = True
        Else
            BotonBackspace = False
        End If
    End Sub

    Private Sub TextEditParametrosAutorizar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextEditParametrosAutorizar.KeyPress
        If BotonBackspace Then
            ' Marking the Backspace character handled stops the editor from deleting text, so the
            ' field changes only through the parameter dialog.
            e.Handled = True
        End If
    End Sub

    Private Sub TextEditParametrosRechazar_KeyDown(sender As Object, e As KeyEventArgs) Handles TextEditParametrosRechazar.KeyDown
        If e.KeyCode = Keys.Back Then
            e.Handled = False
            ' Both parameter fields share BotonBackspace; each KeyDown resets it, so it never
            ' carries over from one key to the next.
            BotonBackspace = True
        Else
            BotonBackspace = False
        End If
    End Sub

    Private Sub TextEditParametrosRechazar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextEditParametrosRechazar.KeyPress
        If BotonBackspace Then
            e.Handled = True
        End If
    End Sub

    Private Sub SimpleButtonMaximizar_Click(sender As Object, e As EventArgs) Handles SimpleButtonMaximizar.Click
        Dim xFormMaximizar As New DiagramForm
        ' The dialog is given the wizard's existing diagram control rather than a new one.
        xFormMaximizar.DiagramControl = DiagramControl1
        xFormMaximizar.ShowDialog()
    End Sub

    Private Sub WizardPageGrafico_PageCommit(sender As Object, e As EventArgs) Handles WizardPageGrafico.PageCommit
        Try
            ' For any action other than CorrerTodo, the check box is checked by default. If the
            ' cycle has already been executed, it is instead unchecked and made read-only, so it
            ' cannot be run again from here.
            If AccionPrincipal <> Core.EntityObjects.CLS_EnumInfo.AccionesCiclo.CorrerTodo Then
                If CicloInfo.Ejecutado Then
                    CheckEditEjcutarCiclo.Checked = False
                    CheckEditEjcutarCiclo.ReadOnly = True
                Else
                    CheckEditEjcutarCiclo.Checked = True
                End If
            End If

        Catch ex As Exception
            MessageBox.Show($"WizardPageGrafico_PageCommit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardControl1_FinishClick(sender As Object, e As ComponentModel.CancelEventArgs) Handles WizardControl1.FinishClick
        Try
            ' Page 7 loses Finish, Back and Cancel before the cycle starts, so the user cannot
            ' leave or finish a second time while it runs.
            WizardControl1.Pages(7).AllowFinish = False
            WizardControl1.Pages(7).AllowBack = False
            WizardControl1.Pages(7).AllowCancel = False

            If AccionPrincipal <> Core.EntityObjects.CLS_EnumInfo.AccionesCiclo.CorrerTodo Then
                ' These three settings pick the run mode before Start. The check box value passed
                ' last decides whether the cycle is executed.
                CicloAutorizacion.SetIsAuto(False)
                CicloAutorizacion.SetWithForm(True)
                CicloAutorizacion.SetWithServer0(False)

                CicloAutorizacion.Start(CicloInfo, ListEstacionesInfo, ListGruposFirmantesInfo, ListUsuariosFirmantesInfo, ListBotonesProcesoInfo, ListReglasInfo, ListaProcesosCicloInfo, ListFieldsBookInfo, CheckEditEjcutarCiclo.Checked)
            End If
            ' Cancelling the Finish event keeps the wizard open; the form closes only when the
            ' ENDEDPROCESS step arrives.
            e.Cancel = True
        Catch ex As Exception
            MessageBox.Show($"WizardControl1_FinishClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Steps are matched by exact StepCustom text; LOADONGRID and any unknown step do nothing.
    ''' </summary>
    Private Sub CallBack_GralCallBack(sender As Object, e As CLS_BackgroundResponseInfo)
        Try
            If e.StepCustom = "SHOWLOADING" Then
                ' Events are disabled while the splash is shown and enabled again on HIDELOADING.
                bEnableEvents = False
                Splash.Show(e.MssgGral, e.MssgDet)

            ElseIf e.StepCustom = "LOADONGRID" Then

            ElseIf e.StepCustom = "FINISHED" Then

                Splash.SetProgressValue(100)
                Splash.Refresh()
                ' The one-second pause keeps the 100% progress visible before the message box, and
                ' it blocks the thread running this callback.
                Thread.Sleep(1000)
                MessageBox.Show("Proceso finalizado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf e.StepCustom = "HIDELOADING" Then
                bEnableEvents = True
                Splash.Hide()

            ElseIf e.StepCustom = "SHOWMSSG" Then
                MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf e.StepCustom = "SHOWERROR" Then
                MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ElseIf e.StepCustom = "ERROR" Then
                MessageBox.Show(e.StrValue)

            ElseIf e.StepCustom = "ENDEDPROCESS" Then
                ' The result flag is stored before Close, so it is already set when the form
                ' closes.
                ProcesoFinalizado = e.BoolValue
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
