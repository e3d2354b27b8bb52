' Runs the rules and processes pages of an authorization-cycle wizard, keeping station rules in
' ListReglasInfo and cycle processes in ListaProcesosCicloInfo. Rule creation and editing go
' through a RuleConfigForm dialog that receives the shared station and rule lists; afterwards the
' rule grid is reloaded through LoadGridControlReglas and SelectEstacion. Processes are edited in
' an inline panel, and the NuevoProceso and ModificarProceso flags tell
' SimpleButtonConfirmarProceso_Click whether to append or update in place, after which it clears
' both flags. Deletions first copy the matching items into the deleted-item lists and then remove
' them from the working lists. Moving forward from the rules page clears the diagram, and
' committing that page rebuilds the stations table and re-sorts the process grid.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.WinForms
Imports DevExpress.XtraDiagram
Imports DevExpress.Diagram.Core
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.Data
Imports DevExpress.XtraEditors


Partial Public Class AuthorizationCycleWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    ''' <summary>
    ''' A station must be selected, and a station whose lookup by cycle key and station key reports
    ''' EstacionFinal takes no new rules. The dialog's NuevaRegla is appended only on OK. The
    ''' check-mark selection is cleared and the station re-selected whatever the dialog returns.
    ''' </summary>
    Private Sub SimpleButtonNuevaRegla_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevaRegla.Click
        Try
            If Not String.IsNullOrEmpty(ClaveEstacion) Then
                Dim oEstacionInfo = EstacionBAL.GetEntityObjectByCodeCycleAndCodeStation(CStr(TextEditClaveCiclo.EditValue), ClaveEstacion)
                ' When the lookup returns Nothing the final-station check is skipped and the
                ' dialog still opens.
                If oEstacionInfo IsNot Nothing AndAlso oEstacionInfo.EstacionFinal = True Then
                    MessageBox.Show("No se puede agregar reglas al fin", "Nuevo", MessageBoxButtons.OK)
                    Exit Sub
                End If
                Dim frm As New RuleConfigForm
                frm.BookName = ButtonEditBook.Text
                frm.ClaveEstacion = ClaveEstacion
                frm.OrdenEntrga = OrdenEntrega
                frm.AccionCiclo = EntityObjects.CLS_EnumInfo.AccionesCiclo.Nuevo
                frm.ListaEstacionesInfo = ListEstacionesInfo
                frm.ClaveCiclo = CStr(TextEditClaveCiclo.EditValue)
                frm.ListaReglasInfo = ListReglasInfo
                ' ListReglasInfo is passed by reference before this, so the dialog sees the
                ' current rules while it validates the new one.
                If frm.ShowDialog = DialogResult.OK Then
                    ListReglasInfo.Add(frm.NuevaRegla)
                    LoadGridControlReglas()
                End If
                TempGridCheckMarkReglas.ClearSelection()
                SelectEstacion()
            Else
                MessageBox.Show("No se ha seleccionado una estacion", "Nuevo", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuevaRegla_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    Private Sub TreeListEstaciones_RowClick(sender As Object, e As DevExpress.XtraTreeList.RowClickEventArgs) Handles TreeListEstaciones.RowClick
        Try
            SelectEstacion()
        Catch ex As Exception
            MessageBox.Show(String.Format("TreeListEstaciones_RowClick: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Exactly one checked rule is required. Its key is read from the grid row and used to find the
    ''' rule object, which is handed to the dialog as NuevaRegla in Modificar mode.
    ''' </summary>
    Private Sub SimpleButtonModificarRegla_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificarRegla.Click
        Dim ClaveRegla As String
        Try
            If Not String.IsNullOrEmpty(ClaveEstacion) Then
                If TempGridCheckMarkReglas.SelectedCount = 1 Then
                    Dim Regla As New EntityObjects.CLS_iCicloReglasInfo
                    If TempGridCheckMarkReglas.GetSelectedRow(0) Is Nothing Then Exit Sub
                    ' The selected row must be a DataRowView with a Clave column, so the rules
                    ' grid has to be bound to a DataTable or DataView rather than to the entity
                    ' list.
                    ClaveRegla = CStr(TryCast(TempGridCheckMarkReglas.GetSelectedRow(0), DataRowView)("Clave"))
                    ' FirstOrDefault yields Nothing when no rule has this key, and that Nothing is
                    ' what the dialog receives.
                    Regla = ListReglasInfo.FindAll(Function(x) x.Clave = ClaveRegla).FirstOrDefault
                    Dim frm As New RuleConfigForm
                    frm.BookName = ButtonEditBook.Text
                    frm.ClaveEstacion = ClaveEstacion
                    frm.OrdenEntrga = OrdenEntrega
                    frm.NuevaRegla = Regla
                    frm.AccionCiclo = EntityObjects.CLS_EnumInfo.AccionesCiclo.Modificar
                    frm.ListaEstacionesInfo = ListEstacionesInfo
                    frm.ListaReglasInfo = ListReglasInfo
                    frm.ClaveCiclo = CStr(TextEditClaveCiclo.EditValue)
                    If frm.ShowDialog = DialogResult.OK Then
                        ' On OK the working list is replaced by the dialog's list, and the grid
                        ' refresh below runs only if that list still holds a rule whose key
                        ' matches the edited one.
                        ListReglasInfo = frm.ListaReglasInfo
                        For Each ObjRegla In ListReglasInfo
                            If ObjRegla.Clave = frm.NuevaRegla.Clave Then
                                TempGridCheckMarkReglas.ClearSelection()
                                SelectEstacion(True)
                                LoadGridControlReglas()
                                Exit For
                            End If
                        Next
                    Else
                        TempGridCheckMarkReglas.ClearSelection()
                        SelectEstacion()
                        LoadGridControlReglas()
                    End If
                Else
                    ' This branch is reached only when the count is not 1, so a count above 0 here
                    ' means two or more rules are checked; for example, 3 checked gives the "only
                    ' one" message.
                    If TempGridCheckMarkReglas.SelectedCount = 0 Then
                        MessageBox.Show("No se ha seleccionado una regla", "Información", MessageBoxButtons.OK)
                    End If
                    If TempGridCheckMarkReglas.SelectedCount > 0 Then
                        MessageBox.Show("Solo se puede modificar una regla", "Información", MessageBoxButtons.OK)
                    End If
                End If
            Else
                MessageBox.Show("No se ha seleccionado una estacion", "Información", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonModificarRegla_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Deletion does not require a selected station. Each checked row supplies a rule key and
    ''' station key, and rules matching both are copied into ListReglasEliminadosInfo.
    ''' </summary>
    Private Sub SimpleButtonEliminarRegla_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminarRegla.Click
        Try
            If TempGridCheckMarkReglas.SelectedCount > 0 Then
                If MessageBox.Show("Desea eliminar las reglas seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If
                ' Keys are gathered before anything is removed, and the grid is reloaded only at
                ' the end, so GetSelectedRow(I) keeps pointing at the rows that were checked when
                ' the button was pressed.
                For I As Integer = 0 To TempGridCheckMarkReglas.SelectedCount - 1
                    Dim ClaveRegla As String = CStr(TryCast(TempGridCheckMarkReglas.GetSelectedRow(I), DataRowView)("Clave"))
                    Dim cclaveestacion As String = CStr(TryCast(TempGridCheckMarkReglas.GetSelectedRow(I), DataRowView)("ClaveEstacion"))
                    Dim NumeroDoct As Integer = CInt(TryCast(TempGridCheckMarkReglas.GetSelectedRow(I), DataRowView)("NUM_DOC"))
                    If ListReglasInfo IsNot Nothing Then
                        ListReglasEliminadosInfo.AddRange(ListReglasInfo.FindAll(Function(Regla3) Regla3.ClaveEstacion = cclaveestacion And Regla3.Clave = ClaveRegla))
                    End If
                Next
                ' This loop walks the whole deleted list, including entries from earlier
                ' deletions; removing those again does nothing. Removal matches on Clave alone, so
                ' every rule in the working list that shares a deleted key is dropped, whatever
                ' its station.
                For Each obj In ListReglasEliminadosInfo
                    ListReglasInfo.RemoveAll(Function(Regla) Regla.Clave = obj.Clave)
                Next
                SelectEstacion(True)
                LoadGridControlReglas()
            Else
                MessageBox.Show("No se ha seleccionado una regla", "Información", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonEliminarRegla_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Only forward navigation resets the diagram. Items are cleared and the placement origin
    ''' returns to (50,50) with both counters at 1, so later drawing starts on an empty canvas.
    ''' </summary>
    Private Sub WizardPageReglas_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageReglas.PageValidating
        If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
            DiagramControl1.ClearSelection()
            DiagramControl1.Items.Clear()
            x_Location = 50
            y_Location = 50
            ArrowCount = 1
            RectangleCount = 1
        End If
    End Sub
    ''' <summary>
    ''' Builds dtEstaciones from the station list. Columns added by name only are String columns, so
    ''' OrdenEstacion is stored as text. If there are no stations, neither the table nor the process
    ''' grid is touched.
    ''' </summary>
    Private Sub WizardPageReglas_PageCommit(sender As Object, e As EventArgs) Handles WizardPageReglas.PageCommit
        Try
            If ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                dtEstaciones = New DataTable()
                dtEstaciones.Columns.Add("Clave")
                dtEstaciones.Columns.Add("Nombre")
                dtEstaciones.Columns.Add("OrdenEstacion")
                For Each Estacion In ListEstacionesInfo
                    Dim row = dtEstaciones.NewRow
                    row("Clave") = Estacion.Clave
                    row("Nombre") = Estacion.Nombre
                    row("OrdenEstacion") = Estacion.OrdenEstacion
                    dtEstaciones.Rows.Add(row)
                Next
                ' Sorting by cycle key, then process key, then Id matches the order used after
                ' delete and confirm, so the grid keeps one stable order. ToList creates a new
                ' list, and that list becomes the grid's data source.
                ListaProcesosCicloInfo = ListaProcesosCicloInfo.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveProceso).ThenBy(Function(x) x.Id).ToList()
                GridControlProcesos.DataSource = ListaProcesosCicloInfo
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageReglas_PageCommit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Entering the rules page re-selects the current station with the True flag, as is done after
    ''' rule edits.
    ''' </summary>
    Private Sub WizardPageReglas_PageInit(sender As Object, e As EventArgs) Handles WizardPageReglas.PageInit
        SelectEstacion(True)
    End Sub
    ''' <summary>
    ''' Returns num unchanged in every case while stepping the shared stilo counter. Values 0
    ''' through 6 add 1, and 7 resets it to 1. For example, num=3 adds 1 and returns 3, num=7 sets
    ''' stilo to 1 and returns 7, and num=9 leaves stilo alone and returns 9.
    ''' </summary>
    Private Function estilo(ByVal num As Integer)
        If num >= 0 And num <= 6 Then
            stilo += 1
        End If
        If num = 7 Then
            Dim numero1 = num
            stilo = 1
            Return numero1
        Else
            Return num
        End If
    End Function
    Private Sub WizardPageProcesos_PageCommit(sender As Object, e As EventArgs) Handles WizardPageProcesos.PageCommit

    End Sub

    ''' <summary>
    ''' The authorize process and parameter editors are usable only while the box is checked.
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
    ''' The reject process and parameter editors follow this box's checked state in the same way.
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
    ''' The process key stays editable for a new process. NuevoProceso makes the confirm handler
    ''' append instead of update.
    ''' </summary>
    Private Sub SimpleButtonNuevoProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevoProceso.Click
        Try
            TextEditcveProceso.Enabled = True
            ViewNewAndModifyProcess()
            NuevoProceso = True
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuevoProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Exactly one checked process is required. The grid row is cast straight to the entity because
    ''' the process grid is bound to ListaProcesosCicloInfo.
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
            Dim proceso As EntityObjects.CLS_iCicloProcesosInfo = DirectCast(TempGridCheckMarkProcesos.GetSelectedRow(0), EntityObjects.CLS_iCicloProcesosInfo)
            LoadCycleProcess(proceso)
            ModificarProceso = True
            ' The key editor is locked because the confirm handler finds the processes to update
            ' by this key together with the cycle key; a changed key would match nothing.
            TextEditcveProceso.Enabled = False
            ViewNewAndModifyProcess()
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonModificarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Processes are matched by Id and copied into ListaProcesosCicloEliminadosInfo before removal,
    ''' as is done for rules. Unlike rule deletion, no message appears when nothing is checked.
    ''' </summary>
    Private Sub SimpleButtonEliminarProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminarProceso.Click
        Try
            If TempGridCheckMarkProcesos.SelectedCount > 0 Then
                If MessageBox.Show("Desea eliminar los procesos seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If
                For I As Integer = 0 To TempGridCheckMarkProcesos.SelectedCount - 1
                    Dim proceso As EntityObjects.CLS_iCicloProcesosInfo = DirectCast(TempGridCheckMarkProcesos.GetSelectedRow(I), EntityObjects.CLS_iCicloProcesosInfo)
                    If ListaProcesosCicloInfo IsNot Nothing AndAlso ListaProcesosCicloInfo.Count > 0 Then
                        ListaProcesosCicloEliminadosInfo.AddRange(ListaProcesosCicloInfo.FindAll(Function(x) x.Id = proceso.Id))
                    End If
                Next
                For Each obj In ListaProcesosCicloEliminadosInfo
                    ListaProcesosCicloInfo.RemoveAll(Function(Proceso) Proceso.Id = obj.Id)
                Next
                ' Re-sorting produces a new list, so the data source is reassigned and the grid
                ' refreshed to show the removal.
                ListaProcesosCicloInfo = ListaProcesosCicloInfo.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveProceso).ThenBy(Function(x) x.Id).ToList()
                GridControlProcesos.DataSource = ListaProcesosCicloInfo
                GridControlProcesos.RefreshDataSource()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonEliminarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Nothing happens unless ValidateProcess passes, and in that case the panel stays open. The
    ''' two flags are checked independently, so if both were set both branches would run.
    ''' </summary>
    Private Sub SimpleButtonConfirmarProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonConfirmarProceso.Click
        Dim proceso As EntityObjects.CLS_iCicloProcesosInfo
        Dim ListaProcesoCiclo As List(Of EntityObjects.CLS_iCicloProcesosInfo)
        Try
            If ValidateProcess() Then
                If NuevoProceso Then
                    ' EndBindingCycleProcess(0) builds the new process from the panel. A Nothing
                    ' result is skipped, and the panel still closes.
                    proceso = EndBindingCycleProcess(0)
                    If proceso IsNot Nothing Then
                        ListaProcesosCicloInfo.Add(proceso)
                    End If
                End If
                If ModificarProceso Then
                    ' Every process with this process key in this cycle is updated in place by
                    ' EndBindingCycleProcess2, so duplicates sharing the key all receive the same
                    ' edits.
                    ListaProcesoCiclo = ListaProcesosCicloInfo.FindAll(Function(x) x.ClaveProceso = TextEditcveProceso.EditValue And x.ClaveCiclo = TextEditClaveCiclo.EditValue)
                    For Each proceso In ListaProcesoCiclo
                        EndBindingCycleProcess2(proceso)
                    Next
                End If
                HideNewAndModifyProcess()
                TempGridCheckMarkProcesos.ClearSelection()
                ' The same sort and rebind as on page commit keeps the grid order stable. Both
                ' flags are cleared only after the lists and grid are updated.
                ListaProcesosCicloInfo = ListaProcesosCicloInfo.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveProceso).ThenBy(Function(x) x.Id).ToList()
                GridControlProcesos.DataSource = ListaProcesosCicloInfo
                GridControlProcesos.RefreshDataSource()
                ModificarProceso = False
                NuevoProceso = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonConfirmarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Cancel clears both flags and closes the panel without touching any process list, so edits
    ''' that were not confirmed are discarded.
    ''' </summary>
    Private Sub SimpleButtonCancelarProceso_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelarProceso.Click
        Try
            ModificarProceso = False
            NuevoProceso = False
            HideNewAndModifyProcess()
            TempGridCheckMarkProcesos.ClearSelection()
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonCancelarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
End Class
