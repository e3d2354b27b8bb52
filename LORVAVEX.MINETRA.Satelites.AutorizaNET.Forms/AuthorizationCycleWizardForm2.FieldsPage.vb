' Collects and validates the general data of an authorization cycle, then manages the list of book
' fields (columns) shown for that cycle. Forward validation on the general page checks the
' required inputs in order and loads the chosen book's fields into the screen lookup. Committing
' that page shows ListFieldsBookInfo, sorted by Id, in the fields grid. On the fields page, add
' and modify share one edit panel; the NuevoCampo and ModificarCampo flags tell the confirm
' handler which branch to run, and navigation on wizard page index 2 stays locked until confirm
' succeeds or cancel is pressed. Confirm and delete write through FieldBookBAL immediately and
' mirror each change in ListFieldsBookInfo.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.WinForms.Common
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraWizard
Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects

Partial Public Class AuthorizationCycleWizardForm2
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region "DECLARACIONES"

#End Region

#Region "EVENTOS WIZARD"

    ''' <summary>
    ''' Only forward moves are checked, so going back never blocks. Checks run in a fixed order and
    ''' stop at the first failure, focusing that control: key, name, book, supervisor, then the
    ''' filter, but only while filtering is switched on. When every check passes, the book id held
    ''' in ButtonEditBook.Tag is used to fetch the book's field list.
    ''' </summary>
    Private Sub WizardPageDatosGenerales_PageValidating(sender As Object, e As WizardPageValidatingEventArgs) Handles WizardPageDatosGenerales.PageValidating
        Try
            If e.Direction = Direction.Forward Then
                If String.IsNullOrEmpty(TextEditClaveCiclo.EditValue) Then
                    TextEditClaveCiclo.Focus()
                    TextEditClaveCiclo.Select(0, 0)
                    e.ErrorText = "El campo clave es obligatorio."
                    e.Valid = False
                ElseIf String.IsNullOrEmpty(TextEditNombreCiclo.Text) Then
                    TextEditNombreCiclo.Focus()
                    TextEditNombreCiclo.Select(0, 0)
                    e.ErrorText = "El campo nombre es obligatorio."
                    e.Valid = False
                ElseIf String.IsNullOrEmpty(ButtonEditBook.Text) Then
                    ButtonEditBook.Focus()
                    e.ErrorText = "El campo codigo es obligatorio."
                    e.Valid = False
                ElseIf String.IsNullOrEmpty(ButtonEditSupervisor.Text) Then
                    ButtonEditSupervisor.Focus()
                    e.ErrorText = "El supervisor es obligatorio."
                    e.Valid = False
                ElseIf CheckEditFiltrarBook.Checked And String.IsNullOrEmpty(ButtonEditFiltro.Text) Then
                    ButtonEditFiltro.Focus()
                    e.ErrorText = "El campo filtro se encuentra vacio."
                    e.Valid = False
                Else
                    ' Fields is shared with the rest of the form. If the call returns Nothing or
                    ' an empty list, the lookup keeps whatever data source it had before.
                    Fields = FuncionesBAL.GetListFields(ButtonEditBook.Tag)

                    If Fields IsNot Nothing AndAlso Fields.Count > 0 Then
                        LookUpEditPantalla.Properties.DataSource = Fields
                        LookUpEditPantalla.Properties.DisplayMember = "Description"
                        ' Showing Description while storing FieldName means the lookup's EditValue
                        ' is the database column name. LookUpEditPantalla_EditValueChanged copies
                        ' that name into TextEditNombreBD.
                        LookUpEditPantalla.Properties.ValueMember = "FieldName"
                    End If
                End If
            End If
        Catch ex As Exception
            ' Marking the page invalid on any exception keeps the wizard on this page instead of
            ' advancing with partial data.
            e.Valid = False
            MessageBox.Show($"WizardPageDatosGenerales_PageValidating: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' EndBindingCiclo is called before the list is shown. An exception anywhere here is only
    ''' reported; the list is not rebound.
    ''' </summary>
    Private Sub WizardPageDatosGenerales_PageCommit(sender As Object, e As EventArgs) Handles WizardPageDatosGenerales.PageCommit
        Try
            EndBindingCiclo()

            ' Sorts in place by ascending Id, for example Ids 7, 3, 5 become 3, 5, 7. The grid is
            ' bound to this same list object, so later Add and RemoveAll calls appear after
            ' RefreshDataSource without rebinding.
            ListFieldsBookInfo.Sort(Function(x, y) x.Id.CompareTo(y.Id))
            GridControlCampos.DataSource = ListFieldsBookInfo
        Catch ex As Exception
            MessageBox.Show($"WizardPageDatosGenerales_PageCommit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

#Region "BUSCDOR FILTRO"

    Private Sub ButtonEditFiltro_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEditFiltro.ButtonPressed
        Try
            ' Lookups are skipped in view mode. GetHelp receives 1 here and 2 from the supervisor
            ' button.
            If AccionPrincipal <> CLS_EnumInfo.AccionesCiclo.Visualizacion Then
                GetHelp(sender, 1)
            End If
        Catch ex As Exception
            MessageBox.Show($"ButtonEditFiltro_ButtonPressed: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonNuevoFiltro_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevoFiltro.Click
        Try
            ' The filter form is configured without its selection panel and with variable filters
            ' allowed. Nothing from it is read back by this handler.
            Dim frm As New LORVAVEX.MINETRA.WinForms.eBook.Forms.FilterSelectionForm With {
                .ShowSelectionPanel = False,
                .AllowVariableFilters = True
                }

            ' Inside an MDI parent the form opens modeless as a child and is not disposed here.
            ' Otherwise it runs modal and is disposed once it closes.
            If Me.ParentForm IsNot Nothing Then
                frm.MdiParent = Me.ParentForm
                frm.Show()
            Else
                frm.ShowDialog()
                frm.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonNuevoFiltro_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the filter editor enabled exactly while the checkbox is checked, matching the rule in
    ''' the general-page validation.
    ''' </summary>
    Private Sub CheckEditFiltrarBook_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditFiltrarBook.CheckedChanged
        If CheckEditFiltrarBook.Checked Then
            ButtonEditFiltro.Enabled = True
        Else
            ButtonEditFiltro.Enabled = False
        End If
    End Sub

#End Region

#Region "BUSCADOR SUPERVISOR"

    Private Sub ButtonEditSupervisor_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEditSupervisor.ButtonPressed
        Try
            If AccionPrincipal <> CLS_EnumInfo.AccionesCiclo.Visualizacion Then
                GetHelp(sender, 2)
            End If
        Catch ex As Exception
            MessageBox.Show($"ButtonEditBook_ButtonPressed: {ex.Message}", "Información", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

#Region "CAMPOS"

    Private Sub LookUpEditPantalla_EditValueChanged(sender As Object, e As EventArgs) Handles LookUpEditPantalla.EditValueChanged
        Try
            ' sender is late-bound, so this reads whichever control raised the event.
            ' TextEditNombreBD is the value later used as NombreBD and passed to the uniqueness
            ' check.
            TextEditNombreBD.EditValue = sender.EditValue
        Catch ex As Exception
            MessageBox.Show($"LookUpEditPantalla_EditValueChanged: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Enters add mode. Adding is allowed while the list holds 0 to 4 entries; with 5 or more, or
    ''' with no list at all, only the message is shown.
    ''' </summary>
    Private Sub SimpleButtonNuevoCampo_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevoCampo.Click
        Try
            If ListFieldsBookInfo IsNot Nothing AndAlso ListFieldsBookInfo.Count < 5 Then
                ' Locks Next and Back on page index 2 so the wizard cannot leave while an edit is
                ' pending. Confirm or cancel restores both.
                WizardControl1.Pages(2).AllowNext = False
                WizardControl1.Pages(2).AllowBack = False
                LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                SimpleButtonNuevoCampo.Enabled = False
                SimpleButtonELiminarCampo.Enabled = False
                SimpleButtonModificarCampo.Enabled = False
                SimpleButtonConfirmarCampo.Visible = True
                SimpleButtonCancelarCampos.Visible = True
                LookUpEditPantalla.ReadOnly = False
                CheckEditTitulo.Checked = False

                ' Read by SimpleButtonConfirmarCampo_Click to choose the insert branch.
                NuevoCampo = True
            Else
                MessageBox.Show("Solo se puede agregar 5 columnas de referencia", "Nuevo", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonNuevoCampo_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonELiminarCampo_Click(sender As Object, e As EventArgs) Handles SimpleButtonELiminarCampo.Click
        Try
            ' Nothing is deleted without a selection and explicit Yes confirmation.
            If TempGridCheckMarkCampos.SelectedCount = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            Else
                If TempGridCheckMarkCampos.SelectedCount > 0 Then
                    If MessageBox.Show("Desea eliminar las columnas seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ' Recreated on each delete, so it holds only this batch.
                        ListFieldsBookEliminadosInfo = New List(Of CLS_iCIcloFieldsBookDD_Info)

                        For index = 0 To TempGridCheckMarkCampos.SelectedCount - 1
                            Dim Row As CLS_iCIcloFieldsBookDD_Info = CType(TempGridCheckMarkCampos.GetSelectedRow(index), CLS_iCIcloFieldsBookDD_Info)
                            If Row IsNot Nothing Then
                                ' Each selected row is deleted from storage by Id right away,
                                ' before the in-memory list is touched.
                                FieldBookBAL.Delete(Row.Id)
                                ' FindAll(...).FirstOrDefault adds the first list entry with that
                                ' Id.
                                ListFieldsBookEliminadosInfo.Add(ListFieldsBookInfo.FindAll(Function(x) x.Id = Row.Id).FirstOrDefault)
                            End If
                        Next

                        ' Removal from ListFieldsBookInfo waits until every selected row has been
                        ' read, so the list behind the grid does not change during the selection
                        ' loop.
                        For Each Row In ListFieldsBookEliminadosInfo
                            ListFieldsBookInfo.RemoveAll(Function(i) i.Id = Row.Id)
                        Next

                        GridControlCampos.RefreshDataSource()
                        TempGridCheckMarkCampos.ClearSelection()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonELiminarCampo_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the pending add or modify. A refusal (title advice or duplicate column) exits early
    ''' and leaves the edit panel open with navigation still locked.
    ''' </summary>
    Private Sub SimpleButtonConfirmarCampo_Click(sender As Object, e As EventArgs) Handles SimpleButtonConfirmarCampo.Click
        Try
            Dim res = 0
            ' Without a selected column, the message at the else branch is shown and the panel
            ' stays open.
            If LookUpEditPantalla.EditValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(LookUpEditPantalla.EditValue) Then
                ' ValidateContentUniqueField gets the column name and the book id. A False result
                ' with the title box checked is refused. A True result with the box unchecked only
                ' offers to set the title; either answer continues to the save. Each branch makes
                ' its own call.
                If Not FieldBookBAL.ValidateContentUniqueField(TextEditNombreBD.EditValue, ButtonEditBook.Tag) And CheckEditTitulo.Checked = True Then
                    MessageBox.Show($"No se recomienda poner el campo {LookUpEditPantalla.Text} como titulo, {vbNewLine} ya se el campo se compone de diferentes datos.", "Confirmar", MessageBoxButtons.OK)
                    Exit Sub
                ElseIf FieldBookBAL.ValidateContentUniqueField(TextEditNombreBD.EditValue, ButtonEditBook.Tag) And CheckEditTitulo.Checked = False Then
                    If MessageBox.Show("Se detecto que el campo contiene el mismo dato,¿Desea colocar como titulo?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        CheckEditTitulo.Checked = True
                    End If
                End If

                ' Duplicates are detected by NombreBD against the in-memory list, not by Id.
                If NuevoCampo Then
                    Dim ListCurrent = ListFieldsBookInfo.FindAll(Function(x) x.NombreBD = TextEditNombreBD.EditValue)

                    If ListCurrent IsNot Nothing AndAlso ListCurrent.Count > 0 Then
                        MessageBox.Show("La columna ya existe en la lista.", "Confirmar", MessageBoxButtons.OK)
                        Exit Sub
                    Else
                        Dim item As New CLS_iCIcloFieldsBookDD_Info With {
                                .ClaveCiclo = TextEditClaveCiclo.EditValue,
                                .NombreBD = TextEditNombreBD.EditValue,
                                .Descripcion = LookUpEditPantalla.Text,
                                .Titulo = CheckEditTitulo.Checked
                            }

                        ' The value returned by Save becomes the item's Id; for example, a return
                        ' of 42 makes item.Id 42 before the item joins the list.
                        res = FieldBookBAL.Save(item)
                        item.Id = res

                        ListFieldsBookInfo.Add(item)
                        NuevoCampo = False
                    End If
                End If

                ' In modify mode the lookup was read-only, so TextEditNombreBD still holds the
                ' selected row's NombreBD and the first entry with that name is updated. Only
                ' Titulo changes; Id is overwritten with Save's return value.
                If ModificarCampo Then
                    Dim ItemCurrent = ListFieldsBookInfo.FindAll(Function(x) x.NombreBD = TextEditNombreBD.EditValue).FirstOrDefault

                    ItemCurrent.Titulo = CheckEditTitulo.Checked
                    res = FieldBookBAL.Save(ItemCurrent)
                    ItemCurrent.Id = res

                    ModificarCampo = False
                End If

                ' The grid is bound to ListFieldsBookInfo, so a refresh is enough to show the
                ' added or changed entry.
                GridControlCampos.RefreshDataSource()

                ' The restored state matches SimpleButtonCancelarCampos_Click, except that each
                ' mode flag was cleared in its own branch above.
                LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                SimpleButtonNuevoCampo.Enabled = True
                SimpleButtonELiminarCampo.Enabled = True
                SimpleButtonConfirmarCampo.Visible = False
                SimpleButtonCancelarCampos.Visible = False
                SimpleButtonModificarCampo.Enabled = True

                WizardControl1.Pages(2).AllowNext = True
                WizardControl1.Pages(2).AllowBack = True

                ' Clearing both editors means the next add starts empty.
                TextEditNombreBD.EditValue = ""
                LookUpEditPantalla.EditValue = Nothing

                TempGridCheckMarkCampos.ClearSelection()
            Else
                MessageBox.Show("No se ha seleccionado una comlumna.", "Confirmar", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonConfirmarCampo_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Discards the pending edit. Add and modify only write in the confirm handler, so nothing is
    ''' saved or removed here. Both mode flags are reset so the next confirm runs neither branch by
    ''' mistake.
    ''' </summary>
    Private Sub SimpleButtonCancelarCampos_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelarCampos.Click
        Try
            TempGridCheckMarkCampos.ClearSelection()

            LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            SimpleButtonNuevoCampo.Enabled = True
            SimpleButtonELiminarCampo.Enabled = True
            SimpleButtonModificarCampo.Enabled = True
            SimpleButtonConfirmarCampo.Visible = False
            SimpleButtonCancelarCampos.Visible = False

            WizardControl1.Pages(2).AllowNext = True
            WizardControl1.Pages(2).AllowBack = True

            TextEditNombreBD.EditValue = ""
            LookUpEditPantalla.EditValue = Nothing

            NuevoCampo = False
            ModificarCampo = False
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonCancelarCampos_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks moving forward from the fields page while ListFieldsBookInfo is empty. Back moves are
    ''' not checked.
    ''' </summary>
    Private Sub WizardPageCampos_PageValidating(sender As Object, e As WizardPageValidatingEventArgs) Handles WizardPageCampos.PageValidating
        Try
            If e.Direction = Direction.Forward Then
                If ListFieldsBookInfo.Count = 0 Then
                    e.ErrorText = "No se ha capturado campos a visualizar"
                    e.Valid = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"WizardPageCampos_PageValidating: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Modify needs exactly one selected row; zero or several rows only show a message.
    ''' </summary>
    Private Sub SimpleButtonModificarCampo_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificarCampo.Click
        Try
            If TempGridCheckMarkCampos.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede modificar un registro ala vez", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            ElseIf TempGridCheckMarkCampos.SelectedCount = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            Else
                WizardControl1.Pages(2).AllowNext = False
                WizardControl1.Pages(2).AllowBack = False

                LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                SimpleButtonNuevoCampo.Enabled = False
                SimpleButtonELiminarCampo.Enabled = False
                SimpleButtonConfirmarCampo.Visible = True
                SimpleButtonCancelarCampos.Visible = True
                ' Read-only keeps the column itself fixed, so only the title flag can change. The
                ' white BackColor is set alongside it.
                LookUpEditPantalla.ReadOnly = True
                LookUpEditPantalla.BackColor = Color.White

                ' Both editors are loaded directly from the row, so TextEditNombreBD holds the
                ' row's NombreBD even if the lookup's EditValueChanged does not fire.
                Dim Row = TempGridCheckMarkCampos.GetSelectedRow(0)

                LookUpEditPantalla.EditValue = DirectCast(Row, CLS_iCIcloFieldsBookDD_Info).NombreBD
                TextEditNombreBD.EditValue = DirectCast(Row, CLS_iCIcloFieldsBookDD_Info).NombreBD
                CheckEditTitulo.Checked = DirectCast(Row, CLS_iCIcloFieldsBookDD_Info).Titulo
                ' The modify button stays disabled until confirm or cancel re-enables it.
                SimpleButtonModificarCampo.Enabled = False
                ' Read by SimpleButtonConfirmarCampo_Click to choose the update branch.
                ModificarCampo = True
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonModificarCampo_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

End Class
