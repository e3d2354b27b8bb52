' Presents the document inbox. A background task reports each step to CallBack_GralCallBack, whose
' step codes show or hide a splash, show messages, or load a result table into GridViewDocumentos.
' After a load, CreateImageColumn and CreateRules style the regenerated columns, and the section
' DataSet and grid title are kept in dsSeccion and TituloGrid. OpenDetail later hands those two
' values to DocumentDetailsForm before asking BuzonBAL to reload the inbox or mark a document as
' viewed. CreateGroup builds the navigation bar from a table of cycle components, and
' ButtonProcessGeneral and ButtonProcessGroup fill or hide the ribbon groups of process buttons
' for a cycle. The helpers rethrow errors with their own name prefixed, so a caller's handler can
' show which step failed.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Buzon.Archivos

Namespace Buzon
Partial Public Class DocumentInboxForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region "Members"

#End Region

#Region "Digitalizador"

    ''' <summary>
    ''' Opens the attachments form for one checked document. Exactly one checked row is required:
    ''' more than one shows a warning and clears every check, and none does nothing.
    ''' </summary>
    Private Sub BarButtonItemDigitalizador_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemDigitalizador.ItemClick
        Try
            If Me.TempGridCheckMarksSelection.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede selecionar un documento ala vez.", "Digitalizador", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.TempGridCheckMarksSelection.ClearSelection()
            Else
                If Me.TempGridCheckMarksSelection.SelectedCount = 1 Then
                    ' The checked row is read as a DataRowView and its DOCUMENTOID is converted
                    ' with CInt. A row that is not a DataRowView, or that lacks that column,
                    ' throws, and the Catch below reports it.
                    Dim dtRow As DataRowView = TryCast(Me.TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView)
                    Dim DocumentoId As Integer = CInt(dtRow("DOCUMENTOID"))
                    Dim X As New AttachedDocumentsForm
                    ' The form gets the active cycle, not a cycle read from the row.
                    X.ClaveCiclo = CicloActivo
                    X.DocumentoId = DocumentoId
                    X.ShowDialog()
                    ' A form shown with ShowDialog is not disposed when it closes, so it is
                    ' disposed here once the dialog returns.
                    X.Dispose()
                End If
            End If
        Catch ex As Exception
            ' The handler's own name is prefixed so the message shows where the error came from.
            MessageBox.Show($"BarButtonItemDigitalizador_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Callbacks"

    ''' <summary>
    ''' Dispatches on the step code sent by the background task, and a code not listed here is
    ''' ignored. Any exception, including those rethrown by CreateImageColumn or CreateRules, ends
    ''' in a plain message box.
    ''' </summary>
    Private Sub CallBack_GralCallBack(sender As Object, e As LORVAVEX.PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo)
        Try
            Select Case e.StepCustom
                ' Shows the splash with the task's general and detail messages. HIDELOADING hides
                ' it again.
                Case "SHOWLOADING"
                    Splash.Show(e.MssgGral, e.MssgDet)
                ' Loads a result table: the rows come from TableValue, the caption from StrValue
                ' and the section DataSet from Obj. Unlike LOADONGRIDDEFAULT, this case also
                ' clears Carga and leaves column auto width as it was.
                Case "LOADONGRID"
                    Dim DtResult As DataTable = CType(e.TableValue, DataTable)
                    Carga = False
                    If PrimerCarga Then PrimerCarga = False
                    If PresionarGrupo Then PresionarGrupo = False
                    ' The data source is detached and the columns cleared before binding. The grid
                    ' then regenerates its columns from the new table's schema instead of keeping
                    ' the previous layout.
                    Me.GridControlDocumentos.DataSource = Nothing
                    Me.GridViewDocumentos.Columns.Clear()
                    Me.GridControlDocumentos.DataSource = DtResult
                    Me.GridControlDocumentos.RefreshDataSource()
                    Me.GridViewDocumentos.BestFitColumns()
                    Me.GridViewDocumentos.ViewCaption = e.StrValue
                    Me.GridViewDocumentos.OptionsView.ShowViewCaption = True
                    ' TituloGrid and dsSeccion are kept for OpenDetail, which passes both to
                    ' DocumentDetailsForm.
                    TituloGrid = (e.StrValue)
                    Me.dsSeccion = CType(e.Obj, DataSet)
                    'setear imagenes para los Estados
                    CreateImageColumn()
                    ' Styling runs after binding because both helpers work on the columns that the
                    ' new data source just generated.
                    CreateRules()
                    ' Key columns are hidden by trying the mixed-case field name first and then
                    ' the upper-case one, because the grid's Columns indexer returns Nothing for a
                    ' field it lacks. A column present under neither name is left alone.
                    Dim colFolio As GridColumn = Me.GridViewDocumentos.Columns("Folio")
                    If colFolio IsNot Nothing Then
                        colFolio.Visible = False
                    Else
                        colFolio = Me.GridViewDocumentos.Columns("FOLIO")
                        If colFolio IsNot Nothing Then
                            colFolio.Visible = False
                        End If
                    End If
                    Dim colFClaveEstacion As GridColumn = Me.GridViewDocumentos.Columns("ClaveEstacion")
                    If colFClaveEstacion IsNot Nothing Then
                        colFClaveEstacion.Visible = False
                    Else
                        colFClaveEstacion = Me.GridViewDocumentos.Columns("CLAVEESTACION")
                        If colFClaveEstacion IsNot Nothing Then
                            colFClaveEstacion.Visible = False
                        End If
                    End If

                    Dim colClaveGrupo As GridColumn = Me.GridViewDocumentos.Columns("ClaveGrupo")
                    If colClaveGrupo IsNot Nothing Then
                        colClaveGrupo.Visible = False
                    Else
                        colClaveGrupo = Me.GridViewDocumentos.Columns("CLAVEGRUPO")
                        If colClaveGrupo IsNot Nothing Then
                            colClaveGrupo.Visible = False
                        End If
                    End If

                    Dim colClaveCicloEstacion As GridColumn = Me.GridViewDocumentos.Columns("ClaveCicloEstacion")
                    If colClaveCicloEstacion IsNot Nothing Then
                        colClaveCicloEstacion.Visible = False
                    Else
                        colClaveCicloEstacion = Me.GridViewDocumentos.Columns("CLAVECICLOESTACION")
                        If colClaveCicloEstacion IsNot Nothing Then
                            colClaveCicloEstacion.Visible = False
                        End If
                    End If
                    Dim colBookId As GridColumn = Me.GridViewDocumentos.Columns("BookId")
                    If colBookId IsNot Nothing Then
                        colBookId.Visible = False
                    Else
                        colBookId = Me.GridViewDocumentos.Columns("BOOKID")
                        If colBookId IsNot Nothing Then
                            colBookId.Visible = False
                        End If
                    End If

                    Dim colDocumentoId As GridColumn = Me.GridViewDocumentos.Columns("DocumentoId")
                    If colDocumentoId IsNot Nothing Then
                        colDocumentoId.Visible = False
                    Else
                        colDocumentoId = Me.GridViewDocumentos.Columns("DOCUMENTOID")
                        If colDocumentoId IsNot Nothing Then
                            colDocumentoId.Visible = False
                        End If
                    End If

                    ' Estacion and Grupo are looked up the same way, but they are required. If
                    ' either is absent under both spellings, the GroupIndex assignment below
                    ' throws and the Catch shows the message.
                    Dim colEstacion As GridColumn = Me.GridViewDocumentos.Columns("Estacion")
                    If colEstacion Is Nothing Then
                        colEstacion = Me.GridViewDocumentos.Columns("ESTACION")
                    End If
                    Dim colGrupo As GridColumn = Me.GridViewDocumentos.Columns("Grupo")
                    If colGrupo Is Nothing Then
                        colGrupo = Me.GridViewDocumentos.Columns("GRUPO")
                    End If

                    ' BeginSort and EndSort batch the two changes so the view regroups once: by
                    ' station first (index 0), then by group (index 1). All groups are then
                    ' expanded.
                    Me.GridViewDocumentos.BeginSort()
                    colEstacion.GroupIndex = 0
                    colGrupo.GroupIndex = 1
                    Me.GridViewDocumentos.EndSort()
                    Me.GridViewDocumentos.ExpandAllGroups()
                ' Same load as LOADONGRID, except that Carga is not changed and the column widths
                ' are fitted again after auto width is turned off.
                Case "LOADONGRIDDEFAULT"
                    Dim DtResult As DataTable = CType(e.TableValue, DataTable)
                    If PrimerCarga Then PrimerCarga = False
                    If PresionarGrupo Then PresionarGrupo = False
                    Me.GridControlDocumentos.DataSource = Nothing
                    Me.GridViewDocumentos.Columns.Clear()
                    Me.GridControlDocumentos.DataSource = DtResult
                    Me.GridControlDocumentos.RefreshDataSource()
                    Me.GridViewDocumentos.BestFitColumns()
                    Me.GridViewDocumentos.ViewCaption = e.StrValue
                    Me.GridViewDocumentos.OptionsView.ShowViewCaption = True
                    TituloGrid = (e.StrValue)
                    Me.dsSeccion = CType(e.Obj, DataSet)
                    'setear imagenes para los Estados
                    CreateImageColumn()
                    CreateRules()
                    Dim colFolio As GridColumn = Me.GridViewDocumentos.Columns("Folio")
                    If colFolio IsNot Nothing Then
                        colFolio.Visible = False
                    Else
                        colFolio = Me.GridViewDocumentos.Columns("FOLIO")
                        If colFolio IsNot Nothing Then
                            colFolio.Visible = False
                        End If
                    End If
                    Dim colFClaveEstacion As GridColumn = Me.GridViewDocumentos.Columns("ClaveEstacion")
                    If colFClaveEstacion IsNot Nothing Then
                        colFClaveEstacion.Visible = False
                    Else
                        colFClaveEstacion = Me.GridViewDocumentos.Columns("CLAVEESTACION")
                        If colFClaveEstacion IsNot Nothing Then
                            colFClaveEstacion.Visible = False
                        End If
                    End If

                    Dim colClaveGrupo As GridColumn = Me.GridViewDocumentos.Columns("ClaveGrupo")
                    If colClaveGrupo IsNot Nothing Then
                        colClaveGrupo.Visible = False
                    Else
                        colClaveGrupo = Me.GridViewDocumentos.Columns("CLAVEGRUPO")
                        If colClaveGrupo IsNot Nothing Then
                            colClaveGrupo.Visible = False
                        End If
                    End If

                    Dim colClaveCicloEstacion As GridColumn = Me.GridViewDocumentos.Columns("ClaveCicloEstacion")
                    If colClaveCicloEstacion IsNot Nothing Then
                        colClaveCicloEstacion.Visible = False
                    Else
                        colClaveCicloEstacion = Me.GridViewDocumentos.Columns("CLAVECICLOESTACION")
                        If colClaveCicloEstacion IsNot Nothing Then
                            colClaveCicloEstacion.Visible = False
                        End If
                    End If
                    Dim colBookId As GridColumn = Me.GridViewDocumentos.Columns("BookId")
                    If colBookId IsNot Nothing Then
                        colBookId.Visible = False
                    Else
                        colBookId = Me.GridViewDocumentos.Columns("BOOKID")
                        If colBookId IsNot Nothing Then
                            colBookId.Visible = False
                        End If
                    End If

                    Dim colDocumentoId As GridColumn = Me.GridViewDocumentos.Columns("DocumentoId")
                    If colDocumentoId IsNot Nothing Then
                        colDocumentoId.Visible = False
                    Else
                        colDocumentoId = Me.GridViewDocumentos.Columns("DOCUMENTOID")
                        If colDocumentoId IsNot Nothing Then
                            colDocumentoId.Visible = False
                        End If
                    End If

                    Dim colEstacion As GridColumn = Me.GridViewDocumentos.Columns("Estacion")
                    If colEstacion Is Nothing Then
                        colEstacion = Me.GridViewDocumentos.Columns("ESTACION")
                    End If

                    Dim colGrupo As GridColumn = Me.GridViewDocumentos.Columns("Grupo")
                    If colGrupo Is Nothing Then
                        colGrupo = Me.GridViewDocumentos.Columns("GRUPO")
                    End If

                    Me.GridViewDocumentos.BeginSort()
                    colEstacion.GroupIndex = 0
                    colGrupo.GroupIndex = 1
                    Me.GridViewDocumentos.EndSort()
                    Me.GridViewDocumentos.ExpandAllGroups()
                    Me.GridViewDocumentos.BestFitColumns()

                    ' With ColumnAutoWidth off, columns keep their fitted widths instead of being
                    ' stretched to the grid's width. The final BestFitColumns therefore takes
                    ' effect, and a horizontal scroll bar can appear.
                    Me.GridViewDocumentos.OptionsView.ColumnAutoWidth = False

                    Me.GridViewDocumentos.BestFitColumns()
                Case "FINISHED"
                    ' The bar is set to full and repainted. The calling thread then pauses one
                    ' second so the full bar is visible before the modal message.
                    Me.Splash.SetProgressValue(100)
                    Me.Splash.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    MessageBox.Show("Proceso finalizado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "HIDELOADING"
                    Me.Splash.Hide()
                ' SHOWMSSG and SHOWERROR both show MssgGral and differ only in the icon. ERROR
                ' shows StrValue instead.
                Case "SHOWMSSG"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "SHOWERROR"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case "ERROR"
                    MessageBox.Show(e.StrValue)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Sets editors and formats on the columns just generated from the data source. Each Boolean
    ''' column gets a new check editor with a checkmark image for the checked state, plus a caption
    ''' equal to its field name. Each date column gets a fixed display format.
    ''' </summary>
    Private Sub CreateImageColumn()
        Try
            For Each COL As GridColumn In GridViewDocumentos.Columns
                If COL.ColumnType = GetType(Boolean) Then
                    ' The repository item is added to the grid control so that the column's
                    ' ColumnEdit can reference it.
                    Dim cbi As RepositoryItemCheckEdit = CType(GridControlDocumentos.RepositoryItems.Add("CheckEdit"), RepositoryItemCheckEdit)
                    cbi.ImageOptions.ImageChecked = My.Resources.Apply_16x16
                    cbi.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style16

                    Dim c As GridColumn = GridViewDocumentos.Columns(COL.FieldName)
                    c.ColumnEdit = cbi
                    c.Caption = COL.FieldName
                End If
                If COL.ColumnType = GetType(DateTime) Or COL.ColumnType = GetType(Date) Then
                    ' H is a 24-hour hour with no leading zero, so nine at night shows as 21 and
                    ' nine in the morning as 9. FormatType.Custom is what makes the grid apply the
                    ' custom string.
                    Me.GridViewDocumentos.Columns(COL.FieldName).DisplayFormat.FormatString = "yyyy-MM-dd H:mm:ss"
                    Me.GridViewDocumentos.Columns(COL.FieldName).DisplayFormat.FormatType = FormatType.Custom
                End If
            Next
        Catch ex As Exception
            ' Only the message is kept, prefixed with the method name, so the callback's message
            ' box shows which step failed.
            Throw New Exception($"CreateImageColumn:  {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the navigation bar from a table of cycle components. Each row with TIPO "C" becomes a
    ''' group for its CLAVE_CICLO, and the other rows of that cycle, ordered by ID and excluding
    ''' TIPO "T", become its items. For example, rows (C, X), (A, X) and (T, X) give one group X
    ''' holding one item A.
    ''' </summary>
    Private Sub CreateGroup(navBar As DevExpress.XtraNavBar.NavBarControl, dtRes As DataTable)
        Try
            '//EL FORMA EN LA QUE SE MUESTRAN LOS DOCUMENTOS UNICAMENTE ES: ECOLOGIA ---> [documento firmado,rechadazos o no firmados]
            Dim Active As String = CicloActivo
            Dim CounterGroup As Integer = 0
            Dim Group As New DevExpress.XtraNavBar.NavBarGroup
            Dim NavBarItemAll As New DevExpress.XtraNavBar.NavBarItem
            ' PrimerCarga is raised so the next grid load is treated as the first; both load cases
            ' in the callback clear it again.
            PrimerCarga = True
            For Each Rw As DataRow In dtRes.Rows
                '//para crear grupos secundarios 
                Dim componente As String = Rw("TIPO").ToString.Trim
                ' TIPO is trimmed before the test, so a padded value still counts as a component
                ' row.
                If componente = "C" Then
                    '---------------- C R E A   G R U P O S  --------------------
                    Dim Grupo As New DevExpress.XtraNavBar.NavBarGroup
                    With Grupo
                        ' The group's Name is the cycle key and its Tag is the BOOKID text, both
                        ' stored as strings.
                        .Name = Rw("CLAVE_CICLO").ToString.Trim
                        .Caption = Rw("COMPONENTE").ToString
                        .GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Small
                        .Tag = Rw("BOOKID").ToString
                    End With
                    CounterGroup += 1

                    ' Single quotes in the key are doubled because DataTable.Select quotes filter
                    ' literals with them, so a key AB'C becomes 'AB''C'. The second argument sorts
                    ' the matches by ID.
                    Dim rows() As DataRow = dtRes.Select($"CLAVE_CICLO='{Rw("CLAVE_CICLO").ToString.Replace("'", "''")}' AND TIPO <> 'C'", "ID")
                    If rows IsNot Nothing AndAlso rows.Count > 0 Then
                        For Each r As DataRow In rows
                            Dim componSec As String = r("TIPO").ToString.Trim
                            If componSec <> "T" Then
                                '--------------------- C R E A   I T E M S  ------------------------
                                Dim NavBarItem As New DevExpress.XtraNavBar.NavBarItem
                                NavBarItem = New DevExpress.XtraNavBar.NavBarItem(r("COMPONENTE").ToString)
                                With NavBarItem
                                    ' The item carries its TIPO as Name and its cycle key as Tag,
                                    ' which is what the shared click handler has to tell items
                                    ' apart.
                                    .Name = r("TIPO").ToString.Trim
                                    .Tag = r("CLAVE_CICLO").ToString.Trim
                                    .AppearancePressed.BackColor = Color.AliceBlue
                                End With
                                ' The item is registered in the control's Items collection and
                                ' shown in the group through a link. Every link click goes to
                                ' SelectFilter_SelectedItemChanged.
                                navBar.Items.Add(NavBarItem)
                                Grupo.ItemLinks.Add(NavBarItem)
                                AddHandler NavBarItem.LinkClicked, AddressOf SelectFilter_SelectedItemChanged
                            End If
                        Next
                    End If
                    '----------------   C O N T R O L E S  &  G R O U P -------------------
                    navBar.Controls.Add(Grupo.ControlContainer)
                    ' The group is added after its item links exist. A cycle with no matching item
                    ' rows still gets an empty group.
                    navBar.Groups.Add(Grupo)
                End If
            Next
        Catch ex As Exception
            Throw New Exception($"CreateGroup: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid's format rules with a single rule named ReglaVisto. It draws the whole row
    ''' in bold when the VISTO (or Visto) cell equals the value given by Boolean.FalseString.
    ''' Clearing first keeps repeated loads from stacking duplicate rules.
    ''' </summary>
    Private Sub CreateRules()
        Try
            Dim RuleName As String = "ReglaVisto"
            Dim ReglaFormato As New GridFormatRule()
            Dim GridFormatRule_new As New GridFormatRule()
            Me.GridViewDocumentos.FormatRules.Clear()
            If Me.GridViewDocumentos.FormatRules.Count = 0 Then
                Dim Rule As New FormatConditionRuleValue()
                ' The upper-case field name is tried first, then the mixed-case one.
                If Me.GridViewDocumentos.Columns("VISTO") IsNot Nothing Then
                    ReglaFormato.Column = GridViewDocumentos.Columns("VISTO")
                ElseIf Me.GridViewDocumentos.Columns("Visto") IsNot Nothing Then
                    ReglaFormato.Column = GridViewDocumentos.Columns("Visto")
                End If
                Rule.PredefinedName = "Bold Text"
                Rule.Condition = FormatCondition.Equal
                Rule.Value1 = Boolean.FalseString
                ReglaFormato.Rule = Rule
                ReglaFormato.ApplyToRow = True
                ReglaFormato.Name = RuleName
                Me.GridViewDocumentos.FormatRules.Add(ReglaFormato)
            End If
        Catch ex As Exception
            Throw New Exception($"CreateRules: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the detail form for one document and refreshes the inbox afterwards. The cycle's
    ''' integrator config is found by the system name INTEGRATOR_ plus the cycle key, so cycle ECO
    ''' looks up INTEGRATOR_ECO. A missing config, or one with Id 0 or less, shows a warning
    ''' instead.
    ''' </summary>
    Private Sub OpenDetail(ClientId As Integer, ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Firmado As Boolean, BookId As Integer, Folio As Integer, Visto As Boolean, Rechazado As Boolean, Finalizado As Boolean)
        Try
            Dim intBAL As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_IntegratorConfig_BAL
            Dim SistemaSufijo As String = $"INTEGRATOR_{ClaveCiclo}"
            Dim IntegradorConfigInfo As LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorConfig_Info = intBAL.GetIntegratorConfig(SistemaSufijo)

            If IntegradorConfigInfo IsNot Nothing AndAlso IntegradorConfigInfo.Id > 0 Then
                Dim X As New DocumentDetailsForm
                X.IntegratorId = IntegradorConfigInfo.Id
                X.SelectedId = ClientId
                X.ClaveCiclo = ClaveCiclo
                X.ClaveEstacion = ClaveEstacion
                X.ClaveGrupo = ClaveGrupo
                ' The section DataSet and grid title saved by the last grid load are handed to the
                ' form.
                X.DsSeccion = dsSeccion
                X.Folio = Folio
                X.BookId = BookId
                X.TituloGrid = TituloGrid
                X.SeccionSeleccionada = SeccionSeleccionada
                X.ShowDialog()
                ' Any action other than none triggers a reload through BuzonBAL, using the form's
                ' DsSeccion rather than the field. The three mode flags are set first, the same
                ' way as before StartView below.
                If X.Acccion <> Core.EntityObjects.CLS_EnumInfo.AccionDocumentos.none Then
                    BuzonBAL.SetIsAuto(False)
                    BuzonBAL.SetWithForm(True)
                    BuzonBAL.SetWithServer0(False)
                    BuzonBAL.LoadDigitalDocumentsBuzon(X.DsSeccion, SeccionSeleccionada, TituloGrid, BookId, ClaveCiclo)
                End If
                X = Nothing
                'Si el documento no esta firmado, no ha visto de verlo y no se ha rechazado
                If Not Supervisor AndAlso (Not Firmado And Not Visto And Not Rechazado And Not Finalizado) Then
                    ' A non-supervisor opening a document that was neither signed, seen, rejected
                    ' nor finalized starts the view through BuzonBAL. Those states are judged by
                    ' the values passed in before the dialog opened, and StartView uses the active
                    ' cycle and the dsSeccion field.
                    BuzonBAL.SetIsAuto(False)
                    BuzonBAL.SetWithForm(True)
                    BuzonBAL.SetWithServer0(False)
                    BuzonBAL.StartView(BookId, Folio, CicloActivo, dsSeccion, SeccionSeleccionada, TituloGrid)
                End If
            Else
                MessageBox.Show($"No se encontro Integrador para el Ciclo: {NombreCiclo} [{CicloActivo}]", "Ver Documento", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            Throw New Exception($"OpenDetail: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the general ribbon group with the GRAL process buttons configured for the cycle's
    ''' integrator, or else empties and hides the group. Unlike OpenDetail, only a missing config
    ''' hides it here; a config with any Id goes on to the button query.
    ''' </summary>
    Public Sub ButtonProcessGeneral(ClaveCiclo As String)
        Try
            Dim intBAL As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_IntegratorConfig_BAL
            Dim lbookBAL As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_IntegratorSubset_BAL
            Dim SistemaSufijo As String = $"INTEGRATOR_{ClaveCiclo}"
            Dim IntegradorConfigInfo As LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorConfig_Info = intBAL.GetIntegratorConfig(SistemaSufijo)
            If IntegradorConfigInfo Is Nothing Then
                ' The loop bound is taken once, and each pass removes the current first link. A
                ' group with three links therefore loses index 0 three times and ends empty, and
                ' an empty group runs no passes.
                For I As Integer = 0 To RibbonPageGroupGeneral.ItemLinks.Count - 1
                    RibbonPageGroupGeneral.ItemLinks.Remove(RibbonPageGroupGeneral.ItemLinks.Item(0))
                Next
                RibbonPageGroupGeneral.Visible = False
                Exit Sub
            End If
            ' The query object filters buttons by program name GRAL, an empty section name and the
            ' config's Id.
            Dim infoB As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo
            With infoB
                .ProgramName = LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo.eProgramName.GRAL.ToString
                .ProgramSectionName = String.Empty
                ' A cycle with no integrator config has already cleared and hidden the group
                ' above, so the Id read here always has a config.
                .IdConfiguracion = IntegradorConfigInfo.Id
            End With
            Dim LB1 As New LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_Button()
            Dim result As List(Of LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo) = LB1.FindBy(infoB)
            ' A non-empty result shows the group and hands the buttons and the image collection to
            ' CreateButtonProcess.
            If result IsNot Nothing AndAlso result.Count > 0 Then
                RibbonPageGroupGeneral.Visible = True
                CreateButtonProcess(RibbonPageGroupGeneral, ImageCollection1, result)
            Else
                For I As Integer = 0 To RibbonPageGroupGeneral.ItemLinks.Count - 1
                    RibbonPageGroupGeneral.ItemLinks.Remove(RibbonPageGroupGeneral.ItemLinks.Item(0))
                Next
                RibbonPageGroupGeneral.Visible = False
            End If
        Catch ex As Exception
            Throw New Exception($"ButtonProcessGeneral: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same show-or-hide pattern for the group-process ribbon group, using the process
    ''' list that GruposProcesosBAL returns for the cycle key. The CType requires that result to be
    ''' a List of CLS_iCicloGrupoProcesoInfo; anything else throws and is rethrown with this
    ''' method's name.
    ''' </summary>
    Public Sub ButtonProcessGroup(ClaveCiclo As String)
        Try
            Dim FuncionesB As New Core.BusinessLayer.Funciones.CLS_FuncionesBAL
            Dim Lista As New List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)
            Lista = CType(GruposProcesosBAL.GetListProcessByCodeCycle(ClaveCiclo), List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo))
            If Lista IsNot Nothing AndAlso Lista.Count > 0 Then
                RibbonPageGroupGrupal.Visible = True
                CreateButtonProcessGroup(RibbonPageGroupGrupal, ImageCollection1, Lista)
            Else
                ' As in ButtonProcessGeneral, the first link is removed once per original link,
                ' leaving the group empty before it is hidden.
                For I As Integer = 0 To RibbonPageGroupGrupal.ItemLinks.Count - 1
                    RibbonPageGroupGrupal.ItemLinks.Remove(RibbonPageGroupGrupal.ItemLinks.Item(0))
                Next
                RibbonPageGroupGrupal.Visible = False
            End If
        Catch ex As Exception
            Throw New Exception($"ButtonProcessGroup: {ex.Message}")
        End Try
    End Sub

End Class
End Namespace
