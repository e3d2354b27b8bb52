' Helper routines for the authorization cycle wizard. They move the cycle record between CicloInfo
' and the general data editors. They load the cycle's stations, rules, processes, signer groups
' and signer users into form-level lists and grids. They also drive the two process editing
' panels: one for processes attached to a station, one for processes of the whole cycle. Shared
' state sits in form fields such as CicloInfo, CicloEstacion, ListEstacionesInfo, ListReglasInfo,
' ClaveEstacion and ClaveEstacionE. The Select routines must set the station key before the
' per-station process is bound. Most methods catch their own exceptions and show a message naming
' the method, so callers carry on after a failure.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraTreeList.Columns
Imports LORVAVEX.MINETRA.CoreFoundation.ABCP
Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Windows.Presentation
Imports LORVAVEX.MINETRA.WinForms

Partial Class AuthorizationCycleWizardForm2
    Inherits eBookGeneralRibbonForm

#Region "Métodos"
    ''' <summary>
    ''' Fills the general data page from CicloInfo, the reverse of EndBindingCiclo. Each key goes
    ''' into a Tag and the readable text into Text, so EndBindingCiclo can read the keys back from
    ''' the Tags.
    ''' </summary>
    Private Sub LoadCiclo()
        Try
            With CicloInfo
                TextEditClaveCiclo.Text = .Clave
                MemoEditDescripcion.Text = .Descripcion
                TextEditNombreCiclo.Text = .Nombre
                ButtonEditBook.Tag = .BookId
                ButtonEditBook.Text = .DocumentoDigital
                CheckEditFiltrarBook.Checked = .UsarFiltro
                ' The filter editor is filled only when filtering is on and a filter id is stored.
                ' If no row of the book's filter table matches, the editor keeps whatever it held
                ' before.
                If .UsarFiltro Then
                    If .IdFiltro > 0 Then
                        Dim DTFilter As DataTable = EstacionBAL.GetFilterSimpleHelpTable(.BookId)
                        ' Builds a DataTable filter expression from the stored id; IdFiltro 12
                        ' gives "NUM_DOC=12", and the first matching row supplies the key and the
                        ' description.
                        Dim drFiltro As DataRow() = DTFilter.Select(String.Format("NUM_DOC={0}", .IdFiltro))
                        If drFiltro.Length > 0 Then
                            ButtonEditFiltro.Tag = drFiltro(0)("NUM_DOC")
                            ButtonEditFiltro.Text = drFiltro(0)("FilterDescrip")
                        End If
                    End If
                End If
                ' The cycle stores the supervisor by initials. The user is looked up so the name
                ' can be shown, while the initials go back into the Tag for saving.
                If Not String.IsNullOrEmpty(.Supervisor) Then
                    Dim BLUsuario As New CLS_User
                    Dim UsuarioInfo As New CLS_UserInfo
                    UsuarioInfo = BLUsuario.GetUser(.Supervisor)
                    ButtonEditSupervisor.Tag = UsuarioInfo.Initials
                    ButtonEditSupervisor.Text = UsuarioInfo.Name
                End If
                ' ActualizarCada is shown in the minutes editor unchanged, and EndBindingCiclo
                ' reads it back with CInt.
                TextEditMinutos.EditValue = .ActualizarCada
            End With
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadCiclo: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Inverse of LoadCiclo: copies the general data page into CicloInfo, which is saved at Finish.
    ''' Tags hold the keys (book id, filter NUM_DOC, supervisor initials). Without the filter check
    ''' IdFiltro goes back to 0.
    ''' </summary>
    Private Sub EndBindingCiclo()
        Try
            With CicloInfo
                .Clave = Convert.ToString(TextEditClaveCiclo.EditValue)
                .Nombre = TextEditNombreCiclo.Text
                .Descripcion = MemoEditDescripcion.Text
                ' CInt turns an empty Tag (Nothing) into 0. An exception on any line stops the
                ' copy there: earlier fields keep their new values and later fields keep their old
                ' ones.
                .BookId = CInt(ButtonEditBook.Tag)
                .DocumentoDigital = ButtonEditBook.Text
                .UsarFiltro = CheckEditFiltrarBook.Checked
                ' The filter Tag may hold the DataRow value set by LoadCiclo or the string set by
                ' GetHelp; CInt accepts both, so "12" and 12 both give 12.
                .IdFiltro = If(CheckEditFiltrarBook.Checked, CInt(ButtonEditFiltro.Tag), 0)
                .Supervisor = Convert.ToString(ButtonEditSupervisor.Tag)
                .ActualizarCada = CInt(TextEditMinutos.EditValue)
            End With
        Catch ex As Exception
            MessageBox.Show(String.Format("EndBindingCiclo: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' View mode: the loaded cycle stays visible but its data and lists cannot be changed. The
    ''' stations' Modificar button stays on, because it opens a station read-only in this mode.
    ''' </summary>
    Private Sub LockControls()
        Try
            ' The list covers editors and action buttons on every page. The cycle key and book
            ' editors are not in it and keep their current state.
            For Each Editor As Control In New Control() {TextEditNombreCiclo, MemoEditDescripcion, CheckEditFiltrarBook, ButtonEditFiltro,
                ButtonEditSupervisor, TextEditMinutos, SimpleButtonNuevoFiltro, SimpleButtonNuevo, SimpleButtonEliminar, SimpleButtonCambiar,
                SimpleButtonNuevoCampo, SimpleButtonModificarCampo, SimpleButtonELiminarCampo, SimpleButtonNuevaRegla, SimpleButtonModificarRegla,
                SimpleButtonEliminarRegla, SimpleButtonNuePxE, SimpleButtonModPxE, SimpleButtonEliPxE, SimpleButtonNuevoProceso,
                SimpleButtonModificarProceso, SimpleButtonEliminarProceso, CheckEditEjcutarCiclo}
                Editor.Enabled = False
            Next
        Catch ex As Exception
            MessageBox.Show(String.Format("LockControls: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' OptionHelp: 0 processes, 1 filters of the cycle's book, 2 users (supervisor). Any other value
    ''' does nothing. The sender is late bound: Tag gets the key and Text what is shown.
    ''' </summary>
    Private Sub GetHelp(ByVal sender As Object, ByVal OptionHelp As Integer)
        Try
            Dim Table As DataTable
            Dim DtSel As DataRow
            Select Case OptionHelp
                Case 0 '\\ Help proceso
                    SetProgramMessage("Obteniendo la tabla de Procesos...")
                    Table = New CLS_CicloDeFirmasBAL().GetProcessHelpTable
                    ' The picker gets the table, a title and pairs of column name and caption, and
                    ' returns the chosen row. When it returns Nothing the sender is left as it
                    ' was.
                    DtSel = PROCNASA.Funciones.ayudaF4x_(Table, "", "Ayuda de Procesos", Table.Columns(0).ColumnName, "Id", Table.Columns(1).ColumnName, "Nombre", Table.Columns(2).ColumnName, "Clave", "", "")
                    If DtSel IsNot Nothing Then
                        ' Tag is stored as a string, so code that later reads it as an id converts
                        ' it, as EndBindingCiclo and EndBindingCycleProcess2 do.
                        sender.Tag = DtSel(Table.Columns(0).ColumnName).ToString()
                        sender.Text = DtSel(Table.Columns(1).ColumnName).ToString()
                    End If

                Case 1 '\\ Help filtro
                    SetProgramMessage("Obteniendo la tabla de filtros...")
                    ' The filter list depends on the book key in ButtonEditBook.Tag, so a book has
                    ' to be chosen before filters can be picked. An empty or missing table shows a
                    ' notice instead of the picker.
                    Table = EstacionBAL.GetFilterSimpleHelpTable(ButtonEditBook.Tag)
                    If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then
                        DtSel = PROCNASA.Funciones.ayudaF4x_(Table, "", "Ayuda de Filtros", Table.Columns(0).ColumnName, "NUM_DOC", Table.Columns(1).ColumnName, "FilterString", Table.Columns(2).ColumnName, "FilterDescrip", "", "")
                        If DtSel IsNot Nothing Then
                            sender.Tag = DtSel(Table.Columns(0).ColumnName).ToString()
                            ' The shown text comes from column 2, the description, not column 1,
                            ' which holds the filter string itself.
                            sender.Text = DtSel(Table.Columns(2).ColumnName).ToString()
                        End If
                    Else
                        MessageBox.Show("No existen filtros del Book Origen del para desplegar")
                    End If

                Case 2 '\\ Help supervisor
                    SetProgramMessage("Obteniendo la tabla de usuarios...")
                    ' Same user table as NewSignerUserForm: column 1 holds the initials, column 2 the login.
                    Table = New CLS_User().GetSimpleHelpTable()
                    ' Column 0 of the user table is left out of the picker; only initials and
                    ' login are offered.
                    DtSel = PROCNASA.Funciones.ayudaF4x_(Table, "", "Ayuda de Usuarios", Table.Columns(1).ColumnName, "Iniciales", Table.Columns(2).ColumnName, "Usuario", "", "", "", "")
                    If DtSel IsNot Nothing Then
                        sender.Tag = DtSel(Table.Columns(1).ColumnName).ToString()
                        sender.Text = DtSel(Table.Columns(2).ColumnName).ToString()
                    End If
            End Select
        Catch ex As Exception
            MessageBox.Show(String.Format("GetHelp: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Loads every list that depends on the current cycle key: free fields, stations, rules per
    ''' station, processes per station, cycle processes, signer groups, signer users and process
    ''' buttons. The grids for stations and cycle processes are bound here.
    ''' </summary>
    Private Sub LoadDataCycle()
        Try
            'Cargar la lista de campos libres del libro de esta ensamble
            ListFieldsBookInfo = FieldBookBAL.GetListEntityObject(CicloInfo.Clave)
            ' An empty list replaces Nothing, so later code can search ListFieldsBookInfo without
            ' a null check.
            If ListFieldsBookInfo Is Nothing Then ListFieldsBookInfo = New List(Of CLS_iCIcloFieldsBookDD_Info)
            ' CicloEstacion falls back to the key typed in the editor when it has not been set,
            ' and it is then used to read stations and signer groups.
            If String.IsNullOrEmpty(CicloEstacion) Then CicloEstacion = TextEditClaveCiclo.EditValue
            'Carga el grid de etapas
            ListEstacionesInfo = EstacionBAL.GetStationsList(CicloEstacion)
            ' The stations are sorted by OrdenEstacion before binding; stations with orders 3, 1,
            ' 2 are shown as 1, 2, 3.
            If ListEstacionesInfo IsNot Nothing Then ListEstacionesInfo = ListEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion).ToList()
            GridControlEstaciones.DataSource = ListEstacionesInfo
            GridControlEstaciones.RefreshDataSource()
            ' The rules tree shows the same list as the grid, as Load binds it.
            TreeListEstaciones.DataSource = ListEstacionesInfo
            ' Rules are loaded only when stations exist; with none, ListReglasInfo keeps whatever
            ' it held before.
            If ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                'Carga de la lista de reglas para cada estacion
                ListReglasInfo = ReglaBAL.ListRulesStation(ListEstacionesInfo)
            End If
            'Cargar la lista de procesos del libro de esta ensamble
            ListProcesosEstacionesInfo = ProcesosEstacionBAL.GetListProcessObject(CicloInfo.Clave)
            'Cargar la lista de procesos del ciclo
            ListaProcesosCicloInfo = ProcesosCicloBAL.GetListProcessObject2(CicloInfo.Clave)
            'Carga el grid de procesos
            ListaProcesosCicloInfo = ListaProcesosCicloInfo.OrderBy(Function(x) x.Id).ToList()
            GridControlProcesos.DataSource = ListaProcesosCicloInfo
            If ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                ' The group list is rebuilt on each load by joining the groups of every station,
                ' each read by station key and CicloEstacion.
                ListGruposFirmantesInfo = New List(Of CLS_iCicloConfigGruposFirmantesInfo)
                'Cargar lista de grupos de firmas
                For Each estacionInfo In ListEstacionesInfo
                    Dim lstgrupos As List(Of CLS_iCicloConfigGruposFirmantesInfo) =
                            GruposFirmantesBAL.ListGroupsSignatories(estacionInfo.Clave, CicloEstacion)
                    If lstgrupos IsNot Nothing AndAlso lstgrupos.Count > 0 Then
                        ListGruposFirmantesInfo.AddRange(lstgrupos)
                    End If
                Next
                If ListGruposFirmantesInfo IsNot Nothing AndAlso ListGruposFirmantesInfo.Count > 0 Then
                    'Cargar la lista de los usuarios firmantes
                    Dim lstUsuariosFirmantes As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) =
                        UsuariosFirmantesBAL.SigningUsersList(ListGruposFirmantesInfo)
                    If lstUsuariosFirmantes IsNot Nothing AndAlso lstUsuariosFirmantes.Count > 0 Then
                        ' AddRange appends to ListUsuariosFirmantesInfo rather than replacing it.
                        ' The list must already exist, and entries from an earlier load stay in
                        ' it.
                        ListUsuariosFirmantesInfo.AddRange(lstUsuariosFirmantes)
                    End If
                    'Cargar la lista de los botones de procesos
                    Dim lstBotonesProcesos As List(Of CLS_iCicloGrupoProcesoInfo) =
                    BotonesProcesoBAL.GroupProcessesList(ListGruposFirmantesInfo)
                    If lstBotonesProcesos IsNot Nothing AndAlso lstBotonesProcesos.Count > 0 Then
                        ' ListBotonesProcesoInfo is appended to in the same way as the signer
                        ' users list.
                        ListBotonesProcesoInfo.AddRange(lstBotonesProcesos)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadDataCycle: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the rules of the station in ClaveEstacion. The rules are filtered from ListReglasInfo,
    ''' sorted, and turned into a DataSet whose "Encabezado" table feeds the rules grid.
    ''' </summary>
    Private Sub LoadGridControlReglas()
        Try
            Dim lstReglas As New List(Of CLS_iCicloReglasInfo)
            lstReglas = ListReglasInfo.FindAll(Function(x) x.ClaveEstacion = ClaveEstacion)
            ' Sorts by cycle, then station, then Id. Within one station this comes down to rule Id
            ' order.
            lstReglas = lstReglas.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveEstacion).ThenBy(Function(x) x.Id).ToList()
            Dim dsReglas As DataSet = ReglaBAL.ConvertDatasetRegla(lstReglas)
            GridViewReglas.ViewCaption = String.Format("Estacion: {0}", ClaveEstacion)
            GridControlReglas.DataSource = dsReglas.Tables("Encabezado")
            ' Expanding every group shows the rows of all grouped rules at once.
            GridViewReglas.ExpandAllGroups()
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadGridControlReglas: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Orders ListEstacionesInfo by OrdenEstacion in place, so the grid and the tree that hold this
    ''' same list show the new order.
    ''' </summary>
    Private Sub OrdenarEstaciones()
        ' ToList makes the sorted copy before Clear runs. A lazy OrderBy over the same list would
        ' be empty once the list is cleared.
        Dim EstacionesOrdenadas As List(Of CLS_iCicloConfigEstacionesInfo) = ListEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion).ToList()
        ListEstacionesInfo.Clear()
        ListEstacionesInfo.AddRange(EstacionesOrdenadas)
    End Sub
    ''' <summary>
    ''' Reads the focused node of the rules tree into ClaveEstacion and OrdenEntrega, then shows
    ''' that station's rules. With isClick the first node is selected first. Unlike the other
    ''' helpers it has no error handler, so a missing focused node or a non-numeric order raises to
    ''' the caller.
    ''' </summary>
    Private Sub SelectEstacion(Optional isClick As Boolean = False)
        If TreeListEstaciones IsNot Nothing And isClick Then
            TreeListEstaciones.Nodes(0).Selected = True
        End If
        ClaveEstacion = TreeListEstaciones.FocusedNode.GetDisplayText("Clave")
        ' The order is read as display text and converted back to an integer, so the column must
        ' show a plain number.
        OrdenEntrega = CType(TreeListEstaciones.FocusedNode.GetDisplayText("OrdenEstacion"), Integer)
        ' With no rules loaded, only the station key and order are updated and the rules grid
        ' keeps its old content.
        If ListReglasInfo Is Nothing OrElse ListReglasInfo.Count = 0 Then Exit Sub
        GridViewReglas.ViewCaption = String.Format("Estacion: [{0}]", ClaveEstacion)
        Dim ListReglasSeleccionada As New List(Of CLS_iCicloReglasInfo)
        ' Unlike LoadGridControlReglas, the selected rules are not sorted before conversion.
        ListReglasSeleccionada = ListReglasInfo.FindAll(Function(x) x.ClaveEstacion = ClaveEstacion)
        Dim DSOrigen = ReglaBAL.ConvertDatasetRegla(ListReglasSeleccionada)
        GridViewReglas.ViewCaption = String.Format("Estacion: {0}", ClaveEstacion)
        GridControlReglas.DataSource = DSOrigen.Tables("Encabezado")
        GridViewReglas.ExpandAllGroups()
        ' Seleccion marks that a station has been picked in the rules tree.
        Seleccion = True
    End Sub

#End Region

#Region "Procedimiento de pestaña Panel Procesos"

#Region "Metodos"
    ''' <summary>
    ''' Opens the station process editor. New, modify and delete are disabled while confirm and
    ''' cancel are shown, so only one edit runs at a time.
    ''' </summary>
    Private Sub ViewNewAndModifyProcess2()
        LayoutControlItemProcbyEstacion.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        SimpleButtonNuePxE.Enabled = False
        SimpleButtonModPxE.Enabled = False
        SimpleButtonEliPxE.Enabled = False
        SimpleButtonConPxE.Enabled = True
        SimpleButtonCanPxE.Enabled = True
        SimpleButtonCanPxE.Visible = True
        SimpleButtonConPxE.Visible = True
    End Sub
    ''' <summary>
    ''' Closes the station process editor and restores the list buttons. This is the reverse of
    ''' ViewNewAndModifyProcess2.
    ''' </summary>
    Private Sub HideNewAndModifyProcess2()
        LayoutControlItemProcbyEstacion.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        SimpleButtonNuePxE.Enabled = True
        SimpleButtonModPxE.Enabled = True
        SimpleButtonEliPxE.Enabled = True
        SimpleButtonConPxE.Enabled = False
        SimpleButtonCanPxE.Enabled = False
        SimpleButtonCanPxE.Visible = False
        SimpleButtonConPxE.Visible = False
        ' Key, name, check boxes and process names are cleared; the Tags and parameter editors
        ' keep their last values.
        TextEditcveProcesoE.Text = ""
        TextEditNombreProcesoE.Text = ""
        CheckEditAutorizarE.Checked = False
        ButtonEditProcesoAutorizarE.Text = ""
        CheckEditRechazarE.Checked = False
        ButtonEditProcesoRechazarE.Text = ""
    End Sub
    ''' <summary>
    ''' Fills the station process editor from the form field NuevoProcesoEstacionInfo; the parameter
    ''' is not read. Process names are looked up by Id in the process help table.
    ''' </summary>
    Private Sub LoadCycleProcess2(NuevoProcesoInfo As CLS_iCicloProcesosEstacionesInfo)
        Try
            Dim procesoBAL As New CLS_CicloDeFirmasBAL
            Dim dtProceso As DataTable = procesoBAL.GetProcessHelpTable
            Dim drProceso As DataRow()
            With NuevoProcesoEstacionInfo
                TextEditcveProcesoE.EditValue = .ClaveProceso
                TextEditNombreProcesoE.EditValue = .Nombre
                CheckEditAutorizarE.Checked = .Autorizar
                If .Autorizar Then
                    ' With ProcesoAutorizar 7 the expression is "Id=7". If no row matches, the
                    ' button edit keeps its previous Tag and text.
                    drProceso = dtProceso.Select(String.Format("Id={0}", .ProcesoAutorizar))
                    If drProceso IsNot Nothing AndAlso drProceso.Length > 0 Then
                        ButtonEditProcesoAutorizarE.Tag = drProceso(0)("Id")
                        ButtonEditProcesoAutorizarE.EditValue = drProceso(0)("Nombre")
                    End If
                    TextEditParametrosAutorizarE.EditValue = .ParametrosAutorizar
                End If
                CheckEditRechazarE.Checked = .Rechazar
                If .Rechazar Then
                    drProceso = dtProceso.Select(String.Format("Id={0}", .ProcesoRechazar))
                    If drProceso IsNot Nothing AndAlso drProceso.Length > 0 Then
                        ButtonEditProcesoRechazarE.Tag = drProceso(0)("Id")
                        ButtonEditProcesoRechazarE.EditValue = drProceso(0)("Nombre")
                    End If
                    TextEditParametrosRechazarE.EditValue = .ParametrosRechazado
                End If
                ' TipoProceso is used directly as the combo index, so its values follow the order
                ' of the combo items.
                ComboBoxEditTipoE.SelectedIndex = .TipoProceso

            End With
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadCycleProcess2: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub
    ''' <summary>
    ''' Process-tab counterpart of SelectEstacion. It reads the focused station of the process tree
    ''' into ClaveEstacionE and shows the processes attached to it.
    ''' </summary>
    Private Sub SelectEstacion2(Optional isClick As Boolean = False)
        If TreeListEscacionesProc IsNot Nothing And isClick Then
            TreeListEscacionesProc.Nodes(0).Selected = True
        End If
        ClaveEstacionE = TreeListEscacionesProc.FocusedNode.GetDisplayText("Clave")
        ' The process grid is refreshed only when rules are loaded; otherwise only ClaveEstacionE
        ' changes.
        If ListReglasInfo IsNot Nothing AndAlso ListReglasInfo.Count > 0 Then
            Dim lstProcesos As New List(Of CLS_iCicloProcesosEstacionesInfo)
            lstProcesos = ListProcesosEstacionesInfo.FindAll(Function(x) x.ClaveEstacion = ClaveEstacionE)
            Dim dsProcesos As DataSet = ProcesosEstacionBAL.ConvertDatasetStationProcess(lstProcesos)
            GridViewProcessE.ViewCaption = String.Format("Estacion: {0}", ClaveEstacionE)
            GridControlProcessE.DataSource = dsProcesos.Tables("Encabezado")
            GridViewProcessE.ExpandAllGroups()
            ' SeleccionE marks that a station has been picked in the process tree.
            SeleccionE = True
        End If
    End Sub
    ''' <summary>
    ''' Checks every rule instead of stopping at the first failure, so several messages can appear
    ''' and focus ends on the last failing editor. The result is False if any check failed, and also
    ''' after an exception, because the function then ends without a Return.
    ''' </summary>
    Private Function ValidateProcessE() As Boolean
        Try
            Dim ProcesoBAL As New CLS_ProgramParametersBAL
            Dim ListParametros As List(Of CLS_ProgramParametersInfo)
            Dim isValid As Boolean = True
            ' EditValue is converted to a string for the test, so both Nothing and "" count as
            ' missing.
            If String.IsNullOrEmpty(TextEditcveProcesoE.EditValue) Then
                MessageBox.Show("El campo clave proceso es obligatorio.", "Validar", MessageBoxButtons.OK)
                TextEditcveProcesoE.Focus()
                isValid = False
            End If
            If String.IsNullOrEmpty(TextEditNombreProcesoE.EditValue) Then
                MessageBox.Show("El campo nombre proceso es obligatorio.", "Validar", MessageBoxButtons.OK)
                TextEditNombreProcesoE.Focus()
                isValid = False
            End If

            If CheckEditAutorizarE.Checked Then
                If String.IsNullOrEmpty(ButtonEditProcesoAutorizarE.EditValue) Then
                    MessageBox.Show("No se ha seleccionado un proceso de autorizacion.", "Validar", MessageBoxButtons.OK)
                    ButtonEditProcesoAutorizarE.Focus()
                    isValid = False
                Else
                    ' Parameters are required only when the chosen process has program parameters
                    ' defined, found by the process id in the Tag.
                    ListParametros = ProcesoBAL.GetEntityObjectsList(ButtonEditProcesoAutorizarE.Tag)
                    If ListParametros IsNot Nothing AndAlso ListParametros.Count > 0 Then
                        If String.IsNullOrEmpty(TextEditParametrosAutorizarE.EditValue) Then
                            MessageBox.Show("No se ha capturado los parametros del proceso de autorizacion.", "Validar", MessageBoxButtons.OK)
                            TextEditParametrosAutorizarE.Focus()
                            isValid = False
                        End If
                    End If
                End If
            End If
            If CheckEditRechazarE.Checked Then
                If String.IsNullOrEmpty(ButtonEditProcesoRechazarE.EditValue) Then
                    MessageBox.Show("No se ha seleccionado un proceso de rechazo.", "Validar", MessageBoxButtons.OK)
                    ButtonEditProcesoRechazarE.Focus()
                    isValid = False
                Else
                    ListParametros = ProcesoBAL.GetEntityObjectsList(ButtonEditProcesoRechazarE.Tag)
                    If ListParametros IsNot Nothing AndAlso ListParametros.Count > 0 Then
                        If String.IsNullOrEmpty(TextEditParametrosRechazarE.EditValue) Then
                            MessageBox.Show("No se ha capturado los parametros del proceso de rechazo.", "Validar", MessageBoxButtons.OK)
                            TextEditParametrosRechazarE.Focus()
                            isValid = False
                        End If
                    End If
                End If
            End If
            Return isValid
        Catch ex As Exception
            MessageBox.Show(String.Format("ValidateProcessE: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Function
    ''' <summary>
    ''' Copies the station process editor into the given object, saves it through
    ''' ProcesosEstacionBAL and writes the returned id back. The station key comes from
    ''' ClaveEstacionE, so SelectEstacion2 must have run. On error the message is shown and Nothing
    ''' is returned.
    ''' </summary>
    Private Function EndBindingCycleProcessE(NewProcessInfo As CLS_iCicloProcesosEstacionesInfo)
        Try
            Dim processid As Integer
            With NewProcessInfo
                .ClaveCiclo = Convert.ToString(TextEditClaveCiclo.EditValue)
                .ClaveProceso = Convert.ToString(TextEditcveProcesoE.EditValue)
                .ClaveEstacion = ClaveEstacionE
                .Nombre = Convert.ToString(TextEditNombreProcesoE.EditValue)
                .Autorizar = CheckEditAutorizarE.Checked
                ' When a check box is off, the process id and parameters already on the object are
                ' left unchanged rather than cleared.
                If CheckEditAutorizarE.Checked Then
                    .ProcesoAutorizar = ButtonEditProcesoAutorizarE.Tag
                    .ParametrosAutorizar = Convert.ToString(TextEditParametrosAutorizarE.EditValue)
                End If
                .Rechazar = CheckEditRechazarE.Checked
                If CheckEditRechazarE.Checked Then
                    .ProcesoRechazar = ButtonEditProcesoRechazarE.Tag
                    .ParametrosRechazado = Convert.ToString(TextEditParametrosRechazarE.EditValue)
                End If
                .TipoProceso = ComboBoxEditTipoE.SelectedIndex
            End With
            processid = ProcesosEstacionBAL.Save(NewProcessInfo)
            ' The id returned by Save is copied onto the same object, so the caller's reference
            ' carries the stored id.
            NewProcessInfo.Id = processid
            Return NewProcessInfo
        Catch ex As Exception
            MessageBox.Show(String.Format("EndBindingCycleProcessE: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Function


#End Region

#End Region

#Region "Procedimiento de pestaña Panel Procesos"

#Region "Metodos"
    ''' <summary>
    ''' Opens the cycle process editor and swaps the list buttons for confirm and cancel, just as
    ''' ViewNewAndModifyProcess2 does for station processes.
    ''' </summary>
    Private Sub ViewNewAndModifyProcess()
        LayoutControlItemPanelProcesos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        SimpleButtonNuevoProceso.Enabled = False
        SimpleButtonModificarProceso.Enabled = False
        SimpleButtonEliminarProceso.Enabled = False
        SimpleButtonConfirmarProceso.Enabled = True
        SimpleButtonCancelarProceso.Enabled = True
        SimpleButtonConfirmarProceso.Visible = True
        SimpleButtonCancelarProceso.Visible = True
    End Sub
    ''' <summary>
    ''' Closes the cycle process editor and clears its key, name, check boxes and process names;
    ''' Tags and parameter editors keep their values.
    ''' </summary>
    Private Sub HideNewAndModifyProcess()
        LayoutControlItemPanelProcesos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        SimpleButtonNuevoProceso.Enabled = True
        SimpleButtonModificarProceso.Enabled = True
        SimpleButtonEliminarProceso.Enabled = True
        SimpleButtonConfirmarProceso.Enabled = False
        SimpleButtonCancelarProceso.Enabled = False
        SimpleButtonConfirmarProceso.Visible = False
        SimpleButtonCancelarProceso.Visible = False
        TextEditcveProceso.Text = ""
        TextEditNombreProceso.Text = ""
        CheckEditAutorizar.Checked = False
        ButtonEditProcesoAutorizar.Text = ""
        CheckEditRechazar.Checked = False
        ButtonEditProcesoRechazar.Text = ""
    End Sub

    ''' <summary>
    ''' Same checks as ValidateProcessE without the parameter rule. Every failure shows its own
    ''' message, and an exception makes the function end with False.
    ''' </summary>
    Private Function ValidateProcess() As Boolean
        Try
            Dim isValid As Boolean = True

            If String.IsNullOrEmpty(TextEditcveProceso.EditValue) = True Then
                MessageBox.Show("El campo clave proceso es obligatorio.", "Validar", MessageBoxButtons.OK)
                TextEditcveProceso.Focus()
                isValid = False
            End If

            If String.IsNullOrEmpty(TextEditNombreProceso.EditValue) = True Then
                MessageBox.Show("El campo nombre proceso es obligatorio.", "Validar", MessageBoxButtons.OK)
                TextEditNombreProceso.Focus()
                isValid = False
            End If

            If CheckEditAutorizar.Checked = True Then
                If String.IsNullOrEmpty(ButtonEditProcesoAutorizar.EditValue) = True Then
                    MessageBox.Show("No se ha seleccionado un proceso de autorizacion.", "Validar", MessageBoxButtons.OK)
                    ButtonEditProcesoAutorizar.Focus()
                    isValid = False
                End If
            End If

            If CheckEditRechazar.Checked = True Then
                If String.IsNullOrEmpty(ButtonEditProcesoRechazar.EditValue) = True Then
                    MessageBox.Show("No se ha seleccionado un proceso de rechazo.", "Validar", MessageBoxButtons.OK)
                    ButtonEditProcesoRechazar.Focus()
                    isValid = False
                End If
            End If

            Return isValid

        Catch ex As Exception
            MessageBox.Show(String.Format("ValidateProcess: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Function

    ''' <summary>
    ''' Fills the caller's object in place and returns it. Its Id is left untouched, so an existing
    ''' record stays identified. On error it returns Nothing.
    ''' </summary>
    Private Function EndBindingCycleProcess2(ByRef NuevoProcesoInfo As CLS_iCicloProcesosInfo) As CLS_iCicloProcesosInfo
        Try
            With NuevoProcesoInfo
                .ClaveCiclo = TextEditClaveCiclo.EditValue
                .ClaveProceso = TextEditcveProceso.EditValue
                .Nombre = TextEditNombreProceso.EditValue
                .Autorizar = CheckEditAutorizar.Checked
                If CheckEditAutorizar.Checked Then
                    ' The Tag may be a string set by GetHelp or the Id value set by
                    ' LoadCycleProcess; the assignment converts it to the property's type.
                    .ProcesoAutorizar() = ButtonEditProcesoAutorizar.Tag
                    .ParametrosAutorizar = TextEditParametrosAutorizar.EditValue
                End If
                .Rechazar = CheckEditRechazar.Checked
                If CheckEditRechazar.Checked Then
                    .ProcesoRechazar() = ButtonEditProcesoRechazar.Tag
                    .ParametrosRechazado = TextEditParametrosRechazar.EditValue
                End If
                .TipoProceso = ComboBoxEditTipo.SelectedIndex
            End With
            Return NuevoProcesoInfo
        Catch ex As Exception
            MessageBox.Show(String.Format("EndBindingGrupoFirmante: {0}", ex.Message), "Error", MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills the cycle process editor from the given object and resolves process names by Id.
    ''' Unlike LoadCycleProcess2, it reads the first matching row without checking. An unknown id
    ''' raises, the catch reports it, and the remaining editors stay unfilled.
    ''' </summary>
    Private Sub LoadCycleProcess(ByVal NuevoProcesoInfo As CLS_iCicloProcesosInfo)
        Try
            Dim ProcessBL As New CLS_CicloDeFirmasBAL
            Dim ProcessTable As DataTable = ProcessBL.GetProcessHelpTable()
            Dim filteredTable As DataRow()

            With NuevoProcesoInfo
                TextEditcveProceso.EditValue = .ClaveProceso
                TextEditNombreProceso.EditValue = .Nombre
                CheckEditAutorizar.Checked = .Autorizar
                If .Autorizar = True Then
                    filteredTable = ProcessTable.Select(String.Format("Id={0}", .ProcesoAutorizar))
                    ButtonEditProcesoAutorizar.Tag = filteredTable(0)("Id")
                    ButtonEditProcesoAutorizar.EditValue = filteredTable(0)("Nombre")
                    TextEditParametrosAutorizar.EditValue = .ParametrosAutorizar
                End If

                CheckEditRechazar.Checked = .Rechazar
                If .Rechazar = True Then
                    filteredTable = ProcessTable.Select(String.Format("Id={0}", .ProcesoRechazar))
                    ButtonEditProcesoRechazar.Tag = filteredTable(0)("Id")
                    ButtonEditProcesoRechazar.EditValue = filteredTable(0)("Nombre")
                    TextEditParametrosRechazar.EditValue = .ParametrosRechazado
                End If

                ' TipoProceso is again used as the combo index, matching how
                ' EndBindingCycleProcess2 stores SelectedIndex.
                ComboBoxEditTipo.SelectedIndex = .TipoProceso
            End With

        Catch ex As Exception
            MessageBox.Show(String.Format("LoadCycleProcess: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Function ValidateProcessKey() As Boolean
        Try
            ' No key rule is applied; every call returns True.
            Return True
        Catch ex As Exception
            MessageBox.Show(String.Format("ValidateProcess: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Function
#End Region

#End Region

    ''' <summary>
    ''' Builds a fresh descriptor of this module with fixed values on each call, so callers get the
    ''' same data every time and may change their copy freely.
    ''' </summary>
    Public Function GetProcess() As Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info
        Try
            Dim process As New Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info With {
                .Id = 1,
                .PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1",
                .MODULE = "CicloDeAutorizaciones",
                .NAME = "Ciclo de Autorizaciones",
                .DESCRIPTION = "Configuracion de ciclo de autorizacion",
                .ISAUTO = True,
                .SERVER0 = False,
                .FORM = False,
                .SERVER0IP = "localhost",
                .SERVER0PORT = 3578
            }
            Return process

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

End Class
