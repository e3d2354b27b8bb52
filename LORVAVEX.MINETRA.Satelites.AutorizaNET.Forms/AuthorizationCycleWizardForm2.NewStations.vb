' Wizard handlers for the stations of an authorization cycle. When the fields page is committed
' for any action other than Modificar, the cycle's station list gets a start station at order 1
' and an end station placed after the highest order. Each new station is saved through
' EstacionBAL, and generic groups and users are created through CreateGenericGroup and
' CreateGenericUser. The new-station button passes the form's station, group, user and
' process-button lists to SignerGroupsForm, takes back what it edits, and keeps the end station
' last by moving it to the highest order plus one. Both paths re-sort with OrdenarEstaciones and
' refresh GridControlEstaciones.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports Ionic.Zip
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects

Partial Public Class AuthorizationCycleWizardForm2
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Grid Control Objetos Seleccionados


    Private Sub WizardPageCampos_PageCommit(sender As Object, e As EventArgs) Handles WizardPageCampos.PageCommit
        Try
            Dim id As Integer = 0
            Dim cls_ObjIBookBAL As New CLS_Book

            ' In Modificar mode nothing is created here; the list is only re-sorted and the grid
            ' refreshed below.
            If AccionPrincipal <> CLS_EnumInfo.AccionesCiclo.Modificar Then

                Dim necinfo As CLS_iCicloConfigEstacionesInfo

                ' With an empty list, the Else branch builds both boundary stations from scratch.
                ' With existing stations, each boundary station is created only if it is missing.
                If ListEstacionesInfo IsNot Nothing And ListEstacionesInfo.Count > 0 Then

                    Dim auxEstaciones As List(Of CLS_iCicloConfigEstacionesInfo) = ListEstacionesInfo.FindAll(Function(x) x.EstacionInicio = True)
                    ' When no start station exists, one is saved and added here. The generic group
                    ' and user for EST-INICIO are created only in the Else branch, when a start
                    ' station already exists.
                    If auxEstaciones IsNot Nothing AndAlso auxEstaciones.Count = 0 Then
                        necinfo = New CLS_iCicloConfigEstacionesInfo
                        necinfo.ClaveCicloEstacion = TextEditClaveCiclo.EditValue
                        necinfo.Clave = "EST-INICIO"
                        necinfo.Nombre = "Inicio"
                        necinfo.Descripcion = "Inicio"
                        necinfo.BookId = ButtonEditBook.Tag
                        necinfo.OrdenEstacion = 1
                        necinfo.SeguirOrden = True
                        necinfo.EstacionInicio = True
                        ' Save returns an identifier, which is copied onto the object before it
                        ' joins the list.
                        id = EstacionBAL.Save(necinfo)
                        necinfo.Id = id
                        ListEstacionesInfo.Add(necinfo)
                    Else
                        CreateGenericGroup(TextEditClaveCiclo.EditValue, "EST-INICIO", "G000_INICIO", "Grupo Genrerico Inicio")
                        CreateGenericUser(TextEditClaveCiclo.EditValue, "EST-INICIO", "G000_INICIO", "U000_INICIO")
                    End If

                    ' The end-station check searches the list again, so it can include a start
                    ' station just added above.
                    auxEstaciones = ListEstacionesInfo.FindAll(Function(x) x.EstacionFinal = True)
                    If auxEstaciones IsNot Nothing AndAlso auxEstaciones.Count = 0 Then
                        ' Takes the current highest order, including any start station added
                        ' above, so the end station sorts after every other one. With orders 1, 2
                        ' and 3 present, the end station gets 4.
                        Dim maxOrden = ListEstacionesInfo.OrderByDescending(Function(x) x.OrdenEstacion).FirstOrDefault.OrdenEstacion
                        necinfo = New CLS_iCicloConfigEstacionesInfo
                        necinfo.ClaveCicloEstacion = TextEditClaveCiclo.EditValue
                        necinfo.Clave = "EST-FIN"
                        necinfo.Nombre = "Fin"
                        necinfo.Descripcion = "Fin"
                        necinfo.BookId = ButtonEditBook.Tag
                        necinfo.OrdenEstacion = maxOrden + 1
                        necinfo.SeguirOrden = True
                        necinfo.EstacionFinal = True
                        id = EstacionBAL.Save(necinfo)
                        necinfo.Id = id
                        ListEstacionesInfo.Add(necinfo)
                    Else
                        CreateGenericGroup(TextEditClaveCiclo.EditValue, "EST-FIN", "G000_FIN", "Grupo Genrerico fin")
                        CreateGenericUser(TextEditClaveCiclo.EditValue, "EST-FIN", "G000_FIN", "U000_FIN")
                    End If

                Else
                    ' Empty list: the start station is added with order 1 before maxOrden is read,
                    ' so maxOrden is 1 and the end station gets order 2. Both boundary stations
                    ' also get their generic group and user on this path.
                    Dim infoIni = New CLS_iCicloConfigEstacionesInfo
                    infoIni.ClaveCicloEstacion = TextEditClaveCiclo.EditValue
                    infoIni.Clave = "EST-INICIO"
                    infoIni.Nombre = "Inicio"
                    infoIni.Descripcion = "Inicio"
                    infoIni.BookId = ButtonEditBook.Tag
                    infoIni.OrdenEstacion = 1
                    infoIni.SeguirOrden = True
                    infoIni.EstacionInicio = True
                    id = EstacionBAL.Save(infoIni)
                    infoIni.Id = id
                    ListEstacionesInfo.Add(infoIni)
                    CreateGenericGroup(TextEditClaveCiclo.EditValue, "EST-INICIO", "G000_INICIO", "Grupo Genrerico Inicio")
                    CreateGenericUser(TextEditClaveCiclo.EditValue, "EST-INICIO", "G000_INICIO", "U000_INICIO")
                    Dim maxOrden = ListEstacionesInfo.OrderByDescending(Function(x) x.OrdenEstacion).FirstOrDefault.OrdenEstacion
                    Dim infoFin = New CLS_iCicloConfigEstacionesInfo
                    infoFin.ClaveCicloEstacion = TextEditClaveCiclo.EditValue
                    infoFin.Clave = "EST-FIN"
                    infoFin.Nombre = "Fin"
                    infoFin.Descripcion = "Fin"
                    infoFin.BookId = ButtonEditBook.Tag
                    infoFin.OrdenEstacion = maxOrden + 1
                    infoFin.SeguirOrden = True
                    infoFin.EstacionFinal = True
                    id = EstacionBAL.Save(infoFin)
                    infoFin.Id = id
                    ListEstacionesInfo.Add(infoFin)
                    CreateGenericGroup(TextEditClaveCiclo.EditValue, "EST-FIN", "G000_FIN", "Grupo Genrerico fin")
                    CreateGenericUser(TextEditClaveCiclo.EditValue, "EST-FIN", "G000_FIN", "U000_FIN")
                End If
            End If
            ' Runs on every path, including Modificar, so the grid always shows the stations in
            ' their sorted order.
            OrdenarEstaciones()
            GridControlEstaciones.RefreshDataSource()

        Catch ex As Exception
            ' Any failure, including one from EstacionBAL.Save or from the generic group and user
            ' calls, is reported in a message box. Stations added to the list before the failure
            ' stay there.
            MessageBox.Show($"WizardPageCampos_PageCommit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the station editor for a new station, merges its result into this form's lists, and
    ''' keeps the end station at the highest order.
    ''' </summary>
    Private Sub SimpleButtonNuevo_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevo.Click
        Try

            Dim xresult As DialogResult
            xresult = New DialogResult
            ' The dialog receives the form's own list references, so it works with the current
            ' stations, signer groups, signer users and process buttons.
            Dim ObjectX = New SignerGroupsForm
            ObjectX.BookId = ButtonEditBook.Tag
            ObjectX.ClaveCiclo = TextEditClaveCiclo.EditValue
            ObjectX.AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo
            ObjectX.BookName = ButtonEditBook.Text
            ObjectX.ListaEstacionesOrigenIno = ListEstacionesInfo
            ObjectX.ListGruposFirmantes = ListGruposFirmantesInfo
            ObjectX.ListUsuariosFirmantes = ListUsuariosFirmantesInfo
            ObjectX.ListGruposProcesos = ListBotonesProcesoInfo
            ObjectX.NuevaEstacion = True
            ObjectX.EditarEstacion = False
            xresult = ObjectX.ShowDialog
            ' Selection in the check-mark grid is cleared whatever the dialog returns.
            TempGridCheckMarkEstaciones.ClearSelection()
            If xresult = DialogResult.Cancel Then
                MessageBox.Show("Estacion cancelada", "Nueva Estacion", MessageBoxButtons.OK)

                ' Even after Cancel the dialog may hold a new station. In that case the cycle is
                ' reloaded and the end station is moved after it.
                If ObjectX.NuevaEstacionInfo IsNot Nothing Then
                    LoadDataCycle()
                    Dim auxObjectInfo As CLS_iCicloConfigEstacionesInfo = ListEstacionesInfo.FindAll(Function(x) x.EstacionFinal = True).FirstOrDefault
                    If auxObjectInfo IsNot Nothing Then
                        ' maxOrden includes the end station itself, so the end station always
                        ' moves to one above the current highest order. If the end station is at 3
                        ' and a new station took 4, the end station becomes 5.
                        Dim maxOrden = ListEstacionesInfo.OrderByDescending(Function(x) x.OrdenEstacion).FirstOrDefault.OrdenEstacion
                        auxObjectInfo.OrdenEstacion = maxOrden + 1
                        EstacionBAL.Save(auxObjectInfo)
                    End If
                    OrdenarEstaciones()
                    GridControlEstaciones.RefreshDataSource()
                End If

            ElseIf xresult = DialogResult.OK Then
                If ObjectX.NuevaEstacionInfo IsNot Nothing Then

                    Dim stationKey = ObjectX.NuevaEstacionInfo.Clave

                    ' The dialog's lists replace the form's, so changes made there to groups,
                    ' users and process buttons are kept.
                    ListGruposFirmantesInfo = ObjectX.ListGruposFirmantes
                    ListUsuariosFirmantesInfo = ObjectX.ListUsuariosFirmantes
                    ListBotonesProcesoInfo = ObjectX.ListGruposProcesos
                    ' A first station is added as it is, with no end station to move, since none
                    ' can exist yet.
                    If ListEstacionesInfo.Count = 0 Then
                        ListEstacionesInfo.Add(ObjectX.NuevaEstacionInfo)
                        ListEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion)
                        GridControlEstaciones.RefreshDataSource()

                    ElseIf ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                        ' Stations are matched by Clave. If one with the new station's key is
                        ' already listed, nothing is added or reordered.
                        Dim auxList As List(Of CLS_iCicloConfigEstacionesInfo) = ListEstacionesInfo.FindAll(Function(x) x.Clave = stationKey)
                        If auxList Is Nothing Or auxList.Count = 0 Then
                            ListEstacionesInfo.Add(ObjectX.NuevaEstacionInfo)
                            Dim auxObjectInfo As CLS_iCicloConfigEstacionesInfo = ListEstacionesInfo.FindAll(Function(x) x.EstacionFinal = True).FirstOrDefault
                            If auxObjectInfo IsNot Nothing Then
                                Dim maxOrden = ListEstacionesInfo.OrderByDescending(Function(x) x.OrdenEstacion).FirstOrDefault.OrdenEstacion
                                auxObjectInfo.OrdenEstacion = maxOrden + 1
                                EstacionBAL.Save(auxObjectInfo)
                            End If
                            OrdenarEstaciones()
                            GridControlEstaciones.RefreshDataSource()
                        End If
                    End If
                End If
                ' The cycle is reloaded after any OK result, whether or not a new station was
                ' added.
                LoadDataCycle()
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonNuevo_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub


End Class
