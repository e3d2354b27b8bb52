' Manages the stations page of the authorization-cycle wizard: it adds, edits and deletes the
' stations of a cycle, checks the page before the user moves forward, and passes the stations on
' when the page is committed. The add and edit handlers give a StationWizardForm dialog the form's
' shared lists (stations, signer groups, signer users, process buttons, and the matching removed
' lists). On OK they take back the lists the dialog exposes. Deletion moves records from the live
' lists into the removed lists and renumbers station order. Rows are picked in
' TempGridCheckMarkEstaciones, whose selection is cleared after each dialog or delete.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraDiagram
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraWizard
Imports LORVAVEX.MINETRA.Consola.Core
Imports LORVAVEX.MINETRA.Consola.Core.Controles
Imports LORVAVEX.MINETRA.Presentation.DevToolsForm
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Presentation.Controles
Imports LORVAVEX.MINETRA.WinForms

Partial Public Class AuthorizationCycleWizardForm : Inherits eBookGeneralRibbonForm

    ''' <summary>
    ''' Opens the station dialog in new mode, seeded with the book id and name from ButtonEditBook's
    ''' Tag and Text, the cycle key, and every current and removed list.
    ''' </summary>
    Private Sub SimpleButtonNuevo_Click(ByVal sender As System.Object,
                                            ByVal e As System.EventArgs) Handles SimpleButtonNuevo.Click
        Try
            Dim nombreC As String
            Dim result As New DialogResult
            Dim estacionNuevaWizard = New StationWizardForm
            estacionNuevaWizard.BookId = ButtonEditBook.Tag
            estacionNuevaWizard.ClaveCiclo = TextEditClaveCiclo.EditValue
            estacionNuevaWizard.AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo
            estacionNuevaWizard.BookName = ButtonEditBook.Text
            estacionNuevaWizard.ListaEstacionesOrigenIno = ListEstacionesInfo
            estacionNuevaWizard.ListGruposFirmantes = ListGruposFirmantesInfo
            estacionNuevaWizard.ListUsuariosFirmantes = ListUsuariosFirmantesInfo
            estacionNuevaWizard.ListGruposProcesos = ListBotonesProcesoInfo
            estacionNuevaWizard.ListGruposFirmantesEliminar = ListGruposFirmantesEliminadosInfo
            estacionNuevaWizard.ListUsuariosFirmantesEliminar = ListUsuariosFirmantesEliminadosInfo
            estacionNuevaWizard.ListGruposProcesosEliminar = ListBotonesProcesoEliminadosInfo
            estacionNuevaWizard.NuevaEstacion = True
            estacionNuevaWizard.EditarEstacion = False
            result = estacionNuevaWizard.ShowDialog
            ' Clears the selection whatever the dialog returned, so a stale check mark cannot
            ' carry into a later modify or delete.
            TempGridCheckMarkEstaciones.ClearSelection()
            If result = DialogResult.Cancel Then
                MessageBox.Show("Estacion cancelada", "Nueva Estacion", MessageBoxButtons.OK)
            ElseIf result = DialogResult.OK Then
                If estacionNuevaWizard.NuevaEstacionInfo IsNot Nothing Then

                    nombreC = estacionNuevaWizard.NuevaEstacionInfo.Clave
                    ' On OK, every child list, including the removed lists, is replaced with the
                    ' dialog's version, so signer and button changes made in the dialog are kept.
                    ListGruposFirmantesInfo = estacionNuevaWizard.ListGruposFirmantes
                    ListUsuariosFirmantesInfo = estacionNuevaWizard.ListUsuariosFirmantes
                    ListBotonesProcesoInfo = estacionNuevaWizard.ListGruposProcesos
                    ListGruposFirmantesEliminadosInfo = estacionNuevaWizard.ListGruposFirmantesEliminar
                    ListUsuariosFirmantesEliminadosInfo = estacionNuevaWizard.ListUsuariosFirmantesEliminar
                    ListBotonesProcesoEliminadosInfo = estacionNuevaWizard.ListGruposProcesosEliminar
                    If ListEstacionesInfo.Count = 0 Then
                        ListEstacionesInfo.Add(estacionNuevaWizard.NuevaEstacionInfo)
                        ListEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion)
                        GridControlEstaciones.RefreshDataSource()
                    ElseIf ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                        ' Looks up the new station's Clave in the existing stations. If a station
                        ' with that Clave already exists, the station is not added, although the
                        ' child lists above have already been replaced.
                        Dim listEstaciones = ListEstacionesInfo.FindAll(Function(x) x.Clave = nombreC)
                        If listEstaciones Is Nothing Or listEstaciones.Count = 0 Then
                            ListEstacionesInfo.Add(estacionNuevaWizard.NuevaEstacionInfo)
                            ' Keeps the end station last: after the add, its order becomes the
                            ' highest order plus one. Example: start 1, end 2, new station 2 gives
                            ' a maximum of 2, so the end becomes 3, and sorting yields 1, 2, 3.
                            Dim endState = ListEstacionesInfo.FindAll(Function(x) x.EstacionFinal).FirstOrDefault
                            If endState IsNot Nothing Then
                                endState.OrdenEstacion = ListEstacionesInfo.OrderByDescending(Function(x) x.OrdenEstacion).FirstOrDefault.OrdenEstacion + 1
                            End If
                            ' Sorts the list in place by OrdenEstacion, then refreshes the grid so
                            ' it shows the new order.
                            ListEstacionesInfo.Sort(Function(a, b) a.OrdenEstacion.CompareTo(b.OrdenEstacion))
                            GridControlEstaciones.RefreshDataSource()
                        End If
                    End If
                End If
            Else
                ' For any result other than OK or Cancel, drops the signer groups, users and
                ' process buttons tied to the dialog's IdEstacion, discarding what was created for
                ' the abandoned station.
                If estacionNuevaWizard.NuevaEstacionInfo IsNot Nothing Then
                    ListGruposFirmantesInfo.RemoveAll(Function(x) x.Estacion = estacionNuevaWizard.IdEstacion)
                    ListUsuariosFirmantesInfo.RemoveAll(Function(x) x.Estacion = estacionNuevaWizard.IdEstacion)
                    ListBotonesProcesoInfo.RemoveAll(Function(x) x.Estacion = estacionNuevaWizard.IdEstacion)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuevo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Edits exactly one selected station through the same dialog, opened in edit mode.
    ''' </summary>
    Private Sub SimpleButtonModificar_Click(sender As System.Object,
                                      e As System.EventArgs) Handles SimpleButtonModificar.Click
        Try
            ' With more than one row checked, only the warning is shown, because the next check
            ' requires exactly one.
            If TempGridCheckMarkEstaciones.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede modificar una estacion ala vez.", "Modificar", MessageBoxButtons.OK)
            End If
            If TempGridCheckMarkEstaciones.SelectedCount = 1 Then
                Dim xEstacionesInfo = CType(TempGridCheckMarkEstaciones.GetSelectedRow(0), CLS_iCicloConfigEstacionesInfo)
                ' The start and end stations are fixed and cannot be opened for editing.
                If xEstacionesInfo.EstacionInicio Or xEstacionesInfo.EstacionFinal Then
                    MessageBox.Show("No se puede modificar la estacion inicio o fin", "Modificar", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If xEstacionesInfo IsNot Nothing Then
                    Dim result As New DialogResult
                    ' Gives the dialog the selected row object itself as NuevaEstacionInfo,
                    ' together with its Id and the action code 2.
                    Dim estacionWizard = New StationWizardForm With {.AccionCiclo = 2, .IdEstacion = xEstacionesInfo.Id, .NuevaEstacionInfo = xEstacionesInfo, .ClaveCiclo = TextEditClaveCiclo.EditValue}
                    estacionWizard.ListaEstacionesOrigenIno = ListEstacionesInfo
                    estacionWizard.ListGruposFirmantes = ListGruposFirmantesInfo
                    estacionWizard.ListUsuariosFirmantes = ListUsuariosFirmantesInfo
                    estacionWizard.ListGruposProcesos = ListBotonesProcesoInfo
                    estacionWizard.ListGruposFirmantesEliminar = ListGruposFirmantesEliminadosInfo
                    estacionWizard.ListUsuariosFirmantesEliminar = ListUsuariosFirmantesEliminadosInfo
                    estacionWizard.ListGruposProcesosEliminar = ListBotonesProcesoEliminadosInfo
                    estacionWizard.EditarEstacion = True
                    estacionWizard.NuevaEstacion = False
                    result = estacionWizard.ShowDialog
                    TempGridCheckMarkEstaciones.ClearSelection()
                    If result = DialogResult.Cancel Then
                        MessageBox.Show("Accion cancelada", "Modificar", MessageBoxButtons.OK)
                    ElseIf result = DialogResult.OK Then
                        ' On OK, takes back all child lists and removed lists from the dialog, as
                        ' the new-station path does.
                        ListGruposFirmantesInfo = estacionWizard.ListGruposFirmantes
                        ListUsuariosFirmantesInfo = estacionWizard.ListUsuariosFirmantes
                        ListBotonesProcesoInfo = estacionWizard.ListGruposProcesos
                        ListGruposFirmantesEliminadosInfo = estacionWizard.ListGruposFirmantesEliminar
                        ListUsuariosFirmantesEliminadosInfo = estacionWizard.ListUsuariosFirmantesEliminar
                        ListBotonesProcesoEliminadosInfo = estacionWizard.ListGruposProcesosEliminar
                        ' Looks for the edited station by Clave only to decide whether to re-sort
                        ' and refresh. Sorting changes the list being enumerated, so Exit For must
                        ' follow at once, or the next step of the For Each would fail.
                        For Each xEstacion As CLS_iCicloConfigEstacionesInfo In ListEstacionesInfo
                            If xEstacion.Clave = estacionWizard.NuevaEstacionInfo.Clave Then
                                Dim xEstacionTemp = estacionWizard.NuevaEstacionInfo
                                ListEstacionesInfo.Sort(Function(a, b) a.OrdenEstacion.CompareTo(b.OrdenEstacion))
                                GridControlEstaciones.RefreshDataSource()
                                ' Re-expands grid groups that the refresh collapsed.
                                GridViewEstaciones.ExpandAllGroups()
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonModificarGrupo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every checked station together with its signer groups, their users and process
    ''' buttons, and its rules. Each removed record goes to the matching removed list, and the
    ''' remaining stations are then renumbered.
    ''' </summary>
    Private Sub SimpleButtonEliminar_Click(ByVal sender As System.Object,
                                       ByVal e As System.EventArgs) Handles SimpleButtonEliminar.Click
        Try
            If TempGridCheckMarkEstaciones.SelectedCount > 0 Then
                If MessageBox.Show("Desea eliminar las estaciones seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim negativeSortOrderCounter As Integer
                    Dim flagInicioFin As String = ""

                    ' First pass only builds a label for protected stations. Start alone gives
                    ' "Inicio", start and end give "Inicio y Fin", end alone gives " y Fin".
                    For i = 0 To TempGridCheckMarkEstaciones.SelectedCount - 1
                        Dim itemSelected = CType(TempGridCheckMarkEstaciones.GetSelectedRow(i), CLS_iCicloConfigEstacionesInfo)
                        If itemSelected.EstacionInicio Then
                            flagInicioFin = "Inicio"
                        End If
                        If itemSelected.EstacionFinal Then
                            flagInicioFin = String.Format("{0} y Fin", flagInicioFin)
                        End If
                    Next
                    ' If a start or end station is checked, the whole deletion stops before any
                    ' list is changed.
                    If Not String.IsNullOrEmpty(flagInicioFin) Then
                        MessageBox.Show(String.Format("No se puede eliminar el {0}, favor de desmarcarlos", flagInicioFin), "Eliminar", MessageBoxButtons.OK)
                        Exit Sub
                    End If

                    For j = 0 To TempGridCheckMarkEstaciones.SelectedCount - 1
                        Dim xConfigEstacionTemp As CLS_iCicloConfigEstacionesInfo = CType(TempGridCheckMarkEstaciones.GetSelectedRow(j), CLS_iCicloConfigEstacionesInfo)

                        If xConfigEstacionTemp IsNot Nothing Then
                            ' Records the station in the removed list by Clave; its groups are
                            ' then matched by the station Id.
                            ListEstacionesEliminadasInfo.Add(ListEstacionesInfo.FindAll(Function(x) x.Clave = xConfigEstacionTemp.Clave).FirstOrDefault)
                            ListGruposFirmantesEliminadosInfo.AddRange(ListGruposFirmantesInfo.FindAll(Function(x) x.Estacion = xConfigEstacionTemp.Id))
                            ListGruposFirmantesInfo.RemoveAll(Function(x) x.Estacion = xConfigEstacionTemp.Id)

                            ' Walks every group in the removed-groups list, including ones removed
                            ' earlier, and moves their users and process buttons by Grupo id.
                            ' Entries already moved are no longer in the live lists, so repeat
                            ' passes find nothing new.
                            If ListGruposFirmantesEliminadosInfo IsNot Nothing AndAlso ListGruposFirmantesEliminadosInfo.Count > 0 Then
                                For Each item As CLS_iCicloConfigGruposFirmantesInfo In ListGruposFirmantesEliminadosInfo
                                    ListUsuariosFirmantesEliminadosInfo.AddRange(ListUsuariosFirmantesInfo.FindAll(Function(x) x.Grupo = item.Id))
                                    ListUsuariosFirmantesInfo.RemoveAll(Function(x) x.Grupo = item.Id)

                                    ListBotonesProcesoEliminadosInfo.AddRange(ListBotonesProcesoInfo.FindAll(Function(x) x.Grupo = item.Id))
                                    ListBotonesProcesoInfo.RemoveAll(Function(x) x.Grupo = item.Id)
                                Next
                            End If
                            ' Moves the rules attached to this station's Id into the removed-rules
                            ' list.
                            If ListReglasInfo IsNot Nothing And ListReglasInfo.Count > 0 Then
                                ListReglasEliminadosInfo.AddRange(ListReglasInfo.FindAll(Function(x) x.Estacion = xConfigEstacionTemp.Id))
                                ListReglasInfo.RemoveAll(Function(x) x.Estacion = xConfigEstacionTemp.Id)
                            End If
                        End If
                    Next

                    ' Live stations are removed only after every checked row has been handled.
                    For Each item As CLS_iCicloConfigEstacionesInfo In ListEstacionesEliminadasInfo
                        ListEstacionesInfo.RemoveAll(Function(x) x.Clave = item.Clave)
                    Next
                    ' Renumbers from the lowest order among the removed stations. Example: orders
                    ' 1 to 5, deleting 2 and 4 starts at 2, and the remaining 3 and 5 become 2 and
                    ' 3.
                    negativeSortOrderCounter = ListEstacionesEliminadasInfo.OrderBy(Function(x) x.OrdenEstacion).FirstOrDefault.OrdenEstacion
                    For Each item In ListEstacionesInfo.FindAll(Function(x) x.OrdenEstacion >= negativeSortOrderCounter).OrderBy(Function(x) x.OrdenEstacion)
                        item.OrdenEstacion = negativeSortOrderCounter
                        negativeSortOrderCounter = negativeSortOrderCounter + 1
                    Next
                    ' Refreshes the grid after renumbering, then clears the selection so no
                    ' removed row stays checked.
                    GridControlEstaciones.RefreshDataSource()
                    TempGridCheckMarkEstaciones.ClearSelection()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonEliminar_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub


#Region "PESTAÑA ESTACION"

    ''' <summary>
    ''' Blocks only forward moves. An empty station list gives an error text and an invalid page,
    ''' and SelectEstacion(True) is called. A list that is Nothing is not blocked.
    ''' </summary>
    Private Sub WizardPageEstaciones_PageValidating(ByVal sender As Object, ByVal e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageEstaciones.PageValidating
        Try

            If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
                If ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count = 0 Then
                    e.ErrorText = "No se ha configurado 1 estacion."
                    e.Valid = False
                    SelectEstacion(True)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageEstaciones_PageValidating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' When the page is committed, sorts the stations by OrdenEstacion and binds the same list to
    ''' TreeListEstaciones. The rules grid caption is then set to a single space.
    ''' </summary>
    Private Sub WizardPageEstaciones_PageCommit(ByVal sender As Object, ByVal e As EventArgs) Handles WizardPageEstaciones.PageCommit
        Try
            If ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                ListEstacionesInfo.Sort(Function(a, b) a.OrdenEstacion.CompareTo(b.OrdenEstacion))
                TreeListEstaciones.DataSource = ListEstacionesInfo
                TreeListEstaciones.RefreshDataSource()
            End If
            GridViewReglas.ViewCaption = " "
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageEstaciones_PageCommit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

End Class
