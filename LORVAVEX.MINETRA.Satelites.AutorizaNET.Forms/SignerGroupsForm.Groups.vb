' Handles the station page of a wizard and the signer groups that belong to that station. Groups
' are kept in the in-memory list ListGruposFirmantes, and each change is written through
' GrupoFirmanteBAL, with dependent users and processes going through their own BAL objects. The
' NuevoGrupo, ModificarGrupo and CancelarGrupo flags set which mode the group editor is in. New or
' Modify locks navigation on the wizard page at index 2, and only Confirm (after it passes
' validation) or Cancel unlocks it. Deleting groups also removes their dependent users and
' processes, then renumbers the remaining delivery orders of the station.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.eBook.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraWizard

Partial Public Class SignerGroupsForm
    Inherits eBookGeneralRibbonForm

#Region "Events"

    ''' <summary>
    ''' Only runs checks when moving forward, so going back never fails. A missing required field
    ''' stops at once. An order conflict or a missing book marks the page invalid but lets later
    ''' checks run, so the ErrorText shown is the one from the last failing check.
    ''' </summary>
    Private Sub WizardPageEstacion_PageValidating(sender As Object, e As WizardPageValidatingEventArgs) Handles WizardPageEstacion.PageValidating
        Try
            If e.Direction = Direction.Forward Then
                ' For key and name, focus goes to the empty editor with the caret at the start, so
                ' the user can type straight away.
                If String.IsNullOrEmpty(CodeTextEdit.EditValue) Then
                    CodeTextEdit.Focus()
                    CodeTextEdit.Select(0, 0)
                    e.ErrorText = "El campo clave es obligatorio."
                    e.Valid = False
                    Exit Sub
                End If

                If String.IsNullOrEmpty(NameTextEdit.Text) Then
                    NameTextEdit.Focus()
                    NameTextEdit.Select(0, 0)
                    e.ErrorText = "El campo nombre es obligatorio."
                    e.Valid = False
                    Exit Sub
                End If


                '<<<<<<<<<<<<Verificar si el numero de orden eses unico en la Estacion cuando exista una nueva estacin o cuando se esta modificando >>>>>>>>>>>>
                If NuevaEstacion Then
                    ' For a new station, any station of the same cycle with the same order number
                    ' is a conflict, except the one keyed "EST-FIN". Example: existing orders 1, 2
                    ' and EST-FIN; entering 2 fails, entering 3 passes.
                    Dim ListaEstacionesProcesoEditar As List(Of CLS_iCicloConfigEstacionesInfo) = New List(Of CLS_iCicloConfigEstacionesInfo)

                    Dim ListaEstacionesOrdenEstacionRepetido As List(Of CLS_iCicloConfigEstacionesInfo) = ListaEstacionesOrigenIno.FindAll(Function(x) x.ClaveCicloEstacion = ClaveCiclo And
                                                                                                               x.OrdenEstacion = CType(SpinEditOrdenEstacion.Text, Double) And
                                                                                                               x.Clave <> "EST-FIN")

                    If ListaEstacionesOrdenEstacionRepetido.Count > 0 Then
                        e.ErrorText = "El Numero de orden se encuentra asignado a otra Estacion."
                        e.Valid = False
                    End If
                ElseIf EditarEstacion Then

                    ' When editing, stations whose order equals the edited station's original
                    ' order are filtered out first, so keeping its own number is not a conflict.
                    ' Example: editing order 2 among 1, 2, 3; keeping 2 passes, changing to 3
                    ' fails. Unlike the new-station branch, EST-FIN is not excluded here.
                    Dim ListaEstacionesProcesoEditar As List(Of CLS_iCicloConfigEstacionesInfo) = New List(Of CLS_iCicloConfigEstacionesInfo)
                    Dim ListaEstacionesOrdenEstacionRepetido As List(Of CLS_iCicloConfigEstacionesInfo) = New List(Of CLS_iCicloConfigEstacionesInfo)

                    ListaEstacionesOrdenEstacionRepetido = ListaEstacionesOrigenIno.FindAll(Function(x) x.ClaveCicloEstacion = ClaveCiclo And
                                                                                                           x.OrdenEstacion <> NuevaEstacionInfo.OrdenEstacion).FindAll(Function(x) x.ClaveCicloEstacion = ClaveCiclo And
                                                                                                           x.OrdenEstacion = CType(SpinEditOrdenEstacion.Text, Double))

                    If ListaEstacionesOrdenEstacionRepetido.Count > 0 Then
                        e.ErrorText = "El Numero de orden se encuentra asignado a otra Estacion."
                        e.Valid = False
                    End If

                End If


                If String.IsNullOrEmpty(CodeTextEdit.Text) Then
                    CodeTextEdit.Focus()
                    CodeTextEdit.Select(0, 0)
                    e.ErrorText = "El campo codigo es obligatorio."
                    e.Valid = False
                    Exit Sub
                End If

                ' A book counts as chosen only when BookIdButtonEdit.Tag holds a value greater
                ' than zero.
                If Not BookIdButtonEdit.Tag > 0 Then
                    e.ErrorText = "Debe especificar el book al cual se le asignara el id del book."
                    e.Valid = False
                End If

            End If
        Catch ex As Exception
            ' Exceptions are shown and swallowed; e.Valid keeps whatever value it had when the
            ' exception was raised.
            MessageBox.Show($"WizardPageEstacion_PageValidating: {ex.Message}", "Error",
                MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the book filter selector without its selection panel. With a ParentForm it opens as a
    ''' non-modal MDI child; otherwise it opens as a modal dialog.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs)
        Try
            Dim bookById As New FilterSelectionForm
            bookById.ShowSelectionPanel = False
            bookById.AllowVariableFilters = True
            If ParentForm IsNot Nothing Then
                bookById.MdiParent = ParentForm
                bookById.Show()
            Else
                bookById.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButton1_Click: {ex.Message}", "Error",
                MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' TextEditMinFirmas can be edited only while CheckEditOrden is unchecked.
    ''' </summary>
    Private Sub CheckEditOrden_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditOrden.CheckedChanged
        If CheckEditOrden.Checked Then
            TextEditMinFirmas.Enabled = False
        Else
            TextEditMinFirmas.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The station layout item is enabled only while CheckEditCambiar is checked.
    ''' </summary>
    Private Sub CheckEditCambiar_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditCambiar.CheckedChanged
        If CheckEditCambiar.Checked Then
            LayoutControlItemEstacion.Enabled = True
        Else
            LayoutControlItemEstacion.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' In the Ver action mode the button does nothing; in every other mode it calls GetHelp with 3.
    ''' </summary>
    Private Sub ButtonEditEstaciones_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEditEstaciones.ButtonPressed
        Try
            If Not AccionCiclo = CLS_EnumInfo.AccionesCiclo.Ver Then
                GetHelp(sender, 3)
            End If
        Catch ex As Exception
            MessageBox.Show($"ButtonEditEstaciones_ButtonPressed: {ex.Message}", "Error",
                MessageBoxButtons.OK)
        End Try
    End Sub

#Region "GruposFirmantes"

    ''' <summary>
    ''' Enters new-group mode and proposes a delivery order one above the highest existing order for
    ''' this cycle and station. Example: orders 1, 2, 4 propose 5. With no groups, the editor keeps
    ''' its current value.
    ''' </summary>
    Private Sub SimpleButtonNuevoGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevoGrupo.Click
        Try
            TextEditOrdenEntrega.Enabled = True
            NuevoGrupo = True
            ModificarGrupo = False
            CancelarGrupo = False
            ActivateButtons()
            TextEditClaveGrupo.Enabled = True
            Dim ListaDeGruposPorEstacion As List(Of CLS_iCicloConfigGruposFirmantesInfo)
            If ListGruposFirmantes IsNot Nothing AndAlso ListGruposFirmantes.Count > 0 Then
                ListaDeGruposPorEstacion = ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And
                                                            x.ClaveEstacion = CodeTextEdit.EditValue)
                Dim ultimoGrupo As CLS_iCicloConfigGruposFirmantesInfo = ListaDeGruposPorEstacion.OrderByDescending(Function(x) x.OrdenEntrega).FirstOrDefault
                If ultimoGrupo IsNot Nothing Then
                    TextEditOrdenEntrega.EditValue = ultimoGrupo.OrdenEntrega + 1
                End If
            End If

            TextEditClaveGrupo.Focus()
            TextEditClaveGrupo.Select(0, 0)
            ' Locks Next/Back on the wizard page at index 2 until Confirm or Cancel restores them.
            WizardControl1.Pages(2).AllowNext = False
            WizardControl1.Pages(2).AllowBack = False
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonNuevoGrupo_Click: {ex.Message}", "Error",
                MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonModificarGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificarGrupo.Click
        Try

            ' With more than one row selected, only the warning is shown, because the checks below
            ' act on exactly zero or one selected row.
            If TempGridCheckMarkGruposFirmantes.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede modificar un grupo ala vez.", "Modificar",
                    MessageBoxButtons.OK)
            End If

            If TempGridCheckMarkGruposFirmantes.SelectedCount = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar",
                    MessageBoxButtons.OK)
                Exit Sub
            End If
            If TempGridCheckMarkGruposFirmantes.SelectedCount = 1 Then
                Dim grupoFirmanteRow As CLS_iCicloConfigGruposFirmantesInfo
                grupoFirmanteRow = TempGridCheckMarkGruposFirmantes.GetSelectedRow(0)
                If (grupoFirmanteRow IsNot Nothing) Then
                    ModificarGrupo = True
                    NuevoGrupo = False
                    ' The key editor is disabled because Confirm finds the group to update by
                    ' cycle, station and group key. A changed key would match no group.
                    IdGrupo = grupoFirmanteRow.Id
                    TextEditClaveGrupo.Enabled = False
                    LoadSignerGroup(grupoFirmanteRow)
                    WizardControl1.Pages(2).AllowNext = False
                    WizardControl1.Pages(2).AllowBack = False
                End If
                ' Runs even when the selected row came back as Nothing, so the buttons switch
                ' while no group is loaded.
                ActivateButtons()
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonModificarGrupo_Click: {ex.Message}", "Error",
                MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonEliminarGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminarGrupo.Click
        Try
            If TempGridCheckMarkGruposFirmantes.SelectedCount = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar",
                    MessageBoxButtons.OK)
                Exit Sub
            End If
            If TempGridCheckMarkGruposFirmantes.SelectedCount > 0 Then
                If MessageBox.Show("¿Desea eliminar los grupos seleccionados?", "Eliminar",
                   MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    ' The collected groups serve two purposes: pruning ListGruposFirmantes after
                    ' the loop, and finding the lowest delivery order that was deleted.
                    ListGruposFirmantesEliminar = New List(Of CLS_iCicloConfigGruposFirmantesInfo)

                    ' Each selected group is deleted by Id in storage. Its signer users and group
                    ' processes with the same cycle, station and group key are then deleted in
                    ' storage and removed from their in-memory lists.
                    For i As Integer = 0 To TempGridCheckMarkGruposFirmantes.SelectedCount - 1
                        Dim grupoAEliminar As CLS_iCicloConfigGruposFirmantesInfo = TempGridCheckMarkGruposFirmantes.GetSelectedRow(i)
                        ListGruposFirmantesEliminar.AddRange(ListGruposFirmantes.FindAll(Function(x) x.Id = grupoAEliminar.Id))
                        GrupoFirmanteBAL.Delete(grupoAEliminar.Id)

                        For Each UsuarioAEliminar As CLS_iCicloConfigUsuariosFirmantesInfo In ListUsuariosFirmantes.FindAll(Function(x) x.ClaveCiclo = grupoAEliminar.ClaveCiclo And x.ClaveEstacion = grupoAEliminar.ClaveEstacion And x.ClaveGrupo = grupoAEliminar.ClaveGrupo)
                            UsuariosFirmantesBAL.Delete(UsuarioAEliminar.Id)
                        Next

                        ListUsuariosFirmantes.RemoveAll(Function(x) x.ClaveCiclo = grupoAEliminar.ClaveCiclo And x.ClaveEstacion = grupoAEliminar.ClaveEstacion And x.ClaveGrupo = grupoAEliminar.ClaveGrupo)

                        For Each GrupoProcesoAEliminar As CLS_iCicloGrupoProcesoInfo In ListGruposProcesos.FindAll(Function(x) x.ClaveCiclo = grupoAEliminar.ClaveCiclo And x.ClaveEstacion = grupoAEliminar.ClaveEstacion And x.ClaveGrupo = grupoAEliminar.ClaveGrupo)
                            GruposProcesosBAL.Delete(GrupoProcesoAEliminar.Id)
                        Next

                        ListGruposProcesos.RemoveAll(Function(x) x.ClaveCiclo = grupoAEliminar.ClaveCiclo And x.ClaveEstacion = grupoAEliminar.ClaveEstacion And x.ClaveGrupo = grupoAEliminar.ClaveGrupo)

                    Next

                    For Each elemento In ListGruposFirmantesEliminar
                        ListGruposFirmantes.RemoveAll(Function(x) x.Id = elemento.Id)
                    Next

                    ' Renumbering starts at the lowest delivery order among the deleted groups of
                    ' this station. Remaining groups from that order on get consecutive numbers in
                    ' delivery order. Example: orders 1,2,3 with 1 deleted gives contador 1, so
                    ' the old 2 and 3 become 1 and 2.
                    Dim contador As Integer = ListGruposFirmantesEliminar.FindAll(Function(x) x.ClaveEstacion = CodeTextEdit.EditValue And
                                                                                                    x.ClaveCiclo = ClaveCiclo).OrderBy(Function(x) x.OrdenEntrega).FirstOrDefault.OrdenEntrega

                    ' se reordena la paginacion de grupos por estacion 
                    For Each ItemGrupoFirmante In ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue And x.OrdenEntrega >= contador).OrderBy(Function(x) x.OrdenEntrega).ToList()
                        ' Each renumbered group is saved immediately, so storage matches memory.
                        ' Example: orders 1, 2, 3, 4 with 2 and 3 deleted gives contador 2; the
                        ' old 4 becomes 2, and group 1 is untouched because the filter starts at
                        ' contador.
                        ItemGrupoFirmante.OrdenEntrega = contador
                        contador = contador + 1
                        GrupoFirmanteBAL.Save(ItemGrupoFirmante)
                    Next

                    ' The grid is rebound to a freshly filtered list, and selections are cleared
                    ' so no checked row points at a removed group.
                    TempGridCheckMarkGruposFirmantes.ClearSelection()
                    GruposFirmantesGridControl.DataSource = ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue)
                    GruposFirmantesGridControl.RefreshDataSource()
                    GruposFirmantesGridView.ExpandAllGroups()
                    GruposFirmantesGridView.ClearSelection()
                End If
                ' Leaves the method whether the user answered Yes or No.
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show($"SimpleButtonEliminarGrupo_Click: {ex.Message}", "Error",
                MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonConfirmarGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonConfirmarGrupo.Click
        Try
            Dim idGrupo As Integer = 0
            ' If validation fails, the current mode and the navigation lock both stay as they are,
            ' so the user can correct the editor and confirm again.
            If ValidateSigningGroup() Then


                If NuevoGrupo Then
                    ' In new mode the group built by EndBindingGrupoFirmante is only added to the
                    ' in-memory list here; only modify mode saves through GrupoFirmanteBAL.
                    ListGruposFirmantes.Add(EndBindingGrupoFirmante())
                    NuevoGrupo = False
                End If

                If ModificarGrupo Then
                    ' Updates the group with the same cycle, station and group key, saves it, and
                    ' stores the Id returned by Save on the item.
                    For Each itemGuardar In ListGruposFirmantes
                        If itemGuardar.ClaveCiclo = ClaveCiclo And itemGuardar.ClaveEstacion = CodeTextEdit.EditValue And itemGuardar.ClaveGrupo = TextEditClaveGrupo.EditValue Then
                            itemGuardar.Nombre = TextEditNombreGrupo.EditValue
                            itemGuardar.Descripcion = MemoEditDescripcionGrupo.EditValue
                            itemGuardar.ClaveEstacion = CodeTextEdit.EditValue
                            itemGuardar.OrdenEntrega = TextEditOrdenEntrega.EditValue
                            idGrupo = GrupoFirmanteBAL.Save(itemGuardar)
                            itemGuardar.Id = idGrupo
                        End If

                    Next

                    ModificarGrupo = False
                End If

                ' The grid is rebound sorted by delivery order. The editor is then cleared and
                ' navigation on page index 2 is unlocked.
                GruposFirmantesGridControl.DataSource = ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue).OrderBy(Function(x) x.OrdenEntrega).ToList()
                GruposFirmantesGridControl.RefreshDataSource()
                GruposFirmantesGridView.ExpandAllGroups()
                DisableButtons()
                CleanGroup()
                WizardControl1.Pages(2).AllowNext = True
                WizardControl1.Pages(2).AllowBack = True
                TempGridCheckMarkGruposFirmantes.ClearSelection()
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonConfirmarGrupo_Click: {ex.Message}", "Error",
                MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Throws away the editor contents without touching any list, unlocks navigation, and leaves
    ''' only CancelarGrupo set among the mode flags.
    ''' </summary>
    Private Sub SimpleButtonCancelarGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelarGrupo.Click
        Try


            CleanGroup()
            DisableButtons()
            WizardControl1.Pages(2).AllowNext = True
            WizardControl1.Pages(2).AllowBack = True
            CancelarGrupo = True
            ModificarGrupo = False
            NuevoGrupo = False
            TempGridCheckMarkGruposFirmantes.ClearSelection()
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonCancelarGrupo_Click: {ex.Message}", "Error",
                MessageBoxButtons.OK)
        End Try

    End Sub

#End Region

#End Region


End Class
