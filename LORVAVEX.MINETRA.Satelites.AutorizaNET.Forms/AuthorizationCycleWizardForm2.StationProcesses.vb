' Event handlers for two pages of a cycle-configuration wizard: the rules page and the
' processes-per-station page. Rules are edited in a separate RuleConfigForm dialog. Processes are
' edited in an inline panel on the same page. Both pages keep in-memory lists in form fields and
' delete rows through the BAL objects as soon as the user confirms. Starting a new or modify
' operation on page 5 sets the NuevoProcesoE and ModificarProcesoE flags and locks navigation.
' Confirm or cancel clears the flags and unlocks it. The key editor's Validating and InvalidValue
' handlers pass error codes to each other through ErroresCiclo.
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Partial Public Class AuthorizationCycleWizardForm2
    Inherits eBookGeneralRibbonForm

#Region "Wizard, Reglas"

    ''' <summary>
    ''' Edits one rule: a station key must be set and exactly one rule row checked. The shared
    ''' station and rule lists go to RuleConfigForm with the Actualizar action. On OK the dialog's
    ''' rule list replaces the form's list, and the grid reloads with SelectEstacion(True) only if
    ''' the edited rule's key is still in that list. On cancel it reloads with
    ''' SelectEstacion(False).
    ''' </summary>
    Private Sub SimpleButtonModificarRegla_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificarRegla.Click
        Try
            If Not String.IsNullOrEmpty(ClaveEstacion) Then
                If TempGridCheckMarkReglas.SelectedCount = 1 Then
                    Dim NuevaRegla As New CLS_iCicloReglasInfo
                    If TempGridCheckMarkReglas.GetSelectedRow(0) Is Nothing Then
                        Exit Sub
                    End If
                    ' The checked row is a DataRowView, and its "Clave" column identifies the rule
                    ' in ListReglasInfo.
                    Dim ClaveRegla As String = TryCast(TempGridCheckMarkReglas.GetSelectedRow(0), DataRowView)("Clave")
                    ' FirstOrDefault yields the first rule with that key, or Nothing if none
                    ' matches, and this replaces the empty instance created above.
                    NuevaRegla = ListReglasInfo.FindAll(Function(x) x.Clave = ClaveRegla).FirstOrDefault
                    Dim frm = New RuleConfigForm
                    Dim estacion = Me.ButtonEditBook.Text
                    frm.BookName = estacion
                    frm.ClaveEstacion = ClaveEstacion
                    frm.OrdenEntrga = OrdenEntrega
                    frm.NuevaRegla = NuevaRegla
                    frm.AccionCiclo = CLS_EnumInfo.AccionesCiclo.Actualizar
                    frm.ListaEstacionesInfo = ListEstacionesInfo
                    frm.ListaReglasInfo = ListReglasInfo
                    frm.ClaveCiclo = TextEditClaveCiclo.EditValue
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The list is taken back wholesale from the dialog, so any additions or
                        ' edits made there are kept here.
                        ListReglasInfo = frm.ListaReglasInfo
                        For Each liReglas In ListReglasInfo
                            If liReglas.Clave = frm.NuevaRegla.Clave Then
                                Dim ReglaInfo = frm.NuevaRegla
                                TempGridCheckMarkReglas.ClearSelection()
                                SelectEstacion(True)
                                LoadGridControlReglas()
                                Exit For
                            End If
                        Next
                    Else
                        TempGridCheckMarkReglas.ClearSelection()
                        SelectEstacion(False)
                        LoadGridControlReglas()
                    End If
                    ' The dialog is disposed by hand because ShowDialog does not dispose the form
                    ' when it closes.
                    frm.Dispose()
                Else
                    ' Reached when the checked count is not one: zero shows the first message, and
                    ' two or more shows the second.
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
    ''' Deletes every checked rule after a Yes/No prompt. Each row is deleted through ReglaBAL at
    ''' once, both the record and its detail, keyed by the row's NUM_DOC. The matching entries are
    ''' then pruned from ListReglasInfo and the grid is reloaded.
    ''' </summary>
    Private Sub SimpleButtonEliminarRegla_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminarRegla.Click
        Try
            If TempGridCheckMarkReglas.SelectedCount > 0 Then
                If MessageBox.Show("Desea eliminar las reglas seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Cleared first so the removal loop acts only on the rules collected in this
                    ' deletion.
                    ListReglasEliminadosInfo.Clear()
                    For Cont As Integer = 0 To TempGridCheckMarkReglas.SelectedCount - 1
                        Dim ClaveRegla As String = TryCast(TempGridCheckMarkReglas.GetSelectedRow(Cont), DataRowView)("Clave")
                        Dim ClaveEstacion As String = TryCast(TempGridCheckMarkReglas.GetSelectedRow(Cont), DataRowView)("ClaveEstacion")
                        Dim IdRegla As Int32 = TryCast(TempGridCheckMarkReglas.GetSelectedRow(Cont), DataRowView)("NUM_DOC")
                        If ListReglasInfo IsNot Nothing Then
                            ' Matching needs both key and station. If a rule key exists under two
                            ' stations, only the entry of the checked row's station is collected.
                            ListReglasEliminadosInfo.AddRange(ListReglasInfo.FindAll(Function(x) x.Clave = ClaveRegla And x.ClaveEstacion = ClaveEstacion))
                        End If
                        ' The store is changed inside the loop, before the in-memory list is
                        ' touched. The list is pruned only after all checked rows have been read.
                        ReglaBAL.Delete(IdRegla)
                        ReglaBAL.DeleteDetail(IdRegla)
                    Next
                    For Each liEliminado In ListReglasEliminadosInfo
                        ' The list removal matches on each removed rule's own station, for the
                        ' rules collected in this deletion.
                        ListReglasInfo.RemoveAll(Function(x) x.Clave = liEliminado.Clave And x.ClaveEstacion = liEliminado.ClaveEstacion)
                    Next
                    SelectEstacion(True)
                    LoadGridControlReglas()
                End If
            Else
                MessageBox.Show("No se ha seleccionado una regla", "Información", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonEliminarRegla_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Only on backward navigation: clears the diagram and resets the placement coordinates and
    ''' arrow/rectangle counters. Nothing drawn earlier remains, and items placed later start again
    ''' from (50, 50) with count 1.
    ''' </summary>
    Private Sub WizardPageReglas_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageReglas.PageValidating
        If e.Direction = DevExpress.XtraWizard.Direction.Backward Then
            DiagramControl1.ClearSelection()
            DiagramControl1.Items.Clear()
            x_Location = 50
            y_Location = 50
            ArrowCount = 1
            RectangleCount = 1
        End If
    End Sub

    ''' <summary>
    ''' On leaving the rules page, filters out the "EST-INICIO" and "EST-FIN" stations. The rest
    ''' become the tree list source for the processes-per-station page, and the first load uses
    ''' SelectEstacion2(True).
    ''' </summary>
    Private Sub WizardPageReglas_PageCommit(sender As Object, e As EventArgs) Handles WizardPageReglas.PageCommit
        Try
            If ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                ListEstacionesTMPInfo = ListEstacionesInfo.FindAll(Function(x) x.Clave <> "EST-INICIO" And x.Clave <> "EST-FIN")
                TreeListEscacionesProc.DataSource = ListEstacionesTMPInfo
                TreeListEscacionesProc.RefreshDataSource()
                SelectEstacion2(True)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageReglas_PageCommit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the rule grid for the current station each time the page is initialised.
    ''' </summary>
    Private Sub WizardPageReglas_PageInit(sender As Object, e As EventArgs) Handles WizardPageReglas.PageInit
        SelectEstacion(True)
    End Sub

#End Region

#Region "Wizard, Procesos Por Estación"

    ''' <summary>
    ''' Opens the inline editor for a new station process. Page 5 navigation stays locked until
    ''' SimpleButtonConPxE or SimpleButtonCanPxE unlocks it. The key editor is enabled only here.
    ''' The fresh info object is what EndBindingCycleProcessE fills on confirm.
    ''' </summary>
    Private Sub SimpleButtonNuePxE_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuePxE.Click
        Try
            SelectEstacion2(False)
            WizardControl1.Pages(5).AllowNext = False
            WizardControl1.Pages(5).AllowBack = False
            TextEditcveProcesoE.Enabled = True
            NuevoProcesoEstacionInfo = New CLS_iCicloProcesosEstacionesInfo
            CancelarProcesoE = False
            ViewNewAndModifyProcess2()
            ' Set last; TextEditcveProcesoE_Validating checks this flag before it runs any key
            ' validation.
            NuevoProcesoE = True
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuePxE_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub


    ''' <summary>
    ''' On leaving this page, the cycle process list is sorted by cycle key, then process key, then
    ''' Id, and rebound to GridControlProcesos.
    ''' </summary>
    Private Sub WizardPageProcesosPorEstacion_PageCommit(sender As Object, e As EventArgs) Handles WizardPageProcesosPorEstacion.PageCommit
        Try
            If ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                ListaProcesosCicloInfo = ListaProcesosCicloInfo.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveProceso).ThenBy(Function(x) x.Id).ToList()
                GridControlProcesos.DataSource = ListaProcesosCicloInfo
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageProcesosPorEstacion_PageCommit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Requires exactly one checked process. It looks up that process for the current station
    ''' (ClaveEstacionE) and loads it into the editors. The key editor is locked, because the
    ''' confirm step finds the records to update by that key.
    ''' </summary>
    Private Sub SimpleButtonModPxE_Click(sender As Object, e As EventArgs) Handles SimpleButtonModPxE.Click
        Try
            If TempGridCheckMarkProcessE.SelectedCount = 0 Then
                MessageBox.Show("No se ha seleccionado proceso a modificar", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If
            If TempGridCheckMarkProcessE.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede seleccionar un proceso a modificar", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim ClaveProcesoE As String = TryCast(TempGridCheckMarkProcessE.GetSelectedRow(0), DataRowView)("ClaveProceso")
            ' If no entry matches the key and station, this is Nothing and LoadCycleProcess2
            ' receives Nothing.
            Dim EstProcesos As CLS_iCicloProcesosEstacionesInfo = ListProcesosEstacionesInfo.FindAll(Function(x) x.ClaveProceso = ClaveProcesoE And x.ClaveEstacion = ClaveEstacionE).FirstOrDefault
            NuevoProcesoEstacionInfo = EstProcesos
            LoadCycleProcess2(NuevoProcesoEstacionInfo)
            ModificarProcesoE = True
            TextEditcveProcesoE.Enabled = False
            CancelarProcesoE = False
            ViewNewAndModifyProcess2()
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonModificarProceso_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes checked processes of the current station after a prompt. Unlike the rule delete,
    ''' nothing is shown when no row is checked.
    ''' </summary>
    Private Sub SimpleButtonEliPxE_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliPxE.Click
        Try
            If TempGridCheckMarkProcessE.SelectedCount > 0 Then
                If MessageBox.Show("Desea eliminar los procesos seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ListProcesosEstacionesEliminadosInfo.Clear()
                    For Cont As Integer = 0 To TempGridCheckMarkProcessE.SelectedCount - 1
                        Dim ClaveProcesoE As String = TryCast(TempGridCheckMarkProcessE.GetSelectedRow(Cont), DataRowView)("ClaveProceso")
                        Dim ProcesoE As CLS_iCicloProcesosEstacionesInfo = ListProcesosEstacionesInfo.FindAll(Function(x) x.ClaveProceso = ClaveProcesoE And x.ClaveEstacion = ClaveEstacionE).FirstOrDefault
                        If ListProcesosEstacionesInfo IsNot Nothing AndAlso ListProcesosEstacionesInfo.Count > 0 Then
                            ' Entries are collected by station and process key, then deleted by Id
                            ' through ProcesosEstacionBAL. Removal from ListProcesosEstacionesInfo
                            ' waits until all checked rows are read.
                            ListProcesosEstacionesEliminadosInfo.AddRange(ListProcesosEstacionesInfo.FindAll(Function(x) x.ClaveEstacion = ClaveEstacionE And x.ClaveProceso = ProcesoE.ClaveProceso))
                            ProcesosEstacionBAL.Delete(ProcesoE.Id)
                            ProcesosEstacionBAL.DeleteDetail(ProcesoE.Id)
                        End If
                    Next
                    For Each liProcesoE In ListProcesosEstacionesEliminadosInfo
                        ListProcesosEstacionesInfo.RemoveAll(Function(x) x.ClaveProceso = liProcesoE.ClaveProceso And x.ClaveEstacion = liProcesoE.ClaveEstacion)
                    Next
                    ' Reloads with SelectEstacion2(False), the same mode used on row click and
                    ' after confirm.
                    SelectEstacion2(False)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonEliPxE_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the inline editor only when ValidateProcessE passes. A new entry is built by
    ''' EndBindingCycleProcessE and added only if the result is not Nothing. In modify mode, every
    ''' entry matching the key, cycle and station is rebound in place, and the return value is
    ''' ignored. Afterwards both flags are cleared and page 5 navigation is unlocked.
    ''' </summary>
    Private Sub SimpleButtonConPxE_Click(sender As Object, e As EventArgs) Handles SimpleButtonConPxE.Click
        Try
            If ValidateProcessE() Then
                If NuevoProcesoE Then
                    Dim infoE = CType(EndBindingCycleProcessE(NuevoProcesoEstacionInfo), CLS_iCicloProcesosEstacionesInfo)
                    If infoE IsNot Nothing Then
                        ListProcesosEstacionesInfo.Add(infoE)
                    End If
                End If
                If ModificarProcesoE Then
                    ' The lookup uses the key shown in the locked editor, not a stored reference,
                    ' so duplicate entries with the same key, cycle and station are all updated.
                    Dim ListProcesosE = ListProcesosEstacionesInfo.FindAll(Function(x) x.ClaveProceso = TextEditcveProcesoE.EditValue And x.ClaveCiclo = TextEditClaveCiclo.EditValue And x.ClaveEstacion = ClaveEstacionE)
                    For Each liProcesoE In ListProcesosE
                        EndBindingCycleProcessE(liProcesoE)
                    Next
                End If
                HideNewAndModifyProcess2()
                TempGridCheckMarkProcessE.ClearSelection()
                SelectEstacion2(False)
                ModificarProcesoE = False
                NuevoProcesoE = False
                WizardControl1.Pages(5).AllowNext = True
                WizardControl1.Pages(5).AllowBack = True
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonConPxE_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Discards the edit without changing any list. It clears both flags, hides the panel and
    ''' unlocks navigation. CancelarProcesoE records that the last edit was cancelled.
    ''' </summary>
    Private Sub SimpleButtonCanPxE_Click(sender As Object, e As EventArgs) Handles SimpleButtonCanPxE.Click
        Try
            ModificarProcesoE = False
            NuevoProcesoE = False
            HideNewAndModifyProcess2()
            TempGridCheckMarkProcessE.ClearSelection()
            WizardControl1.Pages(5).AllowNext = True
            WizardControl1.Pages(5).AllowBack = True
            CancelarProcesoE = True
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonCanPxE_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' The process editor and parameter editor for authorising are usable only while the checkbox
    ''' is ticked.
    ''' </summary>
    Private Sub CheckEditAutorizarE_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditAutorizarE.CheckedChanged
        Try
            If CheckEditAutorizarE.Checked Then
                ButtonEditProcesoAutorizarE.Enabled = True
                TextEditParametrosAutorizarE.Enabled = True
            Else
                ButtonEditProcesoAutorizarE.Enabled = False
                TextEditParametrosAutorizarE.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("CheckEditAutorizarE_CheckedChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Same enabling rule for the reject process and its parameters.
    ''' </summary>
    Private Sub CheckEditRechazarE_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditRechazarE.CheckedChanged
        Try
            If CheckEditRechazarE.Checked Then
                ButtonEditProcesoRechazarE.Enabled = True
                TextEditParametrosRechazarE.Enabled = True
            Else
                ButtonEditProcesoRechazarE.Enabled = False
                TextEditParametrosRechazarE.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("CheckEditRechazarE_CheckedChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Each row click reloads the processes for the clicked station.
    ''' </summary>
    Private Sub TreeListEscacionesProc_RowClick(sender As Object, e As DevExpress.XtraTreeList.RowClickEventArgs) Handles TreeListEscacionesProc.RowClick
        Try
            SelectEstacion2(False)
        Catch ex As Exception
            MessageBox.Show(String.Format("TreeListEscacionesProc_RowClick: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' The first load on entering the page uses SelectEstacion2(True).
    ''' </summary>
    Private Sub WizardPageProcesosPorEstacion_PageInit(sender As Object, e As EventArgs) Handles WizardPageProcesosPorEstacion.PageInit
        Try
            SelectEstacion2(True)
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageProcesosPorEstacion_PageInit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the code left in ErroresCiclo by the Validating handler into the editor's error text.
    ''' Each branch resets ErroresCiclo to Nothing so the code is not shown again later. An unknown
    ''' code leaves the default text.
    ''' </summary>
    Private Sub TextEditcveProcesoE_InvalidValue(sender As Object, e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles TextEditcveProcesoE.InvalidValue
        Try
            If ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveActiva Then
                e.ErrorText = "Clave ya esta siendo usada"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.LetraInicial Then
                e.ErrorText = "La clave debe Iniciar con letra"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.Tamaño Then
                e.ErrorText = "Tamaño minimo 6 caracteres"
                ErroresCiclo = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("TextEditcveProcesoE_InvalidValue: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only while a new or modify operation is open. Checks apply in order, and the first
    ''' failure cancels and records its code. For example, "AB12" passes the key check and starts
    ''' with a letter, but its length 4 lies in 1..5, so a new entry gets Tamaño. A key like
    ''' "1ABCDEF" stops at LetraInicial.
    ''' </summary>
    Private Sub TextEditcveProcesoE_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TextEditcveProcesoE.Validating
        If NuevoProcesoE Or ModificarProcesoE Then
            Try
                ' ValidateProcessKey returning False, scoped to the cycle and current station,
                ' means the key is already taken; this only blocks new entries.
                If Not ProcesosEstacionBAL.ValidateProcessKey(TextEditClaveCiclo.EditValue, ClaveEstacionE, TextEditcveProcesoE.EditValue) And NuevoProcesoE Then
                    e.Cancel = True
                    ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveActiva
                ElseIf Char.IsDigit(CChar(Mid(TextEditcveProcesoE.EditValue, 1, 1))) Or Mid(TextEditcveProcesoE.EditValue, 1, 1) = "_" And NuevoProcesoE Then
                    e.Cancel = True
                    ErroresCiclo = CLS_EnumInfo.TiposErrores.LetraInicial
                ElseIf ((TextEditcveProcesoE.EditValue IsNot Nothing) AndAlso (TextEditcveProcesoE.EditValue.ToString.Length > 0 And TextEditcveProcesoE.EditValue.ToString.Length < 6)) And NuevoProcesoE Then
                    e.Cancel = True
                    ErroresCiclo = CLS_EnumInfo.TiposErrores.Tamaño
                Else
                    e.Cancel = False
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("TextEditcveProcesoE_Validating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
            End Try
        End If
    End Sub

#End Region

End Class
