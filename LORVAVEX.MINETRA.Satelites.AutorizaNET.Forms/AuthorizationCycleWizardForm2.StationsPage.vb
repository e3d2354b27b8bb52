' Runs the stations page of the cycle wizard and the start of rule selection. Users can edit one
' station in a signer-groups dialog, delete checked stations with their dependent records, point
' checked stations to a different next station, and add rules to the chosen station. The handlers
' share form-level lists of stations, signer groups, signer users, process buttons and rules, plus
' the check-mark selection on the stations grid. Deleting and changing write through the BAL
' objects and then call LoadDataCycle. Modifying only takes back the dialog's lists. Committing
' the page orders the stations and binds them to the tree list used on the rules side.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraWizard
Imports LORVAVEX.MINETRA.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.PROCNASA

Partial Public Class AuthorizationCycleWizardForm2
    Inherits eBookGeneralRibbonForm


    ''' <summary>
    ''' Opens the signer-groups dialog for the single checked station. With more than one row
    ''' checked, the warning is shown and the count = 1 test below fails, so nothing opens. With
    ''' none checked, the handler does nothing.
    ''' </summary>
    Private Sub SimpleButtonModificar_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificar.Click
        Try
            If (TempGridCheckMarkEstaciones.SelectedCount > 1) Then
                MessageBox.Show("Solo se puede modificar una estacion ala vez.", "Modificar", MessageBoxButtons.OK)
            End If

            If (TempGridCheckMarkEstaciones.SelectedCount = 1) Then
                Dim EstacionInfo As CLS_iCicloConfigEstacionesInfo = DirectCast(TempGridCheckMarkEstaciones.GetSelectedRow(0), CLS_iCicloConfigEstacionesInfo)

                ' INICIO and FIN are refused here even in view mode. Their details are
                ' never opened from this button.
                If (EstacionInfo.EstacionInicio = True Or EstacionInfo.EstacionFinal = True) Then
                    If (AccionPrincipal = CLS_EnumInfo.AccionesCiclo.Visualizacion) Then
                        MessageBox.Show("No se puede ver detalles la estacion inicio o fin", "Modificar", MessageBoxButtons.OK)
                    Else
                        MessageBox.Show("No se puede modificar la estacion inicio o fin", "Modificar", MessageBoxButtons.OK)
                    End If

                    Exit Sub
                End If

                If (EstacionInfo IsNot Nothing) Then
                    Dim DialogResult As DialogResult = Nothing
                    ' The dialog is opened in Ver mode while the wizard is only viewing the cycle,
                    ' and in Editar mode otherwise. It receives the cycle key and the form's four
                    ' lists so it can work on the station's groups, users and process buttons.
                    Dim Form As New SignerGroupsForm
                    'obteniendo info del grupo firmante
                    If (AccionPrincipal = CLS_EnumInfo.AccionesCiclo.Visualizacion) Then
                        Form.AccionCiclo = CLS_EnumInfo.AccionesCiclo.Ver
                    Else
                        Form.AccionCiclo = CLS_EnumInfo.AccionesCiclo.Editar
                    End If

                    Form.IdEstacion = EstacionInfo.Id
                    Form.NuevaEstacionInfo = EstacionInfo
                    Form.ClaveCiclo = TextEditClaveCiclo.EditValue
                    Form.ListaEstacionesOrigenIno = ListEstacionesInfo
                    Form.ListGruposFirmantes = ListGruposFirmantesInfo
                    Form.ListUsuariosFirmantes = ListUsuariosFirmantesInfo
                    Form.ListGruposProcesos = ListBotonesProcesoInfo

                    ' These two flags tell the dialog it is working on an existing station rather
                    ' than creating one.
                    Form.EditarEstacion = True
                    Form.NuevaEstacion = False

                    DialogResult = Form.ShowDialog()

                    ' The check marks are cleared whatever the dialog returned, so the next button
                    ' press needs a fresh selection.
                    TempGridCheckMarkEstaciones.ClearSelection()

                    ' In view mode the dialog result is ignored and no list is taken back.
                    If (AccionPrincipal <> CLS_EnumInfo.AccionesCiclo.Visualizacion) Then
                        If (DialogResult = Windows.Forms.DialogResult.Cancel) Then
                            MessageBox.Show("Accion cancelada", "Modificar", MessageBoxButtons.OK)
                        ElseIf (DialogResult = Windows.Forms.DialogResult.OK) Then
                            ' On OK the three dependent lists are replaced by the dialog's lists.
                            ' ListEstacionesInfo itself is not reassigned here.
                            ListGruposFirmantesInfo = Form.ListGruposFirmantes
                            ListUsuariosFirmantesInfo = Form.ListUsuariosFirmantes
                            ListBotonesProcesoInfo = Form.ListGruposProcesos

                            ' Reordering and grid refresh happen only if a station with the edited
                            ' Clave is still in ListEstacionesInfo. They run once, and the loop
                            ' stops at the first match.
                            For Each REstacion As CLS_iCicloConfigEstacionesInfo In ListEstacionesInfo
                                If (REstacion.Clave = Form.NuevaEstacionInfo.Clave) Then
                                    OrdenarEstaciones()
                                    GridControlEstaciones.RefreshDataSource()
                                    GridViewEstaciones.ExpandAllGroups()
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonModificarGrupo_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every checked station after a Yes confirmation. For each one it also deletes the
    ''' signer groups, signer users, process buttons and rules tied to it by station Clave. It then
    ''' renumbers the remaining stations.
    ''' </summary>
    Private Sub SimpleButtonEliminar_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminar.Click
        Try
            If (TempGridCheckMarkEstaciones.SelectedCount > 0) Then
                If (MessageBox.Show("Desea eliminar las estaciones seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then

                    Dim NuevoOrden As Integer

                    Dim rEstacion As CLS_iCicloConfigEstacionesInfo
                    Dim EstacionInicio As Boolean = False
                    Dim EstacionFin As Boolean = False
                    Dim Msg As String = ""
                    ' First pass only checks the selection. If any checked row is INICIO or FIN,
                    ' the whole deletion is refused before any delete call runs, and the message
                    ' names which of the two was checked.
                    For i = 0 To (TempGridCheckMarkEstaciones.SelectedCount - 1)
                        rEstacion = DirectCast(TempGridCheckMarkEstaciones.GetSelectedRow(i), CLS_iCicloConfigEstacionesInfo)
                        If (rEstacion.EstacionInicio) Then
                            EstacionInicio = True
                        End If
                        If (rEstacion.EstacionFinal) Then
                            EstacionFin = True
                        End If
                    Next

                    If (EstacionInicio Or EstacionFin) Then
                        If (EstacionInicio = True And EstacionFin = True) Then
                            Msg = "No se pueden eliminar las estaciones INICIO y FIN"
                        ElseIf (EstacionInicio = True) Then
                            Msg = "No se pueden eliminar la estacion INICIO"
                        ElseIf (EstacionFin = True) Then
                            Msg = "No se pueden eliminar la estacion FIN"
                        End If
                        MessageBox.Show($"{Msg}, favor de desmarcarlos", "Eliminar", MessageBoxButtons.OK)
                        Exit Sub
                    End If

                    'Obteniendo los id de las estaciones seleccionados
                    ListEstacionesEliminadasInfo = New List(Of CLS_iCicloConfigEstacionesInfo)
                    ' Second pass handles the checked rows one by one. It records the matching
                    ' station from ListEstacionesInfo, deletes the station by Id, and then deletes
                    ' its dependents.
                    For i = 0 To (TempGridCheckMarkEstaciones.SelectedCount - 1)
                        Dim rEstacions As CLS_iCicloConfigEstacionesInfo = DirectCast(TempGridCheckMarkEstaciones.GetSelectedRow(i), CLS_iCicloConfigEstacionesInfo)
                        If (rEstacions IsNot Nothing) Then
                            ListEstacionesEliminadasInfo.Add(ListEstacionesInfo.FindAll(Function(x) x.Clave = rEstacions.Clave).FirstOrDefault())
                            EstacionBAL.Delete(rEstacions.Id)

                            'Eliminacion de grupos firmantes-usuarios-procesos
                            If (ListEstacionesEliminadasInfo IsNot Nothing AndAlso ListEstacionesEliminadasInfo.Count > 0) Then
                                ' Users and process buttons are picked by the station's Clave, not
                                ' by the signer group. They are deleted inside the loop over that
                                ' station's groups, so a station without signer groups keeps its
                                ' users and process buttons here.
                                For Each rGruposFirmantes As CLS_iCicloConfigGruposFirmantesInfo In ListGruposFirmantesInfo.FindAll(Function(x) x.ClaveEstacion = rEstacions.Clave)
                                    GruposFirmantesBAL.Delete(rGruposFirmantes.Id)

                                    'Eliminar usuarios del grupo firmante 
                                    If (ListUsuariosFirmantesInfo IsNot Nothing AndAlso ListUsuariosFirmantesInfo.Count > 0) Then
                                        For Each rUsuariosFirmantes As CLS_iCicloConfigUsuariosFirmantesInfo In ListUsuariosFirmantesInfo.FindAll(Function(x) x.ClaveEstacion = rEstacions.Clave)
                                            UsuariosFirmantesBAL.Delete(rUsuariosFirmantes.Id)
                                        Next
                                    End If

                                    'Eliminar los botones procesos del grupo firmante 
                                    If (ListBotonesProcesoInfo IsNot Nothing AndAlso ListBotonesProcesoInfo.Count > 0) Then
                                        For Each rBotonProceso As CLS_iCicloGrupoProcesoInfo In ListBotonesProcesoInfo.FindAll(Function(x) x.ClaveEstacion = rEstacions.Clave)
                                            BotonesProcesoBAL.Delete(rBotonProceso.Id)
                                        Next
                                    End If
                                Next
                            End If

                            'Eliminacion de reglas de la o las estaciones
                            If (ListReglasInfo IsNot Nothing AndAlso ListReglasInfo.Count > 0) Then
                                ' Rules link to a station through their ClaveEstacion field, which
                                ' holds the station Clave.
                                For Each rRegla As CLS_iCicloReglasInfo In ListReglasInfo.FindAll(Function(x) x.ClaveEstacion = rEstacions.Clave)
                                    ' Only rules whose ClaveEstacion equals the deleted station's
                                    ' Clave are removed.
                                    ReglaBAL.Delete(rRegla.Id)
                                Next
                            End If
                        End If
                    Next

                    ' The reload runs after all deletions and before renumbering, so the
                    ' renumbering below works on whatever ListEstacionesInfo holds after it.
                    LoadDataCycle()
                    'Obteniendo el nuevo orden de las estaciones
                    NuevoOrden = ListEstacionesEliminadasInfo.OrderBy(Function(x) x.OrdenEstacion).FirstOrDefault().OrdenEstacion
                    ' Renumbering starts at the lowest order among the deleted stations and hands
                    ' out consecutive numbers to every remaining station above it, in order.
                    ' Example: orders 1–6 with 3 and 5 deleted gives a start of 3, so 4 and 6
                    ' become 3 and 4. These new orders are set only on the in-memory objects;
                    ' nothing is saved here.
                    For Each rEstacionOrden As CLS_iCicloConfigEstacionesInfo In ListEstacionesInfo.FindAll(Function(x) x.OrdenEstacion > NuevoOrden).OrderBy(Function(x) x.OrdenEstacion)
                        rEstacionOrden.OrdenEstacion = NuevoOrden
                        NuevoOrden += 1
                    Next

                    ' The grid is refreshed and the check marks cleared only after a deletion that
                    ' went through. A refusal or a No answer leaves the selection as it was.
                    GridControlEstaciones.RefreshDataSource()
                    TempGridCheckMarkEstaciones.ClearSelection()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonEliminar_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try

    End Sub

#Region "Codigo seleccionar estacion"
    ''' <summary>
    ''' Moving forward is blocked only when the list holds exactly two stations, which the message
    ''' takes to be INICIO and FIN alone. Any other count, a null list, or moving backward passes.
    ''' SelectEstacion(True) runs only on the blocked path.
    ''' </summary>
    Private Sub WizardPageEstaciones_PageValidating(sender As Object, e As WizardPageValidatingEventArgs) Handles WizardPageEstaciones.PageValidating
        Try
            If (e.Direction = Direction.Forward) Then
                If (ListEstacionesInfo IsNot Nothing) Then
                    If (ListEstacionesInfo.Count = 2) Then
                        e.ErrorText = "No se ha configurado 1 estacion ademas de las estaciones inicio y fin."
                        e.Valid = False

                        SelectEstacion(True)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"WizardPageEstaciones_PageValidating: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the page, the stations are ordered and bound to TreeListEstaciones, which the
    ''' rule handlers below use to pick a station. The rules grid caption is set to a single space
    ''' even when there are no stations.
    ''' </summary>
    Private Sub WizardPageEstaciones_PageCommit(sender As Object, e As EventArgs) Handles WizardPageEstaciones.PageCommit
        Try
            If (ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0) Then
                OrdenarEstaciones()
                TreeListEstaciones.DataSource = ListEstacionesInfo
                TreeListEstaciones.RefreshDataSource()
            End If

            GridViewReglas.ViewCaption = " "
        Catch ex As Exception
            MessageBox.Show($"WizardPageEstaciones_PageCommit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sets a new next station on every checked station. FIN is refused here, while INICIO is
    ''' allowed, unlike in deletion.
    ''' </summary>
    Private Sub SimpleButtonCambiar_Click(sender As Object, e As EventArgs) Handles SimpleButtonCambiar.Click
        Try
            If (TempGridCheckMarkEstaciones.SelectedCount > 0) Then
                If (MessageBox.Show("Desea cambiar la estacion siguiente, de las estaciones seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                    Dim rEstacions As CLS_iCicloConfigEstacionesInfo
                    Dim EstacionFin As Boolean = False
                    Dim Msg As String = ""
                    Dim ListaEstacionesNombre As String = ""

                    For i = 0 To (TempGridCheckMarkEstaciones.SelectedCount - 1)
                        rEstacions = DirectCast(TempGridCheckMarkEstaciones.GetSelectedRow(i), CLS_iCicloConfigEstacionesInfo)
                        If (rEstacions.EstacionFinal) Then
                            EstacionFin = True
                        End If
                    Next

                    If (EstacionFin) Then
                        If (EstacionFin = True) Then
                            Msg = "No se pueden cambiar la estacion FIN"
                        End If
                        MessageBox.Show($"{Msg}, favor de desmarcarlos", "Cambiar", MessageBoxButtons.OK)
                        Exit Sub
                    End If

                    'Obteniendo los id de las estaciones seleccionados
                    For i = 0 To (TempGridCheckMarkEstaciones.SelectedCount - 1)
                        Dim rEstacion1 As CLS_iCicloConfigEstacionesInfo = DirectCast(TempGridCheckMarkEstaciones.GetSelectedRow(i), CLS_iCicloConfigEstacionesInfo)
                        If (rEstacion1 IsNot Nothing) Then
                            ' Builds a comma-separated list of quoted Clave values for
                            ' GetStationListforChange, doubling any single quote. For example, A
                            ' and O'B give 'A','O''B'.
                            If (String.IsNullOrEmpty(ListaEstacionesNombre)) Then
                                ListaEstacionesNombre = $"'{Replace(rEstacion1.Clave, "'", "''")}'"
                            Else
                                ListaEstacionesNombre = $"{ListaEstacionesNombre},'{Replace(rEstacion1.Clave, "'", "''")}'"
                            End If
                        End If
                    Next

                    ' OrdenEntrega is updated only when exactly one row is checked. With several
                    ' rows checked, the value it already held is passed on.
                    If (TempGridCheckMarkEstaciones.SelectedCount = 1) Then
                        Dim Se As CLS_iCicloConfigEstacionesInfo = DirectCast(TempGridCheckMarkEstaciones.GetSelectedRow(0), CLS_iCicloConfigEstacionesInfo)

                        OrdenEntrega = Se.OrdenEstacion
                    End If

                    SetProgramMessage("Obteniendo la tabla de estaciones...")
                    'Obteniendo datos de la tabla temporal
                    Dim TmpStaionDT As DataTable = EstacionBAL.GetStationListforChange(TextEditClaveCiclo.EditValue, ListaEstacionesNombre, OrdenEntrega)

                    If (TmpStaionDT IsNot Nothing AndAlso TmpStaionDT.Rows.Count > 0) Then
                        ' The returned table is shown in the help lookup, keyed and labelled by
                        ' its Clave and Nombre columns. If no row comes back, nothing is saved.
                        Dim estacion As DataRow = ayudaF4x_(TmpStaionDT, "", "Ayuda de estaciones", "Clave", "Clave", "Nombre", "Nombre", "", "", "", "")

                        If (estacion IsNot Nothing) Then
                            For i = 0 To (TempGridCheckMarkEstaciones.SelectedCount - 1)
                                Dim rEstacion1 As CLS_iCicloConfigEstacionesInfo = DirectCast(TempGridCheckMarkEstaciones.GetSelectedRow(i), CLS_iCicloConfigEstacionesInfo)


                                ' Each checked station is flagged with CambiarOrden and given the
                                ' chosen row's Clave as SiguienteEstacion. It is saved on its own,
                                ' and the cycle is reloaded once after all saves.
                                rEstacion1.CambiarOrden = True
                                rEstacion1.SiguienteEstacion = estacion.Item("Clave").ToString
                                EstacionBAL.Save(rEstacion1)
                            Next

                            LoadDataCycle()
                            GridControlEstaciones.RefreshDataSource()
                            TempGridCheckMarkEstaciones.ClearSelection()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonCambiar_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try

    End Sub

#Region "Codigo seleccionar regla"
    ''' <summary>
    ''' ClaveEstacion must already hold the chosen station. A FIN station found by cycle and station
    ''' key is rejected. If the lookup returns Nothing, rule creation still goes ahead.
    ''' </summary>
    Private Sub SimpleButtonNuevaRegla_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevaRegla.Click
        Try
            If Not String.IsNullOrEmpty(ClaveEstacion) Then
                'Validar que no sea estacion fin
                Dim rEstacion As CLS_iCicloConfigEstacionesInfo = EstacionBAL.GetEntityObjectByCodeCycleAndCodeStation(TextEditClaveCiclo.EditValue, ClaveEstacion)

                If (rEstacion IsNot Nothing) Then
                    If (rEstacion.EstacionFinal) Then
                        MessageBox.Show("No se puede agregar reglas al fin", "Nuevo", MessageBoxButtons.OK)
                        Exit Sub
                    End If
                End If

                'Creación de la Regla
                Dim NuevaReglaFrm As New RuleConfigForm
                NuevaReglaFrm.BookName = ButtonEditBook.Text
                NuevaReglaFrm.ClaveEstacion = ClaveEstacion 'Estacion a la que se le creara la regla
                NuevaReglaFrm.OrdenEntrga = OrdenEntrega
                NuevaReglaFrm.AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo
                NuevaReglaFrm.ListaEstacionesInfo = ListEstacionesInfo
                NuevaReglaFrm.ClaveCiclo = TextEditClaveCiclo.EditValue
                NuevaReglaFrm.ListaReglasInfo = ListReglasInfo

                'Si se agrego una nueva Regla
                If (NuevaReglaFrm.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                    ' Only an OK result adds the new rule to ListReglasInfo and reloads the rules
                    ' grid. A cancelled dialog changes neither.
                    ListReglasInfo.Add(NuevaReglaFrm.NuevaRegla)
                    LoadGridControlReglas()
                End If
                ' The rule form is disposed explicitly because it was shown with ShowDialog. The
                ' rule selection is then cleared and SelectEstacion(False) runs whatever the
                ' dialog returned.
                NuevaReglaFrm.Dispose()
                TempGridCheckMarkReglas.ClearSelection()
                SelectEstacion(False)
            Else
                MessageBox.Show("No se ha seleccionado una estacion", "Nuevo", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonNuevaRegla_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub TreeListEstaciones_RowClick(sender As Object, e As DevExpress.XtraTreeList.RowClickEventArgs) Handles TreeListEstaciones.RowClick
        Try
            ' A click on any tree row re-runs SelectEstacion(False), the same call made after
            ' adding a rule.
            SelectEstacion(False)
        Catch ex As Exception
            MessageBox.Show($"TreeListEstaciones_RowClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub
#End Region

End Class
