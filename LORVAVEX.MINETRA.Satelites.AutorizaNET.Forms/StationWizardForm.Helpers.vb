' Runs the station wizard's page logic: it loads a station into the editors, writes the editors
' back, and filters in-memory lists of group processes and signing users for display. Three values
' pick the rows shown in each grid: the group key of the focused tree node, ClaveCiclo, and the
' station code in CodeTextEdit. The tree handlers and the delete button store the focused group in
' ClaveGrupoProcessTMP or ClaveGrupoTMP before filtering, so a tree node must be focused first.
' Deleted process rows are moved from ListGruposProcesos into ListGruposProcesosEliminar. The
' final page and the Finish and Cancel buttons decide the form's DialogResult.
#Region "Imports"

Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.PROCNASA
Imports DevExpress.XtraWizard
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraTreeList

#End Region

Partial Public Class StationWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region "Metodos"

    ''' <summary>
    ''' Removes the checked process rows of the focused group and current station from
    ''' ListGruposProcesos, then rebinds the process grid. Any exception, including a missing
    ''' focused node or a row of another type, is caught and shown in a message box.
    ''' </summary>
    Private Sub SimpleButtonEliminar_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminar.Click
        Try

            If (TempGridCheckMarkProcesosGrupos.SelectedCount) = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim CLS_Button As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_Button

            ' The group key is read again from the tree here, so the removal applies to whichever
            ' node is focused now, even if the grid was filled from another node.
            ClaveGrupoProcessTMP = TreeListProcess.FocusedNode.GetDisplayText("ClaveGrupo")

            If MessageBox.Show("¿Desea eliminar los procesos seleccionados?", "Eliminar", MessageBoxButtons.OKCancel) = DialogResult.OK Then

                ' Records where this click's additions start, so the removal loop below only
                ' handles entries added by this click and not entries collected by earlier
                ' deletes.
                Dim inicioEliminar As Integer = Me.ListGruposProcesosEliminar.Count

                For index = 0 To TempGridCheckMarkProcesosGrupos.SelectedCount - 1

                    Dim tmp = CType(TempGridCheckMarkProcesosGrupos.GetSelectedRow(index), Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)

                    ' Every entry matching group, station and process key is copied, so duplicates
                    ' in ListGruposProcesos are all collected.
                    Me.ListGruposProcesosEliminar.AddRange(Me.ListGruposProcesos.FindAll(Function(x) x.ClaveGrupo = Me.ClaveGrupoProcessTMP And x.ClaveEstacion = Me.CodeTextEdit.EditValue And x.ClaveProceso = tmp.ClaveProceso))

                Next

                ' Example: if the delete list held 3 entries and two checked rows match one entry
                ' each, the count becomes 5 and GetRange(3, 2) walks only the two new entries.
                For Each ProcesoTmp In Me.ListGruposProcesosEliminar.GetRange(inicioEliminar, Me.ListGruposProcesosEliminar.Count - inicioEliminar)

                    Me.ListGruposProcesos.RemoveAll(Function(x) x.ClaveGrupo = Me.ClaveGrupoProcessTMP And x.ClaveEstacion = Me.CodeTextEdit.EditValue And x.ClaveProceso = ProcesoTmp.ClaveProceso)

                Next

                TempGridCheckMarkProcesosGrupos.ClearSelection()

                ' The rebind filters by cycle as well, like selectGroupForProcess, so the grid
                ' shows only rows of the current cycle.
                Dim results As List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo) = Me.ListGruposProcesos.FindAll(Function(x As Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)
                                                                                                                         Return x.ClaveGrupo = Me.ClaveGrupoProcessTMP And x.ClaveEstacion = Me.CodeTextEdit.EditValue And x.ClaveCiclo = Me.ClaveCiclo
                                                                                                                     End Function)

                results.OrderBy(Function(x) x.ClaveCiclo And x.ClaveEstacion And x.ClaveGrupo)
                Me.GridControlProcesos.DataSource = results

                Me.GridViewProcesos.ExpandAllGroups()

            End If

        Catch ex As Exception
            MessageBox.Show($"SimpleButtonEliminar_Click: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new process descriptor from constant values on every call: module, id, local host
    ''' and port, and the automatic flag. It returns Nothing only if construction throws.
    ''' </summary>
    Public Function GetProcess() As Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info

        Try

            Return New Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info With {
            .Id = 1,
            .PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1",
            .MODULE = "CicloDeAutorizaciones",
            .NAME = "",
            .DESCRIPTION = "",
            .ISAUTO = True,
            .SERVER0 = False,
            .FORM = False,
            .SERVER0IP = "localhost",
            .SERVER0PORT = 3578}

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' selectGroupForProcess catches its own exceptions, so this outer handler only sees errors
    ''' raised outside that call.
    ''' </summary>
    Private Sub TreeListProcess_RowClick(sender As Object, e As DevExpress.XtraTreeList.RowClickEventArgs) Handles TreeListProcess.RowClick

        Try
            selectGroupForProcess()
        Catch ex As Exception
            MessageBox.Show($"TreeListProcess_RowClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the signing users of the focused signer group for the current cycle and station,
    ''' ordered by cycle, station and internal delivery order. There is no Try block here, so a
    ''' missing focused node throws to the caller. When the list is Nothing or empty, only the
    ''' caption changes: the grid keeps its previous rows and SeleccionUsuarios is left unchanged.
    ''' </summary>
    Public Sub selectGroupForUsers()

        Me.ClaveGrupoTMP = Me.TreeListGruposFirmantes.FocusedNode.GetDisplayText("ClaveGrupo")

        Me.GridViewUsuariosFirmantes.ViewCaption = $"Grupo firmante: [{ClaveGrupoTMP}]"

        If Me.ListUsuariosFirmantes IsNot Nothing Then

            If Me.ListUsuariosFirmantes.Count > 0 Then

                Dim results As List(Of Core.EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo) = Me.ListUsuariosFirmantes.FindAll(Function(x As Core.EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo)
                                                                                                                                        Return x.ClaveGrupo = Me.ClaveGrupoTMP And x.ClaveCiclo = Me.ClaveCiclo And x.ClaveEstacion = Me.CodeTextEdit.EditValue
                                                                                                                                    End Function)

                ' The sort result is assigned back, so the grid receives the ordered copy.
                results = results.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveEstacion).ThenBy(Function(x) x.OrdenEntregaInterno).ToList()

                Me.GridControlUsuariosFirmantes.DataSource = results

                Me.GridViewUsuariosFirmantes.ExpandAllGroups()

                ' Set only after a non-empty list was filtered. An empty filter result still
                ' counts as a selection.
                Me.SeleccionUsuarios = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same filtering as selectGroupForUsers, applied to ListGruposProcesos and ordered by Id.
    ''' Errors are shown in a message box instead of being thrown.
    ''' </summary>
    Public Sub selectGroupForProcess()
        Try

            Me.ClaveGrupoProcessTMP = Me.TreeListProcess.FocusedNode.GetDisplayText("ClaveGrupo")

            Me.GridViewProcesos.ViewCaption = $"Grupo firmante: [{ClaveGrupoProcessTMP}]"

            If Me.ListGruposProcesos IsNot Nothing Then

                If Me.ListGruposProcesos.Count > 0 Then

                    Dim results As List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo) = Me.ListGruposProcesos.FindAll(Function(x As Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)
                                                                                                                              Return x.ClaveGrupo = Me.ClaveGrupoProcessTMP And x.ClaveCiclo = Me.ClaveCiclo And x.ClaveEstacion = Me.CodeTextEdit.EditValue
                                                                                                                          End Function)

                    results = results.OrderBy(Function(x) x.ClaveCiclo).ThenBy(Function(x) x.ClaveEstacion).ThenBy(Function(x) x.Id).ToList()

                    Me.GridControlProcesos.DataSource = results

                    Me.GridViewProcesos.ExpandAllGroups()

                    ' Like SeleccionUsuarios, this is set only when the source list has entries.
                    Me.SeleccionProcesos = True

                End If

            End If

        Catch ex As Exception
            MessageBox.Show($"TreeListProcess_RowClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageProcesosGruposFirmantes_PageCommit(sender As Object, e As EventArgs) Handles WizardPageProcesosGruposFirmantes.PageCommit
        Try

            If Me.ListGruposProcesos IsNot Nothing Then

                Dim count = Me.ListGruposProcesos.Count

            End If

        Catch ex As Exception
            MessageBox.Show($"WizardPageProcesosGruposFirmantes_PageCommit: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub StationWizardForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub StationWizardForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Copies EstacionInfo into the editors when a station is present. When it is Nothing, the
    ''' editors keep their designer defaults.
    ''' </summary>
    Private Sub LoadEstacion()

        Try

            If EstacionInfo Is Nothing = False Then

                With EstacionInfo

                    Me.CodeTextEdit.Text = .Clave
                    Me.NameTextEdit.Text = .Nombre
                    Me.DescriptionTextEdit.Text = .Descripcion
                    ' The book id is kept in Tag, and Text shows the book's name.
                    ' EndBindingControls reads the id back from Tag, not from Text.
                    Me.BookIdButtonEdit.Tag = .BookId

                    Dim book As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                    Me.BookIdButtonEdit.Text = book.GetBookName(.BookId)
                    Me.TextEditMinFirmas.Text = .FirmasMinimas
                    Me.TextEditTiempoLimite.Text = .TiempoLimite

                    Me.ButtonEditClaveCiclo.EditValue = .ClaveCicloEstacion
                    Me.SpinEditOrdenEstacion.EditValue = .OrdenEstacion
                    Me.CheckEditOrden.Checked = .SeguirOrden


                End With

            End If

        Catch ex As Exception
            MessageBox.Show($"LoadEstacion: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the schedule lookup to the help table. Column 0 is the stored value and column 1 the
    ''' displayed text, so the table needs at least two columns.
    ''' </summary>
    Private Sub LoadSchedule()


        Try

            Dim cls_schedule = New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_ScheduleConfigBAL
            dtSchedule = cls_schedule.GetSimpleHelpTable()

            With Me.ScheduleLookUpEdit.Properties

                .DataSource = dtSchedule
                .DisplayMember = dtSchedule.Columns(1).ColumnName
                .ValueMember = dtSchedule.Columns(0).ColumnName

            End With

        Catch ex As Exception
            MessageBox.Show($"LoadSchedule: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' OptionHelp picks the lookup: 0 for processes, 1 for filters of the selected book, 2 for book
    ''' help. Options 3 and up do nothing. sender is used late-bound and must expose Tag and Text.
    ''' </summary>
    Private Sub GetHelp(ByVal sender As Object, ByVal OptionHelp As Integer)
        Try
            Select Case OptionHelp

                Case 0 '// Ayuda WorkFlows

                    SetProgramMessage("Obteniendo la tabla de Procesos...")
                    Dim dtProcess As DataTable

                    dtProcess = (New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_CicloDeFirmasBAL).GetProcessHelpTable()
                    Dim row As DataRow = Funciones.ayudaF4x_(dtProcess, "", "Ayuda de Procesos",
                                                   dtProcess.Columns(0).ColumnName, "Id",
                                                   dtProcess.Columns(1).ColumnName, "Nombre",
                                                   dtProcess.Columns(2).ColumnName, "Clave", "", "")
                    If row Is Nothing = False Then
                        ' The picked row's first column becomes Tag and its second column becomes
                        ' Text, mirroring the id and name pattern used for BookIdButtonEdit.
                        sender.Tag = row(dtProcess.Columns(0).ColumnName).ToString
                        sender.Text = row(dtProcess.Columns(1).ColumnName).ToString
                    End If

                Case 1

                    If EstacionInfo Is Nothing = False Then Dim idEstacion = EstacionInfo.Clave

                    SetProgramMessage("Obteniendo la tabla de filtros...")

                    ' Filters are looked up by the book id stored in BookIdButtonEdit.Tag, so a
                    ' book must be chosen before this option is useful.
                    Dim dtFilter As DataTable = EstacionBAL.GetFilterSimpleHelpTable(BookIdButtonEdit.Tag)

                    If dtFilter IsNot Nothing AndAlso dtFilter.Rows.Count > 0 Then

                        Dim row As DataRow = Funciones.ayudaF4x_(dtFilter, "", "Ayuda de Filtros",
                                                       dtFilter.Columns(0).ColumnName, "NUM_DOC",
                                                       dtFilter.Columns(1).ColumnName, "FilterString",
                                                       dtFilter.Columns(2).ColumnName, "FilterDescrip", "", "")
                        If row Is Nothing = False Then
                            sender.Tag = row(dtFilter.Columns(0).ColumnName).ToString
                            ' For filters, the displayed text is the third column, the
                            ' description, not the filter string in the second column.
                            sender.Text = row(dtFilter.Columns(2).ColumnName).ToString
                        End If
                    Else
                        MessageBox.Show("No existen filtros del Book Origen del para desplegar")

                    End If

                Case 2 '// Help Books

                    WinForms.eBOOK.CLS_BasicHelps.GetHelp(sender, "REPORTE")

                Case 3

                Case Else

            End Select
        Catch ex As Exception
            MessageBox.Show($"GetHelp: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the editor values back into EstacionInfo, the reverse of LoadEstacion. If
    ''' EstacionInfo is Nothing, the With block throws and the error is shown in a message box.
    ''' </summary>
    Private Sub EndBindingControls()

        Try

            With EstacionInfo
                .Clave = StringClean(Me.CodeTextEdit.Text)
                .Descripcion = Me.DescriptionTextEdit.Text
                .Nombre = Me.NameTextEdit.Text
                .BookId = Me.BookIdButtonEdit.Tag
                .ClaveCicloEstacion = Me.ButtonEditClaveCiclo.Text
                .OrdenEstacion = Me.SpinEditOrdenEstacion.Text
                .SeguirOrden = Me.CheckEditOrden.Checked
                ' This second assignment replaces the value taken from ButtonEditClaveCiclo, so
                ' the stored cycle key is always Me.ClaveCiclo.
                .ClaveCicloEstacion = Me.ClaveCiclo
                .FirmasMinimas = Me.TextEditMinFirmas.EditValue
                .TiempoLimite = Me.TextEditTiempoLimite.EditValue

            End With

        Catch ex As Exception
            MessageBox.Show($"EndBindingControls: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the ClaveBotonProceso of the edited row whenever any cell in that row changes.
    ''' Checks run in order, and only the first failure is reported: length, then the first
    ''' character, then uniqueness.
    ''' </summary>
    Private Sub GridViewProcesos_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridViewProcesos.CellValueChanged
        Try

            Dim view As GridView = CType(sender, GridView)
            Dim Clave = view.GetRowCellValue(e.RowHandle, view.Columns("ClaveBotonProceso")).ToString
            Dim Clavegrupo = view.GetRowCellValue(e.RowHandle, view.Columns("ClaveGrupo")).ToString
            Dim Id = view.GetRowCellValue(e.RowHandle, view.Columns("Id")).ToString

            ' Example: "abc" fails on length, "1abcdef" and "_abcdef" fail on the first character,
            ' and "abcdef" goes on to the uniqueness check.
            If String.IsNullOrEmpty(Clave) Or Clave.Length < 6 Then
                view.SetColumnError(view.Columns("ClaveBotonProceso"), "Tamaño minimo 6 caracteres")
            ElseIf Char.IsDigit(Mid(Clave, 1, 1)) Or Mid(Clave, 1, 1) = "_" Then
                view.SetColumnError(view.Columns("ClaveBotonProceso"), "La clave debe Iniciar con letra")

            ElseIf GruposProcesosBAL.ValidateKeyProcess(Me.ClaveCiclo, Me.CodeTextEdit.EditValue, Clavegrupo, Clave, Id) = False Or ValidateProcessKey(Clavegrupo, Clave) = False Then

                view.SetColumnError(view.Columns("ClaveBotonProceso"), "Clave ya esta siendo usada")

            Else

                ' Clears every column error of the view, not just the one for ClaveBotonProceso.
                view.ClearColumnErrors()

            End If

        Catch ex As Exception
            MessageBox.Show($"GridViewProcesos_CellValueChanged: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageProcesosGruposFirmantes_PageValidating(sender As Object, e As WizardPageValidatingEventArgs) Handles WizardPageProcesosGruposFirmantes.PageValidating

    End Sub

    Private Sub RepositoryItemTextEditClaveProceso_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RepositoryItemTextEditClaveProceso.Validating

    End Sub

    ''' <summary>
    ''' Blocks finishing when a new station is being registered and its key fails ValidateStationKey
    ''' for the current cycle. Focus returns to the code editor with the caret at the start. And
    ''' does not short-circuit, so the key check runs even for other actions.
    ''' </summary>
    Private Sub CompletionWizardPageFinalizar_PageValidating(sender As Object, e As WizardPageValidatingEventArgs) Handles CompletionWizardPageFinalizar.PageValidating

        Try

            If Not EstacionBAL.ValidateStationKey(Me.CodeTextEdit.EditValue, Me.ClaveCiclo) And AccionCiclo = AutorizaNET.Core.EntityObjects.CLS_EnumInfo.AccionesCiclo.Registrar Then
                Me.CodeTextEdit.Focus()
                Me.CodeTextEdit.Select(0, 0)
                e.ErrorText = "La Clave de estacion ya existe."
                e.Valid = False
            End If

        Catch ex As Exception
            MessageBox.Show($"CompletionWizardPageFinalizar_PageValidating: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' DialogResult is set to OK only when a station object exists. Otherwise the result is left
    ''' unchanged.
    ''' </summary>
    Private Sub WizardControl1_FinishClick(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles WizardControl1.FinishClick
        Try

            If EstacionInfo Is Nothing = False Then
                Me.DialogResult = DialogResult.OK
            End If

        Catch ex As Exception
            MessageBox.Show($"WizardControl1_FinishClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardControl1_CancelClick(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles WizardControl1.CancelClick
        Me.DialogResult = DialogResult.Cancel


    End Sub

#End Region

End Class
