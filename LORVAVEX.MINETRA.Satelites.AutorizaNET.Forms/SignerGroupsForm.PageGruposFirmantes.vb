' Code-behind for two wizard pages of the signer-groups form: one assigns users to signer groups,
' the other attaches processes to those groups. Each handler filters shared in-memory lists by the
' current cycle (ClaveCiclo), station (CodeTextEdit.EditValue) and group key, persists changes
' through the BAL objects, and rebinds the grids from those lists. The user page must finish,
' through validation and commit, before the process page can be used. Committing it fills the
' process tree and clears the selected process group, so a process can only be added after a group
' is picked again.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.Utilidades
Imports LORVAVEX.MINETRA.CoreFoundation.Utilidades.UtilidadesEnum
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Mantenimientos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects


Partial Public Class SignerGroupsForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm


#Region "Grupos Firmantes"
#Region "Usuarios Firmantes"
    Private Sub SimpleButtonEliminarUsuario_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminarUsuario.Click
        Try
            ' An empty selection stops here, before any confirmation is asked.
            If TempGridCheckMarkUsuariosFirmantes.SelectedCount = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If
            If TempGridCheckMarkUsuariosFirmantes IsNot Nothing And TempGridCheckMarkUsuariosFirmantes.SelectedCount > 0 Then
                If MessageBox.Show("¿Desea eliminar el usuario seleccionado?", "Eliminar", MessageBoxButtons.OKCancel) = DialogResult.OK Then

                    Dim UsuariosFirmantes As CLS_iCicloConfigUsuariosFirmantesInfo = Nothing

                    ' The group comes from the focused tree node, not from the selected rows, so
                    ' only users of that group are renumbered and shown afterwards.
                    ClaveGrupoTMP = TreeListGruposFirmantes.FocusedNode.GetDisplayText("ClaveGrupo")

                    ' The list is reused between clicks, so it is emptied first to hold only this
                    ' deletion's rows.
                    ListUsuariosFirmantesEliminar.Clear()
                    For index As Integer = 0 To TempGridCheckMarkUsuariosFirmantes.SelectedCount - 1
                        UsuariosFirmantes = TempGridCheckMarkUsuariosFirmantes.GetSelectedRow(index)
                        ' Each selected row is copied from the in-memory list before its database
                        ' row is deleted, so the later steps still know its group and delivery
                        ' order.
                        ListUsuariosFirmantesEliminar.AddRange(ListUsuariosFirmantes.FindAll(Function(x) x.Id = UsuariosFirmantes.Id))
                        UsuariosFirmantesBAL.Delete(UsuariosFirmantes.Id)
                    Next

                    ' Removal from the in-memory list is limited to rows of the current cycle,
                    ' station and group.
                    For Each Usuarios As CLS_iCicloConfigUsuariosFirmantesInfo In ListUsuariosFirmantesEliminar.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveGrupo = ClaveGrupoTMP)
                        ListUsuariosFirmantes.RemoveAll(Function(x) x.Id = Usuarios.Id)
                    Next

                    ' The lowest delivery order among the deleted users is where renumbering
                    ' starts, e.g. deleting order 2 from orders 1 to 4 gives 2.
                    Dim UsuarioOrdenOld As Integer = ListUsuariosFirmantesEliminar.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveGrupo = ClaveGrupoTMP).OrderBy(Function(x) x.OrdenEntregaInterno).FirstOrDefault.OrdenEntregaInterno

                    ' Remaining users at or above that order are renumbered consecutively in their
                    ' old order and saved; with orders 1, 3 and 4 left and a start of 2, orders 3
                    ' and 4 become 2 and 3, closing the gap.
                    For Each UsuarioFirmante As CLS_iCicloConfigUsuariosFirmantesInfo In ListUsuariosFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo AndAlso x.ClaveEstacion = CodeTextEdit.EditValue AndAlso x.ClaveGrupo = ClaveGrupoTMP AndAlso x.OrdenEntregaInterno >= UsuarioOrdenOld).OrderBy(Function(x) x.OrdenEntregaInterno)
                        UsuarioFirmante.OrdenEntregaInterno = UsuarioOrdenOld
                        UsuarioOrdenOld += 1

                        UsuariosFirmantesBAL.Save(UsuarioFirmante)
                    Next

                    TempGridCheckMarkUsuariosFirmantes.ClearSelection()

                    ' The grid is rebound to the group's users sorted by their new order.
                    Dim ListaUsuarios = ListUsuariosFirmantes.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoTMP And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo)
                    ListaUsuarios = ListaUsuarios.OrderBy(Function(x) x.OrdenEntregaInterno).ToList()

                    GridControlUsuariosFirmantes.DataSource = ListaUsuarios
                    GridViewUsuariosFirmantes.ExpandAllGroups()

                    ClaveGrupoTMP = TreeListGruposFirmantes.FocusedNode.GetDisplayText("ClaveGrupo")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonEliminarUsuario_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region
    Private Sub WizardPageUsuariosFirmantes_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageUsuariosFirmantes.PageValidating
        Try
            ' Validation runs only when moving forward, so going back never blocks on incomplete
            ' data.
            If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
                ' Groups are matched by station alone, while their users are matched by station
                ' and cycle.
                For Each item In ListGruposFirmantes.FindAll(Function(x) x.ClaveEstacion = CodeTextEdit.EditValue)
                    Dim ListUsuariosFirmantesTMP As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                    ListUsuariosFirmantesTMP = ListUsuariosFirmantes.FindAll(Function(x) x.ClaveGrupo = item.ClaveGrupo AndAlso x.ClaveEstacion = CodeTextEdit.EditValue AndAlso x.ClaveCiclo = ClaveCiclo)

                    ' The first group with no users, or with more than one user while ordered
                    ' delivery (CheckEditOrden) is on, sets the error and ends the loop, so only
                    ' one message is shown.
                    If ListUsuariosFirmantesTMP Is Nothing Or ListUsuariosFirmantesTMP.Count = 0 Then
                        e.ErrorText = $"No se han asignado usuarios al grupos firmantes {item.Nombre}."
                        e.Valid = False
                        Exit For
                    ElseIf CheckEditOrden.Checked = True And ListUsuariosFirmantesTMP.Count > 1 Then
                        e.ErrorText = "Solo se permite un usuario cuando es seguir el orden."
                        e.Valid = False
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show($"WizardPageUsuariosFirmantes_PageValidating: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageUsuariosFirmantes_PageCommit(sender As Object, e As EventArgs) Handles WizardPageUsuariosFirmantes.PageCommit
        Try
            If ListGruposFirmantes IsNot Nothing AndAlso ListGruposFirmantes.Count > 0 Then
                ' The process tree lists only the groups of the current station and cycle, in
                ' delivery order.
                TreeListProcess.DataSource = ListGruposFirmantes.FindAll(Function(x) x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo).OrderBy(Function(x) x.OrdenEntrega).ToList()
                TreeListProcess.RefreshDataSource()
            End If
            ' Clearing the selected process group makes SimpleButtonAgregar_Click refuse to add
            ' until a group is chosen on the process page.
            ClaveGrupoProcessTMP = ""

            GridViewUsuariosFirmantes.ViewCaption = " "
        Catch ex As Exception
            MessageBox.Show($"WizardPageUsuariosFirmantes_PageCommit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageUsuariosFirmantes_PageInit(sender As Object, e As EventArgs) Handles WizardPageUsuariosFirmantes.PageInit
        Try
            If TreeListGruposFirmantes IsNot Nothing Then
                ' The first group node is marked before selectGroupForUsers runs, so the page
                ' opens with a group chosen; an empty tree throws here and the error is shown.
                TreeListGruposFirmantes.Nodes(0).Selected = True
                selectGroupForUsers()
            End If

        Catch ex As Exception
            MessageBox.Show($"WizardPageUsuariosFirmantes_PageInit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

#Region "Procesos Grupos Firmantes"
    Private Sub SimpleButtonAgregar_Click(sender As Object, e As EventArgs) Handles SimpleButtonAgregar.Click
        Try
            ' ClaveGrupoProcessTMP is empty after the user page commits, until a process group is
            ' chosen.
            If String.IsNullOrEmpty(ClaveGrupoProcessTMP) Then
                MessageBox.Show("No se ha seleccionado un Grupo", "Nuevo", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' The options dialog returns the new process, or Nothing if no process is returned;
            ' the grid is rebound in both cases.
            Dim OpcionProceso = OpenOptionProcesses(ClaveCiclo, CodeTextEdit.EditValue, ClaveGrupoProcessTMP, CLS_EnumInfo.AccionesCiclo.Agregar, Nothing)
            If OpcionProceso IsNot Nothing Then
                ' Save returns the database id, which is copied onto the entity before it joins
                ' the in-memory list.
                Dim idTemp As Integer = GruposProcesosBAL.Save(OpcionProceso)
                OpcionProceso.Id = idTemp
                ListGruposProcesos.Add(OpcionProceso)
            End If

            If ListGruposProcesos IsNot Nothing AndAlso ListGruposProcesos.Count > 0 Then
                ' The grid shows only processes of the current group, station and cycle.
                Dim ListProcesosTMP = ListGruposProcesos.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoProcessTMP And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo)
                ListProcesosTMP.OrderBy(Function(x) x.ClaveCiclo And x.ClaveEstacion And x.ClaveGrupo)
                GridControlProcesos.DataSource = ListProcesosTMP
                GridViewProcesos.ExpandAllGroups()
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonAgregar_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonModificar_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificar.Click
        Try
            If TempGridCheckMarkProcesosGrupos.SelectedCount = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If
            ' Several selected rows only give a warning; none of them is edited, and the selection
            ' is still cleared below.
            If TempGridCheckMarkProcesosGrupos.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede modificar un proceso ala vez.", "Modificar", MessageBoxButtons.OK)
            End If
            If TempGridCheckMarkProcesosGrupos.SelectedCount = 1 Then
                Dim ButtonTMP As New eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo
                Dim ButtonBALTMP As New eBook.BusinessLayer.InternalBooks.CLS_Button
                Dim FuncionesTMP As New CLS_FuncionesBAL

                ' The single selected row is passed to the dialog in edit mode as the process to
                ' change.
                Dim CicloTMP As CLS_iCicloGrupoProcesoInfo = CType(TempGridCheckMarkProcesosGrupos.GetSelectedRow(0), CLS_iCicloGrupoProcesoInfo)

                If Not CicloTMP Is Nothing Then
                    Dim OpcionProceso = OpenOptionProcesses(ClaveCiclo, CodeTextEdit.EditValue, ClaveGrupoProcessTMP, CLS_EnumInfo.AccionesCiclo.Editar, CicloTMP)

                    If Not OpcionProceso Is Nothing Then
                        ' The group key is taken again from the focused process-tree node, and the
                        ' grid is filtered by that group.
                        ClaveGrupoProcessTMP = TreeListProcess.FocusedNode.GetDisplayText("ClaveGrupo")

                        For Each item In ListGruposProcesos
                            If OpcionProceso.ClaveCiclo = item.ClaveCiclo And OpcionProceso.ClaveEstacion = item.ClaveEstacion And OpcionProceso.ClaveGrupo = item.ClaveGrupo And OpcionProceso.ClaveBotonProceso = item.ClaveBotonProceso Then
                                item = OpcionProceso
                                Exit For
                            End If
                        Next

                        Dim ListProcesosTMP = ListGruposProcesos.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoProcessTMP And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo)
                        ListProcesosTMP.OrderBy(Function(x) x.ClaveCiclo And x.ClaveEstacion And x.ClaveGrupo)
                        GridControlProcesos.DataSource = ListProcesosTMP
                        GridViewProcesos.ExpandAllGroups()
                    End If
                End If
            End If
            ' Reached after any non-empty selection, whether or not a process was edited.
            TempGridCheckMarkProcesosGrupos.ClearSelection()
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonModificar_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub
#End Region
End Class
