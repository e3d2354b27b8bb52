' Event handlers for the processes page of the authorization-cycle wizard: picking authorize and
' reject processes, editing their parameters, and adding, modifying, deleting and validating cycle
' processes. The lookup buttons call GetHelp only when the first type option is selected. The
' parameter editors open ParameterConfigForm and write back NuevoProcesoEstacionInfo.Detalle and
' the parameter text only when the dialog returns OK. New, Modify, Confirm and Cancel share the
' NuevoProceso and ModificarProceso flags, and they lock and unlock navigation on wizard page 6
' while a process is being edited. The key Validating handler stores an error code in
' ErroresCiclo, and the InvalidValue handler turns that code into a message and then clears it.
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.Static
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Utilidades
Imports LORVAVEX.PROCNASA.BusinessLayer

Imports System.ComponentModel

Partial Public Class AuthorizationCycleWizardForm2
    Inherits eBookGeneralRibbonForm
#Region "Main Variables"
#End Region
#Region "Controls"
#End Region
#Region "Events"
    ''' <summary>
    ''' The lookup opens only when ComboBoxEditTipoE is at index 0; any other selection makes the
    ''' button press do nothing. The sender is passed through so GetHelp can tell which editor
    ''' asked.
    ''' </summary>
    Private Sub ButtonEditProcesoAutorizarE_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEditProcesoAutorizarE.ButtonPressed
        Try
            If ComboBoxEditTipoE.SelectedIndex = 0 Then
                GetHelp(sender, 0)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ButtonEditProcesoAutorizarE_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    Private Sub TextEditParametrosAutorizarE_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles TextEditParametrosAutorizarE.ButtonPressed
        Try
            ' A parameter dialog needs a chosen process, so an empty authorize-process editor
            ' stops here with a message.
            If String.IsNullOrEmpty(ButtonEditProcesoAutorizarE.EditValue) Then
                MessageBox.Show("No se ha seleccionado un proceso", "Parametros", MessageBoxButtons.OK)
                Exit Sub
            End If
            ' The dialog receives a new list built from each row returned by
            ' CLS_Reflection.CopyPropertyValues, not the Detalle list itself. Detalle is replaced
            ' only when the dialog returns OK, so cancelling leaves the stored rows unchanged.
            Dim NuevosDetallesE As New List(Of CLS_iCicloProcesosEstacionesDETInfo)
            Dim TempForm As New ParameterConfigForm
            TempForm.IdProceso = ButtonEditProcesoAutorizarE.Tag
            ' A Nothing or empty Detalle hands the dialog an empty list instead of failing.
            If (NuevoProcesoEstacionInfo.Detalle IsNot Nothing AndAlso NuevoProcesoEstacionInfo.Detalle.Count > 0) Then
                For Each item As CLS_iCicloProcesosEstacionesDETInfo In NuevoProcesoEstacionInfo.Detalle
                    NuevosDetallesE.Add(CType(CLS_Reflection.CopyPropertyValues(item), CLS_iCicloProcesosEstacionesDETInfo))
                Next
            End If
            TempForm.DetallesEInfo = NuevosDetallesE
            TempForm.BookId = ButtonEditBook.Tag
            ' Autorizar True with Rechazar False tells the dialog this is the authorize side; the
            ' reject handler sets the opposite pair.
            TempForm.Autorizar = True
            TempForm.Rechazar = False
            TempForm.TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones
            If TempForm.ShowDialog = DialogResult.OK Then
                NuevoProcesoEstacionInfo.Detalle = TempForm.NuevosDetallesE
                TextEditParametrosAutorizarE.Text = TempForm.CadenaParametros
            End If
            ' Forms shown with ShowDialog are not disposed when they close, so the dialog is
            ' disposed here. An exception before this line skips the call.
            TempForm.Dispose()
        Catch ex As Exception
            MessageBox.Show(String.Format("TextEditParametrosAutorizarE_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Same gate as the authorize lookup: GetHelp runs only when ComboBoxEditTipoE is at index 0.
    ''' </summary>
    Private Sub ButtonEditProcesoRechazarE_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEditProcesoRechazarE.ButtonPressed
        Try
            If ComboBoxEditTipoE.SelectedIndex = 0 Then
                GetHelp(sender, 0)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ButtonEditProcesoRechazarE_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of the authorize parameter handler. It reads the reject-process editor and writes the
    ''' result text to TextEditParametrosRechazarE.
    ''' </summary>
    Private Sub TextEditParametrosRechazarE_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles TextEditParametrosRechazarE.ButtonPressed
        Try
            If String.IsNullOrEmpty(ButtonEditProcesoRechazarE.EditValue) Then
                MessageBox.Show("No se ha seleccionado un proceso", "Parametros", MessageBoxButtons.OK)
                Exit Sub
            End If
            ' These rows come from the same NuevoProcesoEstacionInfo.Detalle that the authorize
            ' side uses, so both dialogs read and overwrite one shared detail list.
            Dim NuevosDetallesE As New List(Of CLS_iCicloProcesosEstacionesDETInfo)
            Dim TempForm As New ParameterConfigForm
            TempForm.IdProceso = ButtonEditProcesoRechazarE.Tag
            If (NuevoProcesoEstacionInfo.Detalle IsNot Nothing AndAlso NuevoProcesoEstacionInfo.Detalle.Count > 0) Then
                For Each item As CLS_iCicloProcesosEstacionesDETInfo In NuevoProcesoEstacionInfo.Detalle
                    NuevosDetallesE.Add(CType(CLS_Reflection.CopyPropertyValues(item), CLS_iCicloProcesosEstacionesDETInfo))
                Next
            End If
            TempForm.DetallesEInfo = NuevosDetallesE
            TempForm.BookId = ButtonEditBook.Tag
            TempForm.Rechazar = True
            TempForm.Autorizar = False
            TempForm.TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones
            If TempForm.ShowDialog = DialogResult.OK Then
                NuevoProcesoEstacionInfo.Detalle = TempForm.NuevosDetallesE
                TextEditParametrosRechazarE.Text = TempForm.CadenaParametros
            End If
            TempForm.Dispose()
        Catch ex As Exception
            MessageBox.Show(String.Format("TextEditParametrosRechazarE_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' KeyDown runs before KeyPress for the same keystroke. The BotonBackspace flag set here tells
    ''' the following KeyPress whether the key was Backspace.
    ''' </summary>
    Private Sub TextEditParametrosAutorizarE_KeyDown(sender As Object, e As KeyEventArgs) Handles TextEditParametrosAutorizarE.KeyDown
        If (e.KeyCode = Keys.Back) Then
            e.Handled = False
            BotonBackspace = True
        Else
            BotonBackspace = False
        End If
    End Sub

    ''' <summary>
    ''' When the preceding KeyDown was Backspace, the character is marked handled, so the editor
    ''' does not apply it to the text.
    ''' </summary>
    Private Sub TextEditParametrosAutorizarE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextEditParametrosAutorizarE.KeyPress
        If (BotonBackspace = True) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same BotonBackspace flag as the authorize editor, and every key press resets it, so
    ''' the value never carries over to the next keystroke.
    ''' </summary>
    Private Sub TextEditParametrosRechazarE_KeyDown(sender As Object, e As KeyEventArgs) Handles TextEditParametrosRechazarE.KeyDown
        If (e.KeyCode = Keys.Back) Then
            e.Handled = False
            BotonBackspace = True
        Else
            BotonBackspace = False
        End If
    End Sub

    Private Sub TextEditParametrosRechazarE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextEditParametrosRechazarE.KeyPress
        If (BotonBackspace = True) Then
            e.Handled = True
        End If
    End Sub

    Private Sub WizardPageProcesos_PageCommit(sender As Object, e As EventArgs) Handles WizardPageProcesos.PageCommit
    End Sub
    ''' <summary>
    ''' Checking the authorize box enables its process lookup and parameter editor; unchecking
    ''' disables both.
    ''' </summary>
    Private Sub CheckEditAutorizar_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditAutorizar.CheckedChanged
        Try
            If CheckEditAutorizar.Checked Then
                ButtonEditProcesoAutorizar.Enabled = True
                TextEditParametrosAutorizar.Enabled = True
            Else
                ButtonEditProcesoAutorizar.Enabled = False
                TextEditParametrosAutorizar.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("CheckEditAutorizar_CheckedChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Same enable and disable switch for the reject-side editors.
    ''' </summary>
    Private Sub CheckEditRechazar_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditRechazar.CheckedChanged
        Try
            If CheckEditRechazar.Checked Then
                ButtonEditProcesoRechazar.Enabled = True
                TextEditParametrosRechazar.Enabled = True
            Else
                ButtonEditProcesoRechazar.Enabled = False
                TextEditParametrosRechazar.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("CheckEditRechazar_CheckedChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Locking Next and Back on page 6 keeps the user on this page until Confirm succeeds or Cancel
    ''' is pressed. Both of those handlers unlock it.
    ''' </summary>
    Private Sub SimpleButtonNuevoProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevoProceso.Click
        Try
            WizardControl1.Pages(6).AllowNext = False
            WizardControl1.Pages(6).AllowBack = False
            TextEditcveProceso.Enabled = True
            ' A fresh CLS_iCicloProcesosInfo becomes the edit target, and the key editor is
            ' enabled because a new process needs a key.
            NuevoProcesoInfo = New CLS_iCicloProcesosInfo
            ViewNewAndModifyProcess()
            NuevoProceso = True
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuevoProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Modification needs exactly one checked row: zero or more than one shows a message and stops.
    ''' </summary>
    Private Sub SimpleButtonModificarProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificarProceso.Click
        Try
            If TempGridCheckMarkProcesos.SelectedCount = 0 Then
                MessageBox.Show("No se ha seleccionado proceso a modificar", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If
            If TempGridCheckMarkProcesos.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede seleccionar un proceso a modificar", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' The local variable shadows the field of the same name, so Me. is needed to store the
            ' selection in the form-level NuevoProcesoInfo.
            Dim NuevoProcesoInfo As CLS_iCicloProcesosInfo = TempGridCheckMarkProcesos.GetSelectedRow(0)
            Me.NuevoProcesoInfo = NuevoProcesoInfo
            LoadCycleProcess(Me.NuevoProcesoInfo)
            ModificarProceso = True
            ' The key is read-only while modifying. Confirm finds the rows to update by this key
            ' and the cycle key.
            TextEditcveProceso.Enabled = False
            ViewNewAndModifyProcess()
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonModificarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Nothing happens unless at least one row is checked and the user answers Yes.
    ''' </summary>
    Private Sub SimpleButtonEliminarProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminarProceso.Click
        Try
            If TempGridCheckMarkProcesos.SelectedCount > 0 Then
                If MessageBox.Show("Desea eliminar los procesos seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' Each checked row is read by its position in the selection. Matching list
                    ' entries are collected in ListaProcesosCicloEliminadosInfo, and the data
                    ' layer deletes the process and its detail by Id. When ListaProcesosCicloInfo
                    ' is Nothing or empty, no delete call is made.
                    For i As Integer = 0 To TempGridCheckMarkProcesos.SelectedCount - 1
                        Dim rowhandle As Integer = i
                        Dim ProcesoInfo As CLS_iCicloProcesosInfo = TempGridCheckMarkProcesos.GetSelectedRow(rowhandle)
                        If ListaProcesosCicloInfo IsNot Nothing AndAlso ListaProcesosCicloInfo.Count > 0 Then
                            ListaProcesosCicloEliminadosInfo.AddRange(ListaProcesosCicloInfo.FindAll(Function(X As CLS_iCicloProcesosInfo) (X.ClaveCiclo = ProcesoInfo.ClaveCiclo) AndAlso (X.ClaveProceso = ProcesoInfo.ClaveProceso) AndAlso (X.Id = ProcesoInfo.Id)))
                            ProcesosCicloBAL.Delete(ProcesoInfo.Id)
                            ProcesosCicloBAL.DeleteDetail(ProcesoInfo.Id)
                        End If
                    Next
                    ' Entries are removed from the working list only after the loop, matching on
                    ' cycle key, process key and Id. Removing them inside the loop could shift the
                    ' list while rows are still being read.
                    For Each item As CLS_iCicloProcesosInfo In ListaProcesosCicloEliminadosInfo
                        ListaProcesosCicloInfo.RemoveAll(Function(X As CLS_iCicloProcesosInfo) (X.ClaveCiclo = item.ClaveCiclo) AndAlso (X.ClaveProceso = item.ClaveProceso) AndAlso (X.Id = item.Id))
                    Next
                    ' The grid is rebound to a new list ordered by cycle key, then process key,
                    ' then Id.
                    ListaProcesosCicloInfo = ListaProcesosCicloInfo.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveProceso).ThenBy(Function(x) x.Id).ToList()
                    GridControlProcesos.DataSource = ListaProcesosCicloInfo
                    GridControlProcesos.RefreshDataSource()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonEliminarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    Private Sub SimpleButtonConfirmarProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonConfirmarProceso.Click
        Try
            ' If ValidateProcess fails, nothing is saved and page 6 stays locked.
            If ValidateProcess() Then
                ' In a single-line If everything after Then belongs to the condition, so the local
                ' declaration and the Add both run only for a new process. The result of
                ' EndBindingCycleProcess2 is added only when it is not Nothing.
                If NuevoProceso Then Dim NuevoProcesoInfo As CLS_iCicloProcesosInfo = EndBindingCycleProcess2(Me.NuevoProcesoInfo) : If NuevoProcesoInfo IsNot Nothing Then ListaProcesosCicloInfo.Add(NuevoProcesoInfo)
                If ModificarProceso Then
                    ' When modifying, every entry whose process key and cycle key equal the editor
                    ' values is passed to EndBindingCycleProcess2. Its return value is not used
                    ' here.
                    Dim TempListaProcesosCicloInfo As List(Of CLS_iCicloProcesosInfo) = ListaProcesosCicloInfo.FindAll(Function(X As CLS_iCicloProcesosInfo) X.ClaveProceso = TextEditcveProceso.EditValue And X.ClaveCiclo = TextEditClaveCiclo.EditValue)
                    For Each item As CLS_iCicloProcesosInfo In TempListaProcesosCicloInfo
                        EndBindingCycleProcess2(item)
                    Next
                End If
                ' Clears the edit state, re-sorts and rebinds the grid the same way delete does,
                ' resets both flags and unlocks page 6.
                HideNewAndModifyProcess()
                TempGridCheckMarkProcesos.ClearSelection()
                ListaProcesosCicloInfo = ListaProcesosCicloInfo.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveProceso).ThenBy(Function(x) x.Id).ToList()
                GridControlProcesos.DataSource = ListaProcesosCicloInfo
                GridControlProcesos.RefreshDataSource()
                ModificarProceso = False
                NuevoProceso = False
                WizardControl1.Pages(6).AllowNext = True
                WizardControl1.Pages(6).AllowBack = True
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonConfirmarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Cancel drops the edit without touching ListaProcesosCicloInfo or the grid data, resets the
    ''' flags, and unlocks page 6.
    ''' </summary>
    Private Sub SimpleButtonCancelarProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelarProceso.Click
        Try
            ModificarProceso = False
            NuevoProceso = False
            HideNewAndModifyProcess()
            TempGridCheckMarkProcesos.ClearSelection()
            WizardControl1.Pages(6).AllowNext = True
            WizardControl1.Pages(6).AllowBack = True
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonCancelarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Runs after Validating cancels. The code Validating left in ErroresCiclo picks the message
    ''' shown, and each branch sets ErroresCiclo back to Nothing.
    ''' </summary>
    Private Sub TextEditcveProceso_InvalidValue(sender As Object, e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles TextEditcveProceso.InvalidValue
        Try
            If ErroresCiclo = CLS_EnumInfo.TiposErrores.ERROR_PROCESO_NO_UNICO Then
                e.ErrorText = "Clave ya esta siendo usada"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.ERROR_PROCESO_PRIMERCARACTER Then
                e.ErrorText = "La clave debe Iniciar con letra"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.ERROR_PROCESO_SIZECARACTER Then
                e.ErrorText = "Tamaño minimo 6 caracteres"
                ErroresCiclo = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("TextEditcveProceso_InvalidValue: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Key checks run only while a process is being added or modified. Otherwise validation never
    ''' cancels.
    ''' </summary>
    Private Sub TextEditcveProceso_Validating(sender As Object, e As CancelEventArgs) Handles TextEditcveProceso.Validating
        If NuevoProceso = True Or ModificarProceso = True Then
            Try
                ' VB Or does not short-circuit, so the data-layer key check and the form's
                ' ValidateProcessKey both run before the result is combined.
                If (ProcesosCicloBAL.ValidateProcessKey(TextEditClaveCiclo.EditValue, TextEditcveProceso.EditValue) = False Or ValidateProcessKey() = False) And NuevoProceso = True Then
                    e.Cancel = True
                    ErroresCiclo = CLS_EnumInfo.TiposErrores.ERROR_PROCESO_NO_UNICO
                ElseIf Char.IsDigit(CChar(Mid(TextEditcveProceso.EditValue, 1, 1))) Or Mid(TextEditcveProceso.EditValue, 1, 1) = "_" And NuevoProceso = True Then
                    e.Cancel = True
                    ErroresCiclo = CLS_EnumInfo.TiposErrores.ERROR_PROCESO_PRIMERCARACTER
                ElseIf TextEditcveProceso.EditValue IsNot Nothing AndAlso TextEditcveProceso.EditValue.ToString.Length < 6 And NuevoProceso = True Then
                    e.Cancel = True
                    ErroresCiclo = CLS_EnumInfo.TiposErrores.ERROR_PROCESO_SIZECARACTER
                Else
                    e.Cancel = False
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("TextEditcveProceso_Validating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same index-0 gate as the E editors, but it reads ComboBoxEditTipo, which belongs to the
    ''' authorize and reject editors that CheckEditAutorizar and CheckEditRechazar enable.
    ''' </summary>
    Private Sub ButtonEditProcesoAutorizar_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEditProcesoAutorizar.ButtonPressed
        Try
            If ComboBoxEditTipo.SelectedIndex = 0 Then
                GetHelp(sender, 0)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ButtonEditProcesoAutorizar_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Reject counterpart of the handler above; it passes its own sender to GetHelp.
    ''' </summary>
    Private Sub ButtonEditProcesoRechazar_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEditProcesoRechazar.ButtonPressed
        Try
            If ComboBoxEditTipo.SelectedIndex = 0 Then
                GetHelp(sender, 0)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ButtonEditProcesoRechazar_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
#End Region
End Class
