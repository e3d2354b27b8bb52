' Event handlers for two wizard pages share in-memory lists that are filtered by cycle
' (ClaveCiclo), station code (CodeTextEdit.EditValue) and group. On the signer-users page,
' selected users are removed from ListUsuariosFirmantes and logged in
' ListUsuariosFirmantesEliminar, and the remaining users are renumbered. Forward navigation is
' blocked until every station group has users. Committing that page loads the station's groups
' into TreeListProcess and clears ClaveGrupoProcessTMP, so adding a process is refused until a
' group is chosen again. Processes are added or edited through OpenOptionProcesses and kept in
' ListGruposProcesos, and each handler shows any exception in a message box headed by its own
' name.
Imports System.Linq
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Catalogos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports System.Data

Partial Public Class StationWizardForm
    Inherits WinForms.eBookGeneralRibbonForm

#Region "Variables Generales"

#End Region

#Region "Usuarios Firmantes"

    ''' <summary>
    ''' Removes the checked signers from the group focused in TreeListGruposFirmantes, renumbers the
    ''' signers left in that group, and rebinds the users grid to that group's signers for the
    ''' current station and cycle.
    ''' </summary>
    Private Sub SimpleButtonEliminarUsuario_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminarUsuario.Click
        Try
            If (TempGridCheckMarkUsuariosFirmantes.SelectedCount = 0) Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If

            If (TempGridCheckMarkUsuariosFirmantes IsNot Nothing And TempGridCheckMarkUsuariosFirmantes.SelectedCount > 0) Then
                If (MessageBox.Show("¿Desea eliminar el usuario seleccionado?", "Eliminar", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK) Then
                    ' The focused group is captured once, and every filter below uses it together
                    ' with ClaveCiclo and the station code.
                    ClaveGrupoTMP = TreeListGruposFirmantes.FocusedNode.GetDisplayText("ClaveGrupo")
                    Dim CLS_iCicloConfigUsuariosFirmantesInfoSelected As CLS_iCicloConfigUsuariosFirmantesInfo
                    Dim OrdenDefualt As Integer
                    ' Marks where this click's entries begin in the deletion log, so the loop
                    ' below skips entries logged by earlier clicks.
                    Dim InicioEliminar As Integer = ListUsuariosFirmantesEliminar.Count
                    For i As Integer = 0 To TempGridCheckMarkUsuariosFirmantes.SelectedCount - 1
                        CLS_iCicloConfigUsuariosFirmantesInfoSelected = TempGridCheckMarkUsuariosFirmantes.GetSelectedRow(i)
                        ' Every entry with the selected user key is logged, whatever its group,
                        ' station or cycle.
                        ListUsuariosFirmantesEliminar.AddRange(ListUsuariosFirmantes.FindAll(Function(x) x.ClaveUsuarioFirmante.Equals(CLS_iCicloConfigUsuariosFirmantesInfoSelected.ClaveUsuarioFirmante)))
                    Next

                    ' Only entries appended by this click that belong to the focused group,
                    ' station and cycle drive removal, and removal matches all four keys, so the
                    ' same user stays in other groups.
                    For Each item In ListUsuariosFirmantesEliminar.Skip(InicioEliminar).Where(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveGrupo = ClaveGrupoTMP)
                        ListUsuariosFirmantes.RemoveAll(Function(x) x.ClaveUsuarioFirmante = item.ClaveUsuarioFirmante And x.ClaveEstacion = item.ClaveEstacion And x.ClaveGrupo = item.ClaveGrupo And x.ClaveCiclo = item.ClaveCiclo)
                    Next

                    ' Renumbering starts at 1. For example, with orders
                    ' 1,2,3 and signer 1 removed, the remaining 2,3 become 1,2.
                    OrdenDefualt = 1
                    For Each item In ListUsuariosFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveGrupo = ClaveGrupoTMP).OrderBy(Function(x) x.OrdenEntregaInterno)
                        item.OrdenEntregaInterno = OrdenDefualt
                        OrdenDefualt = OrdenDefualt + 1
                    Next
                    TempGridCheckMarkUsuariosFirmantes.ClearSelection()

                    ' The grid shows only the focused group's signers for this station and cycle,
                    ' sorted by the renumbered order.
                    Dim ListFiltro = ListUsuariosFirmantes.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoTMP And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo)
                    ListFiltro = ListFiltro.OrderBy(Function(x) x.OrdenEntregaInterno).ToList()

                    GridControlUsuariosFirmantes.DataSource = ListFiltro
                    GridViewUsuariosFirmantes.ExpandAllGroups()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonEliminarUsuario_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks moving forward while any group of the current station has no signers, or has more
    ''' than one signer while CheckEditOrden is checked.
    ''' </summary>
    Private Sub WizardPageUsuariosFirmantes_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageUsuariosFirmantes.PageValidating
        Try
            ' Moving backward is never validated.
            If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
                For Each infoGrupoFirmante In ListGruposFirmantes.FindAll(Function(x) x.ClaveEstacion = CodeTextEdit.EditValue)
                    Dim ListFiltro = New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                    ' The signer's ClaveGrupo is compared with the group's Nombre, and signers are
                    ' filtered by station only, not by cycle.
                    ListFiltro = ListUsuariosFirmantes.FindAll(Function(x) x.ClaveGrupo = infoGrupoFirmante.Nombre And x.ClaveEstacion = CodeTextEdit.EditValue)

                    If (ListFiltro Is Nothing Or ListFiltro.Count = 0) Then
                        e.ErrorText = String.Format("No se han asignado usuarios al grupos firmantes {0}.", infoGrupoFirmante.Nombre)
                        e.Valid = False
                        ' Stops at the first failing group, so ErrorText names only that group.
                        Exit For
                    Else
                        ' For example, with CheckEditOrden checked, a group that has two signers
                        ' fails even though it is not empty.
                        If (Me.CheckEditOrden.Checked And ListFiltro.Count > 1) Then
                            e.ErrorText = "Solo se permite un usuario cuando es seguir el orden."
                            e.Valid = False
                            Exit For
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageUsuariosFirmantes_PageValidating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the process page's tree with this station's and cycle's signer groups, ordered by
    ''' OrdenEntrega, before the wizard moves on.
    ''' </summary>
    Private Sub WizardPageUsuariosFirmantes_PageCommit(sender As Object, e As EventArgs) Handles WizardPageUsuariosFirmantes.PageCommit
        Try
            If ListGruposFirmantes IsNot Nothing AndAlso ListGruposFirmantes.Count > 0 Then
                ListGruposFirmantes.OrderBy(Function(x) x.OrdenEntrega)
                TreeListProcess.DataSource = ListGruposFirmantes.FindAll(Function(x) x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo).OrderBy(Function(x) x.OrdenEntrega).ToList()
                TreeListProcess.RefreshDataSource()
            End If
            ' Clearing the pending process group makes SimpleButtonAgregar refuse to add until a
            ' group is selected again.
            ClaveGrupoProcessTMP = ""
            Me.GridViewUsuariosFirmantes.ViewCaption = " "
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageUsuariosFirmantes_PageCommit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first signer group and then calls selectGroupForUsers, so the page opens with a
    ''' group already chosen.
    ''' </summary>
    Private Sub WizardPageUsuariosFirmantes_PageInit(sender As Object, e As EventArgs) Handles WizardPageUsuariosFirmantes.PageInit
        Try
            If TreeListGruposFirmantes IsNot Nothing Then
                TreeListGruposFirmantes.Nodes(0).Selected = True
                Call selectGroupForUsers()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageUsuariosFirmantes_PageInit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

#Region "Procesos Asignados"

    ''' <summary>
    ''' Adds a new process to the pending group through OpenOptionProcesses and rebinds the process
    ''' grid to that group.
    ''' </summary>
    Private Sub SimpleButtonAgregar_Click(sender As Object, e As EventArgs) Handles SimpleButtonAgregar.Click
        Try
            ' Requires ClaveGrupoProcessTMP, which PageCommit resets to an empty string.
            If String.IsNullOrEmpty(ClaveGrupoProcessTMP) Then
                MessageBox.Show("No se ha seleccionado un Grupo", "Nuevo", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' A Nothing result adds nothing to ListGruposProcesos.
            Dim CLS_iCicloGrupoProcesoInfoTMP As CLS_iCicloGrupoProcesoInfo = OpenOptionProcesses(ClaveCiclo, CodeTextEdit.EditValue, ClaveGrupoProcessTMP, CLS_EnumInfo.AccionesCiclo.Nuevo, Nothing)
            If CLS_iCicloGrupoProcesoInfoTMP IsNot Nothing Then
                ListGruposProcesos.Add(CLS_iCicloGrupoProcesoInfoTMP)
            End If

            ' The grid is rebound even when nothing was added, showing the group's processes for
            ' this station and cycle.
            If ListGruposProcesos IsNot Nothing AndAlso ListGruposProcesos.Count > 0 Then
                Dim ListFiltro = ListGruposProcesos.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoProcessTMP And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo)
                ListFiltro.OrderBy(Function(x) CLng(x.ClaveCiclo) And CLng(x.ClaveEstacion) And CLng(x.ClaveGrupo))
                GridControlProcesos.DataSource = ListFiltro
                GridViewProcesos.ExpandAllGroups()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonAgregar_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Edits exactly one checked process through OpenOptionProcesses and rebinds the process grid.
    ''' </summary>
    Private Sub SimpleButtonModificar_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificar.Click
        Try
            If (TempGridCheckMarkProcesosGrupos.SelectedCount = 0) Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            ElseIf (TempGridCheckMarkProcesosGrupos.SelectedCount > 1) Then
                MessageBox.Show("Solo se puede modificar un proceso ala vez.", "Modificar", MessageBoxButtons.OK)
            End If

            If (TempGridCheckMarkProcesosGrupos.SelectedCount = 1) Then
                Dim CLS_ButtonInfo = New CLS_ButtonInfo()
                Dim CLS_Button = New CLS_Button()
                Dim CLS_FuncionesBAL = New CLS_FuncionesBAL()
                Dim oInfoEditar = CType(TempGridCheckMarkProcesosGrupos.GetSelectedRow(0), CLS_iCicloGrupoProcesoInfo)
                If (oInfoEditar IsNot Nothing) Then
                    ' The checked row is passed as the record to edit, together with the current
                    ' pending group.
                    Dim CLS_iCicloGrupoProcesoInfoTMP As CLS_iCicloGrupoProcesoInfo = OpenOptionProcesses(ClaveCiclo, CodeTextEdit.EditValue, ClaveGrupoProcessTMP, CLS_EnumInfo.AccionesCiclo.Modificar, oInfoEditar)
                    If CLS_iCicloGrupoProcesoInfoTMP IsNot Nothing Then
                        ' The group is re-read from the row focused in TreeListProcess before the
                        ' grid is filtered.
                        ClaveGrupoProcessTMP = TreeListProcess.FocusedNode.GetDisplayText("ClaveGrupo")
                        For Each item In ListGruposProcesos
                            ' A process entry is matched on its cycle, station, group and
                            ' process-button keys together.
                            If (CLS_iCicloGrupoProcesoInfoTMP.ClaveCiclo = item.ClaveCiclo And CLS_iCicloGrupoProcesoInfoTMP.ClaveEstacion = item.ClaveEstacion And CLS_iCicloGrupoProcesoInfoTMP.ClaveGrupo = item.ClaveGrupo And CLS_iCicloGrupoProcesoInfoTMP.ClaveBotonProceso = item.ClaveBotonProceso) Then
                                item = CLS_iCicloGrupoProcesoInfoTMP
                                Exit For
                            End If
                        Next

                        ' Shows the focused group's processes for this station and cycle.
                        Dim ListFiltro = ListGruposProcesos.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoProcessTMP And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo)
                        ListFiltro.OrderBy(Function(x) CLng(x.ClaveCiclo) And CLng(x.ClaveEstacion) And CLng(x.ClaveGrupo))
                        GridControlProcesos.DataSource = ListFiltro
                        GridViewProcesos.ExpandAllGroups()
                    End If
                End If
            End If
            ' Runs after a multi-selection warning as well as after an edit, so the grid never
            ' keeps stale checks.
            Me.TempGridCheckMarkProcesosGrupos.ClearSelection()
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonModificar_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

End Class
