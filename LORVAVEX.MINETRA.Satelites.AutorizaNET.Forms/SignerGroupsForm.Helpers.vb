' The form's code edits one station of an authorization cycle. It loads the station into editors,
' checks its key, builds signer groups, and maintains the process buttons of each group. The rows
' live in shared in-memory lists: ListGruposProcesos, ListUsuariosFirmantes, ListGruposFirmantes
' and ListaEstacionesOrigenIno. Grids show filtered copies of these lists, matched on ClaveCiclo,
' on the station key in CodeTextEdit and on the group focused in a tree list. EndBindingControls
' copies the editors back into EstacionInfo and saves it. Most handlers catch exceptions and show
' them in a message box headed by their own name, while the key validators rethrow them wrapped
' with their own name.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Logic
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.WinForms.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.PROCNASA.Funciones

Partial Public Class SignerGroupsForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    ''' <summary>
    ''' Deletion here only changes memory. The checked rows are added to ListGruposProcesosEliminar
    ''' and taken out of ListGruposProcesos, and the process grid is rebound to what is left of the
    ''' focused group.
    ''' </summary>
    Private Sub SimpleButtonEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButtonEliminar.Click
        Try

            ' With nothing checked the handler stops before it reads the tree's focused node or
            ' asks for confirmation.
            If TempGridCheckMarkProcesosGrupos.SelectedCount = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim buttonBL = New CLS_Button
            ' The group key is read before the confirmation, so the refilter below uses the group
            ' focused at click time. With no focused node this throws, and the catch at the end
            ' shows the error.
            ClaveGrupoProcessTMP = Me.TreeListProcess.FocusedNode.GetDisplayText("ClaveGrupo")
            If MessageBox.Show("¿Desea eliminar los procesos seleccionados?", "Eliminar", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then

                ' Every list row sharing each selected row's Id is collected. For example, checked
                ' rows with Ids 4 and 9 add all rows with Id 4 and all rows with Id 9 to the
                ' delete list.
                For i As Integer = 0 To TempGridCheckMarkProcesosGrupos.SelectedCount - 1

                    Dim GrupoProceso As CLS_iCicloGrupoProcesoInfo = TempGridCheckMarkProcesosGrupos.GetSelectedRow(i)

                    ListGruposProcesosEliminar.AddRange(ListGruposProcesos.FindAll(Function(x) x.Id = GrupoProceso.Id))
                Next

                ' RemoveAll matches on Id, so every row with that Id goes. A delete-list entry
                ' whose Id was already removed by an earlier pass removes nothing more.
                For Each GrupoProceso As CLS_iCicloGrupoProcesoInfo In ListGruposProcesosEliminar
                    ListGruposProcesos.RemoveAll(Function(x) x.Id = GrupoProceso.Id)
                Next

                Dim GruposProcessFilter As List(Of CLS_iCicloGrupoProcesoInfo)
                Dim orderby As Func(Of CLS_iCicloGrupoProcesoInfo, Long)

                ' The check marks are cleared before rebinding, so no selection is left pointing
                ' at rows that are no longer in the data source.
                TempGridCheckMarkProcesosGrupos.ClearSelection()
                ' This uses the same filter and Id ordering as selectGroupForProcess, so after a
                ' delete the grid looks as it would after clicking the group again. An empty
                ' result binds an empty list.
                GruposProcessFilter = ListGruposProcesos.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoProcessTMP And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo)
                orderby = Function(x) x.Id
                GruposProcessFilter = GruposProcessFilter.OrderBy(orderby).ToList()

                GridControlProcesos.DataSource = GruposProcessFilter
                Me.GridViewProcesos.ExpandAllGroups()
            End If
        Catch ex As Exception
            MessageBox.Show($"SimpleButtonEliminar_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Refiltering the process grid is delegated to selectGroupForProcess, which reads the newly
    ''' focused tree node.
    ''' </summary>
    Private Sub TreeListProcess_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.RowClickEventArgs) Handles TreeListProcess.RowClick
        Try
            selectGroupForProcess()


        Catch ex As Exception
            MessageBox.Show($"TreeListProcess_RowClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageProcesosGruposFirmantes_PageCommit(ByVal sender As Object, ByVal e As EventArgs) Handles WizardPageProcesosGruposFirmantes.PageCommit
        Try
            If ListGruposProcesos IsNot Nothing Then
                Dim y = ListGruposProcesos.Count
            End If
        Catch ex As Exception
            MessageBox.Show($"WizardPageProcesosGruposFirmantes_PageCommit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SignerGroupsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    Private Sub SignerGroupsForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' The check always runs against the ClaveBotonProceso column of the edited row, whichever cell
    ''' changed. The checks run in order: length, then first character, then uniqueness. The first
    ''' one that fails sets the column error.
    ''' </summary>
    Private Sub GridViewProcesos_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridViewProcesos.CellValueChanged

        Try

            Dim View As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim ClaveBotonProcess As String = View.GetRowCellValue(e.RowHandle, View.Columns("ClaveBotonProceso")).ToString()
            Dim ClaveGrupo As String = View.GetRowCellValue(e.RowHandle, View.Columns("ClaveGrupo")).ToString()
            Dim ID As String = View.GetRowCellValue(e.RowHandle, View.Columns("Id")).ToString()

            ' Or does not short-circuit, but an empty key also has length 0, which is below 6, so
            ' it takes the same branch. For example, "ABC" fails here and "ABCDEF" passes on.
            If String.IsNullOrEmpty(ClaveBotonProcess) Or ClaveBotonProcess.Length < 6 Then

                View.SetColumnError(View.Columns("ClaveBotonProceso"), "Tamaño minimo 6 caracteres")

            ElseIf Char.IsDigit(Mid(ClaveBotonProcess, 1, 1)) Or Mid(ClaveBotonProcess, 1, 1) = "_" Then

                ' Mid(…, 1, 1) is the first character. Only a digit or an underscore is rejected
                ' here, so "1ABCDE" and "_ABCDE" fail while "-ABCDE" passes this branch.
                View.SetColumnError(View.Columns("ClaveBotonProceso"), "La clave debe Iniciar con letra")

            ElseIf Not GruposProcesosBAL.ValidateKeyProcess(Me.ClaveCiclo, CodeTextEdit.EditValue, ClaveGrupo, ClaveBotonProcess, ID) Or Not ValidateProcessKey(ClaveGrupo, ClaveBotonProcess) Then

                ' The key counts as used when either check fails. The business layer is called
                ' with the row Id, and ValidateProcessKey checks the in-memory list, which
                ' includes rows not saved yet. Or evaluates both calls every time.
                View.SetColumnError(View.Columns("ClaveBotonProceso"), "Clave ya esta siendo usada")

            Else

                ' ClearColumnErrors clears every column error of the view, so a valid key removes
                ' the message left by an earlier bad value.
                View.ClearColumnErrors()
            End If

        Catch ex As Exception
            MessageBox.Show($"GridViewProcesos_CellValueChanged: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    Private Sub WizardPageProcesosGruposFirmantes_PageValidating(ByVal sender As Object, ByVal e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageProcesosGruposFirmantes.PageValidating
        Try

        Catch ex As Exception

        End Try
    End Sub
    Private Sub RepositoryItemTextEditClaveProceso_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RepositoryItemTextEditClaveProceso.Validating

        Try
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' A repeated station key blocks the finish page only when the cycle action is Nuevo. Setting
    ''' Valid to False keeps the wizard on the page, and the caret is placed at the start of the
    ''' code editor. Because And is used, ValidateStationKey and EstacionInfo.Id are evaluated even
    ''' when the action is something else.
    ''' </summary>
    Private Sub CompletionWizardPageFinalizar_PageValidating(ByVal sender As Object, ByVal e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles CompletionWizardPageFinalizar.PageValidating
        Try

            If Not EstacionBAL.ValidateStationKey(CodeTextEdit.EditValue, Me.ClaveCiclo, Me.EstacionInfo.Id) And Me.AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo Then
                Me.CodeTextEdit.Focus()
                Me.CodeTextEdit.Select(0, 0)
                e.ErrorText = "La Clave de estacion ya existe." : e.Valid = False

            End If
        Catch ex As Exception
            MessageBox.Show($"CompletionWizardPageFinalizar_PageValidating: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' DialogResult is set to OK only when a station object is loaded. Otherwise it is left
    ''' untouched.
    ''' </summary>
    Private Sub WizardControl1_FinishClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WizardControl1.FinishClick

        Try
            If Me.EstacionInfo IsNot Nothing Then
                Me.DialogResult = DialogResult.OK
            End If

        Catch ex As Exception
            MessageBox.Show($"WizardControl1_FinishClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardControl1_CancelClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WizardControl1.CancelClick
        ' Setting DialogResult on a form shown modally closes it and returns Cancel to the caller.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The descriptor is built entirely from constants: Id 1, the automatic flag on, the server and
    ''' form flags off, and server 0 at localhost on port 3578. Nothing here reads the form's state.
    ''' On an exception the message is shown and Nothing is returned.
    ''' </summary>
    Function GetProcess() As Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info
        Try
            Dim process As New Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info

            process.Id = 1
            process.PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1"
            process.MODULE = "CicloDeAutorizaciones"
            process.NAME = ""
            process.DESCRIPTION = ""
            process.ISAUTO = True
            process.SERVER0 = False
            process.FORM = False
            process.SERVER0IP = "localhost"
            process.SERVER0PORT = 3578

            Return process
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

#Region "Lorvavex fill"

    ''' <summary>
    ''' The focused group's users are shown for the current cycle and station, sorted by
    ''' OrdenEntregaInterno; internal orders 3, 1, 2 appear as 1, 2, 3. When the list is Nothing or
    ''' empty, the caption still changes but the grid keeps its previous rows and SeleccionUsuarios
    ''' is not set.
    ''' </summary>
    Sub selectGroupForUsers()
        Me.ClaveGrupoTMP = Me.TreeListGruposFirmantes.FocusedNode.GetDisplayText("ClaveGrupo")
        Me.GridViewUsuariosFirmantes.ViewCaption = $"Grupo firmante: [{ClaveGrupoTMP}]"
        If ListUsuariosFirmantes IsNot Nothing AndAlso ListUsuariosFirmantes.Count > 0 Then
            Dim usersByGroupList = ListUsuariosFirmantes.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoTMP And x.ClaveCiclo = Me.ClaveCiclo And x.ClaveEstacion = Me.CodeTextEdit.EditValue)

            Dim orderby As Func(Of CLS_iCicloConfigUsuariosFirmantesInfo, Long)
            orderby = Function(x) x.OrdenEntregaInterno

            usersByGroupList = usersByGroupList.OrderBy(orderby).ToList()
            GridControlUsuariosFirmantes.DataSource = usersByGroupList
            Me.GridViewUsuariosFirmantes.ExpandAllGroups()
            SeleccionUsuarios = True
        End If
    End Sub

    ''' <summary>
    ''' This works the same way for process buttons, sorted by Id. SeleccionProcesos becomes True
    ''' only when the shared list has rows. The error title names the tree click handler, because
    ''' this is the code that handler runs.
    ''' </summary>
    Sub selectGroupForProcess()
        Try
            Me.ClaveGrupoProcessTMP = Me.TreeListProcess.FocusedNode.GetDisplayText("ClaveGrupo")
            Me.GridViewProcesos.ViewCaption = $"Grupo firmante: [{ClaveGrupoProcessTMP}]"
            If ListGruposProcesos IsNot Nothing AndAlso ListGruposProcesos.Count > 0 Then
                Dim processByGroupList = ListGruposProcesos.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoProcessTMP And x.ClaveCiclo = Me.ClaveCiclo And x.ClaveEstacion = Me.CodeTextEdit.EditValue)
                Dim orderby As Func(Of CLS_iCicloGrupoProcesoInfo, Long)
                orderby = Function(x) x.Id
                processByGroupList = processByGroupList.OrderBy(orderby).ToList()
                GridControlProcesos.DataSource = processByGroupList
                Me.GridViewProcesos.ExpandAllGroups()
                SeleccionProcesos = True
            End If
        Catch ex As Exception
            MessageBox.Show($"TreeListProcess_RowClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Editor values are set in order. CodeTextEdit and SpinEditOrdenEstacion must hold the
    ''' station's key and order before GetStationListforChange runs below, because that call reads
    ''' them back.
    ''' </summary>
    Private Sub LoadEstacion()
        Try
            If Me.EstacionInfo IsNot Nothing Then
                Me.CodeTextEdit.Text = EstacionInfo.Clave
                Me.NameTextEdit.Text = EstacionInfo.Nombre
                Me.DescriptionTextEdit.Text = EstacionInfo.Descripcion
                ' The book Id is kept in Tag and the editor shows the book name looked up from it.
                Me.BookIdButtonEdit.Tag = EstacionInfo.BookId

                Dim bookbal As New CLS_Book

                Me.BookIdButtonEdit.Text() = bookbal.GetBookName(Me.EstacionInfo.BookId)
                Me.TextEditMinFirmas.Text = EstacionInfo.FirmasMinimas
                Me.TextEditTiempoLimite.Text = EstacionInfo.TiempoLimite
                Me.ButtonEditClaveCiclo.EditValue = EstacionInfo.ClaveCicloEstacion
                Me.SpinEditOrdenEstacion.EditValue = EstacionInfo.OrdenEstacion
                Me.CheckEditOrden.Checked = EstacionInfo.SeguirOrden
                Me.CheckEditCambiar.Checked = EstacionInfo.CambiarOrden
                Me.CheckEditEjectProcess.Checked = EstacionInfo.EjecProcxTrans

                If Not String.IsNullOrEmpty(EstacionInfo.SiguienteEstacion) Then
                    ' The station key is passed wrapped in single quotes. The result also
                    ' refreshes the shared dtEstaciones table that the station help uses.
                    dtEstaciones = EstacionBAL.GetStationListforChange(Me.ClaveCiclo, $"'{Me.CodeTextEdit.EditValue}'", Me.SpinEditOrdenEstacion.EditValue)

                    ' DataTable.Select takes a filter expression. If no row has the stored
                    ' next-station key, Estacion(0) throws and the catch below reports it. Tag
                    ' then keeps the key and EditValue shows the name.
                    Dim Estacion As DataRow() = dtEstaciones.Select($"clave = '{EstacionInfo.SiguienteEstacion}'")

                    Me.ButtonEditEstaciones.Tag = Estacion(0)("CLave")
                    Me.ButtonEditEstaciones.EditValue = Estacion(0)("Nombre")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"LoadEstacion: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' sender is typed as Object, so Tag and Text are set through late binding. Each help stores a
    ''' key in Tag and a display value in Text. OptionHelp values other than 0 to 3 do nothing.
    ''' </summary>
    Private Sub GetHelp(ByVal sender As Object, ByVal OptionHelp As Integer)
        Try
            Select Case OptionHelp
                Case 0 '\\ Help proceso
                    SetProgramMessage("Obteniendo la tabla de Procesos...")

                    Dim Table = New CLS_CicloDeFirmasBAL().GetProcessHelpTable
                    ' The help table must have at least three columns. They are shown as Id,
                    ' Nombre and Clave, and the selected row's first column goes to Tag and its
                    ' second to Text.
                    Dim DtSel As DataRow = ayudaF4x_(Table, "", "Ayuda de Procesos", Table.Columns(0).ColumnName, "Id", Table.Columns(1).ColumnName, "Nombre", Table.Columns(2).ColumnName, "Clave", "", "")
                    If Not DtSel Is Nothing Then
                        sender.Tag = DtSel(Table.Columns(0).ColumnName).ToString()
                        sender.Text = DtSel(Table.Columns(1).ColumnName).ToString()
                    End If

                Case 1 '\\ Help filtro
                    Dim ClaveEstacion As String
                    If Me.EstacionInfo IsNot Nothing Then
                        ClaveEstacion = Me.EstacionInfo.Clave
                    End If


                    SetProgramMessage("Obteniendo la tabla de filtros...")

                    ' Filters are looked up by the book Id held in BookIdButtonEdit.Tag, so a book
                    ' has to be chosen first.
                    Dim Table As DataTable = EstacionBAL.GetFilterSimpleHelpTable(Me.BookIdButtonEdit.Tag)

                    ' A Nothing or empty table produces a message instead of an empty help dialog.
                    If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then
                        Dim DtSel As DataRow = ayudaF4x_(Table, "", "Ayuda de Filtros", Table.Columns(0).ColumnName, "NUM_DOC", Table.Columns(1).ColumnName, "FilterString", Table.Columns(2).ColumnName, "FilterDescrip", "", "")
                        If Not DtSel Is Nothing Then
                            sender.Tag = DtSel(Table.Columns(0).ColumnName).ToString()
                            ' Unlike the process help, Text takes the third column (the filter
                            ' description) rather than the second.
                            sender.Text = DtSel(Table.Columns(2).ColumnName).ToString()
                        End If
                    Else
                        MessageBox.Show("No existen filtros del Book Origen del para desplegar")
                    End If


                Case 2 '\\ Help reporte
                    CLS_BasicHelps.GetHelp(sender, "REPORTE")

                Case 3 '\\ Help estaciones
                    SetProgramMessage("Obteniendo la tabla de estaciones...")
                    ' This uses the same query as LoadEstacion, based on the current key and
                    ' order. When no station is returned, no dialog and no message appear.
                    dtEstaciones = EstacionBAL.GetStationListforChange(Me.ClaveCiclo, $"'{Me.CodeTextEdit.EditValue}'", Me.SpinEditOrdenEstacion.EditValue)
                    If dtEstaciones IsNot Nothing AndAlso dtEstaciones.Rows.Count > 0 Then


                        Dim DtSel As DataRow = ayudaF4x_(dtEstaciones, "", "Ayuda de estaciones", "Clave", "Clave", "Nombre", "Nombre", "", "", "", "")
                        If Not DtSel Is Nothing Then
                            sender.Tag = DtSel("Clave").ToString()
                            sender.Text = DtSel("Nombre").ToString()
                        End If

                    End If

            End Select
        Catch ex As Exception
            MessageBox.Show($"GetHelp: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' The editors are copied into EstacionInfo, with the key passed through StringClean. The
    ''' station is then saved unless the cycle action is Eliminar.
    ''' </summary>
    Private Sub EndBindingControls()
        Try

            With Me.EstacionInfo
                .Clave = StringClean(Me.CodeTextEdit.Text)
                .Descripcion = Me.DescriptionTextEdit.Text
                .Nombre = Me.NameTextEdit.Text
                .BookId = Me.BookIdButtonEdit.Tag

                .ClaveCicloEstacion = Me.ButtonEditClaveCiclo.Text
                .OrdenEstacion = Me.SpinEditOrdenEstacion.Text
                .SeguirOrden = Me.CheckEditOrden.Checked
                .ClaveCicloEstacion = Me.ClaveCiclo
                .FirmasMinimas = Me.TextEditMinFirmas.EditValue
                .TiempoLimite = Me.TextEditTiempoLimite.EditValue
                .CambiarOrden = CheckEditCambiar.Checked
                ' SiguienteEstacion is only overwritten when CheckEditCambiar is checked. When it
                ' is unchecked, the value already on EstacionInfo stays.
                If CheckEditCambiar.Checked Then
                    .SiguienteEstacion = Me.ButtonEditEstaciones.Tag
                End If

                .EjecProcxTrans = CheckEditEjectProcess.Checked

            End With

            If Me.AccionCiclo <> CLS_EnumInfo.AccionesCiclo.Eliminar Then

                '\\ Save header
                Dim IdNewStation = EstacionBAL.Save(EstacionInfo)
                ' The Id returned by Save is kept, so ValidarClaveEstacion and later saves treat
                ' the station as the saved one.
                Me.EstacionInfo.Id = IdNewStation

            End If

        Catch ex As Exception
            MessageBox.Show($"EndBindingControls: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try

    End Sub

#End Region

#Region "Estacion y grupos firmantes"

    ''' <summary>
    ''' Order proposed for a new station: one after the highest station other than EST-FIN, that is
    ''' the place FIN holds. The cycle wizard moves FIN after the new station once it is added.
    ''' </summary>
    Private Function NuevoOrdenEstacion() As Integer
        Try
            ' For example, stations with orders 1, 2 and 3 plus EST-FIN at 4 give 3 + 1 = 4. With
            ' no stations other than EST-FIN, DefaultIfEmpty(0) gives 1.
            Return ListaEstacionesOrigenIno.FindAll(Function(x) x.Clave <> "EST-FIN").Select(Function(x) x.OrdenEstacion).DefaultIfEmpty(0).Max() + 1
        Catch ex As Exception
            Throw New Exception($"NuevoOrdenEstacion: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' False when another station of this cycle in ListaEstacionesOrigenIno already uses the key in
    ''' CodeTextEdit. It covers the stations not saved yet, which ValidateStationKey cannot see.
    ''' </summary>
    Private Function ValidarClaveEstacion() As Boolean
        Try
            ' Rows with the edited station's own Id are excluded, so saving a station again under
            ' its unchanged key still passes.
            Return ListaEstacionesOrigenIno.FindAll(Function(x) x.ClaveCicloEstacion = ClaveCiclo And x.Clave = CodeTextEdit.EditValue And x.Id <> EstacionInfo.Id).Count = 0
        Catch ex As Exception
            Throw New Exception($"ValidarClaveEstacion: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' False when the group key in TextEditClaveGrupo is already in ListGruposFirmantes for this
    ''' cycle and station.
    ''' </summary>
    Private Function ValidateKeyGroup() As Boolean
        Try
            ' Cycle, station and group key must all match for a row to count as a repeat. Any
            ' match at all returns False.
            Return ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveGrupo = TextEditClaveGrupo.EditValue).Count = 0
        Catch ex As Exception
            Throw New Exception($"ValidateKeyGroup: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Every check shows its own message, as in the cycle wizard, and the result is True only when
    ''' all pass.
    ''' </summary>
    Private Function ValidateSigningGroup() As Boolean
        ' Both checks always run. When both fields are empty, both messages appear and focus ends
        ' on the name editor.
        Try
            Dim isValid As Boolean = True
            If String.IsNullOrEmpty(TextEditClaveGrupo.EditValue) Then
                MessageBox.Show("El campo clave grupo es obligatorio.", "Validar", MessageBoxButtons.OK)
                TextEditClaveGrupo.Focus()
                isValid = False
            End If
            If String.IsNullOrEmpty(TextEditNombreGrupo.EditValue) Then
                MessageBox.Show("El campo nombre grupo es obligatorio.", "Validar", MessageBoxButtons.OK)
                TextEditNombreGrupo.Focus()
                isValid = False
            End If
            Return isValid
        Catch ex As Exception
            MessageBox.Show($"ValidateSigningGroup: {ex.Message}", "Error", MessageBoxButtons.OK)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the new group from the editor and saves it. The Id returned by Save is set on the group,
    ''' as the modify path does.
    ''' </summary>
    Private Function EndBindingGrupoFirmante() As CLS_iCicloConfigGruposFirmantesInfo
        Try
            Dim Grupo As New CLS_iCicloConfigGruposFirmantesInfo With {
                .ClaveCiclo = ClaveCiclo,
                .ClaveEstacion = CodeTextEdit.EditValue,
                .ClaveGrupo = TextEditClaveGrupo.EditValue,
                .Nombre = TextEditNombreGrupo.EditValue,
                .Descripcion = MemoEditDescripcionGrupo.EditValue,
                .OrdenEntrega = TextEditOrdenEntrega.EditValue
            }
            Grupo.Id = GrupoFirmanteBAL.Save(Grupo)
            Return Grupo
        Catch ex As Exception
            Throw New Exception($"EndBindingGrupoFirmante: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' This fills the same four editors that EndBindingGrupoFirmante reads, so loading a group and
    ''' then saving it carries its values over.
    ''' </summary>
    Private Sub LoadSignerGroup(ByVal Grupo As CLS_iCicloConfigGruposFirmantesInfo)
        Try
            TextEditClaveGrupo.EditValue = Grupo.ClaveGrupo
            TextEditNombreGrupo.EditValue = Grupo.Nombre
            MemoEditDescripcionGrupo.EditValue = Grupo.Descripcion
            TextEditOrdenEntrega.EditValue = Grupo.OrdenEntrega
        Catch ex As Exception
            MessageBox.Show($"LoadSignerGroup: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the group editor. Nuevo, Modificar and Eliminar stay off until Confirmar or Cancelar.
    ''' </summary>
    Private Sub ActivateButtons()
        LayoutControlItemPanelGrupo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        SimpleButtonNuevoGrupo.Enabled = False
        SimpleButtonModificarGrupo.Enabled = False
        SimpleButtonEliminarGrupo.Enabled = False
        SimpleButtonConfirmarGrupo.Visible = True
        SimpleButtonCancelarGrupo.Visible = True
    End Sub

    ''' <summary>
    ''' This reverses ActivateButtons: the editor panel is hidden, the three group buttons are
    ''' enabled again, and Confirmar and Cancelar are hidden.
    ''' </summary>
    Private Sub DisableButtons()
        LayoutControlItemPanelGrupo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        SimpleButtonNuevoGrupo.Enabled = True
        SimpleButtonModificarGrupo.Enabled = True
        SimpleButtonEliminarGrupo.Enabled = True
        SimpleButtonConfirmarGrupo.Visible = False
        SimpleButtonCancelarGrupo.Visible = False
    End Sub

    ''' <summary>
    ''' Delivery order resets to 1 instead of empty, and the filter editor is cleared as well.
    ''' </summary>
    Private Sub CleanGroup()
        TextEditClaveGrupo.EditValue = ""
        TextEditNombreGrupo.EditValue = ""
        MemoEditDescripcionGrupo.EditValue = ""
        TextEditOrdenEntrega.EditValue = 1
        FiltroButtonEdit.EditValue = ""
    End Sub

    ''' <summary>
    ''' Ver mode: the station, its groups, users and process buttons are shown but cannot be changed.
    ''' </summary>
    Private Sub LockControls()
        ' Station editors and the add, modify and delete buttons for groups, users and processes
        ' are disabled. The grids and trees are not in the list, so groups can still be browsed.
        For Each Editor As Control In New Control() {CodeTextEdit, NameTextEdit, DescriptionTextEdit, BookIdButtonEdit, ButtonEditClaveCiclo,
            SpinEditOrdenEstacion, TextEditMinFirmas, TextEditTiempoLimite, CheckEditOrden, CheckEditCambiar, ButtonEditEstaciones, CheckEditEjectProcess,
            SimpleButtonNuevoGrupo, SimpleButtonModificarGrupo, SimpleButtonEliminarGrupo, SimpleButtonNuevoUsuario, SimpleButtonModificarUsuario,
            SimpleButtonEliminarUsuario, SimpleButtonAgregar, SimpleButtonModificar, SimpleButtonEliminar}
            Editor.Enabled = False
        Next
    End Sub

#End Region

#Region "Botones de procesos"

    ''' <summary>
    ''' Opens the process button editor xCFC210010 for a button of the group. The editor saves the
    ''' button itself; the result is the button on OK, or Nothing when it is cancelled.
    ''' </summary>
    Private Function OpenOptionProcesses(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal Accion As CLS_EnumInfo.AccionesCiclo, ByVal ProcessInfo As CLS_iCicloGrupoProcesoInfo) As CLS_iCicloGrupoProcesoInfo
        ' The editor receives the cycle, station, group, action, current button and the shared
        ' process list before it opens. Returning inside Using still disposes the dialog after
        ' ProcessInfo has been read.
        Try
            Using Editor As New xCFC210010
                Editor.ClaveCiclo = ClaveCiclo
                Editor.ClaveEstacion = ClaveEstacion
                Editor.ClaveGrupo = ClaveGrupo
                Editor.Accion = Accion
                Editor.ProcessInfo = ProcessInfo
                Editor.ListGruposProcesos = ListGruposProcesos
                If Editor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then Return Editor.ProcessInfo
            End Using
            Return Nothing
        Catch ex As Exception
            MessageBox.Show($"OpenOptionProcesses: {ex.Message}", "Error", MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' False when the key is used by another button of the group in ListGruposProcesos. The edited
    ''' row already holds the new key, so one match is the row itself.
    ''' </summary>
    Private Function ValidateProcessKey(ByVal ClaveGrupo As String, ByVal ClaveProceso As String) As Boolean
        Try
            ' The edited row already carries the new key, so up to one match is allowed. For
            ' example, if another button of the group already has "ABCDEF", editing a row to
            ' "ABCDEF" gives a count of 2 and returns False.
            Return ListGruposProcesos.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveGrupo = ClaveGrupo And x.ClaveBotonProceso = ClaveProceso).Count <= 1
        Catch ex As Exception
            Throw New Exception($"ValidateProcessKey: {ex.Message}")
        End Try
    End Function

#End Region

End Class
