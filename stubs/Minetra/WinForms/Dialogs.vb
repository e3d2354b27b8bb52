' Stand-in for the maker's WinForms framework (LORVAVEX.MINETRA.WinForms.eBook.Forms and .Controls): the eBook
' dialogs and controls AutorizaNET opens (filters, schedule dates and viewer, query parameters, button groups,
' document capture), written from their callers; plain WinForms forms built in code.
Imports System.Data
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace LORVAVEX.MINETRA.WinForms.eBOOK.Forms

    ''' <summary>Small dialog base: a body panel over an Aceptar / Cancelar bar.</summary>
    Public Class DialogBase
        Inherits Form
        Protected ReadOnly Body As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8), .AutoScroll = True}
        Protected ReadOnly AcceptButtonControl As New Button() With {.Text = "Aceptar", .Width = 80}
        Protected ReadOnly CancelButtonControl As New Button() With {.Text = "Cancelar", .Width = 80, .DialogResult = DialogResult.Cancel}
        Private ReadOnly Captions As New Dictionary(Of Control, Label)
        Private ReadOnly RowOf As New Dictionary(Of Control, Integer)

        Public Sub New()
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            Size = New Size(460, 260)
            Body.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            Body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            Dim bar As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
            bar.Controls.AddRange(New Control() {CancelButtonControl, AcceptButtonControl})
            Controls.Add(Body)
            Controls.Add(bar)
            AcceptButton = AcceptButtonControl
            CancelButton = CancelButtonControl
            AddHandler AcceptButtonControl.Click, Sub()
                                                      If Not ValidateAccept() Then Return
                                                      DialogResult = DialogResult.OK
                                                      If Not Modal Then Close()
                                                  End Sub
        End Sub

        ''' <summary>Adds a captioned row to the body and returns the control.</summary>
        Protected Function AddRow(Of T As Control)(Caption As String, Ctrl As T, Optional Percent As Single = 0) As T
            Body.RowStyles.Add(If(Percent > 0, New RowStyle(SizeType.Percent, Percent), New RowStyle(SizeType.AutoSize)))
            Dim captionLabel As New Label() With {.Text = Caption, .AutoSize = True, .Anchor = AnchorStyles.Left Or AnchorStyles.Top, .Margin = New Padding(3, 6, 3, 3)}
            Body.Controls.Add(captionLabel)
            Captions(Ctrl) = captionLabel
            RowOf(Ctrl) = Body.RowStyles.Count - 1
            Ctrl.Dock = DockStyle.Fill
            Body.Controls.Add(Ctrl)
            Return Ctrl
        End Function

        ''' <summary>Shows or hides a row added by AddRow.</summary>
        Protected Sub ShowRow(Ctrl As Control, Visible As Boolean)
            Ctrl.Visible = Visible
            Captions(Ctrl).Visible = Visible
            If Not Visible Then Body.RowStyles(RowOf(Ctrl)) = New RowStyle(SizeType.Absolute, 0)
        End Sub

        Protected Overridable Function ValidateAccept() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Editor of the ERP's saved filters (book TemplateFilters_Sist): the user picks a book, writes the
    ''' condition and its description, and the filter is saved for the book's template.
    ''' </summary>
    Public Class FilterSelectionForm
        Inherits DialogBase
        Private ReadOnly BooksCombo As ComboBox = AddRow("Book:", New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList})
        Private ReadOnly FiltersList As ListBox = AddRow("Filtros:", New ListBox(), 40)
        Private ReadOnly DescriptionText As TextBox = AddRow("Descripción:", New TextBox())
        Private ReadOnly ConditionText As TextBox = AddRow("Condición:", New TextBox() With {.Multiline = True, .ScrollBars = ScrollBars.Vertical}, 60)
        ''' <summary>Shows the list of the filters already saved for the book.</summary>
        Public Property ShowSelectionPanel As Boolean = True
        ''' <summary>Lets the condition hold variables (@name) that are asked when the filter is used.</summary>
        Public Property AllowVariableFilters As Boolean

        Public Sub New()
            Text = "Filtros"
            Size = New Size(560, 420)
            BooksCombo.DisplayMember = "des_bloq"
            BooksCombo.ValueMember = "cve_doc"
            AddHandler BooksCombo.SelectedIndexChanged, Sub() LoadFilters()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            ShowRow(FiltersList, ShowSelectionPanel)
            Try
                BooksCombo.DataSource = New CLS_Book().GetSimpleHelpTable()
            Catch ex As Exception
                MessageBox.Show(String.Format("FilterSelectionForm.Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Private Sub LoadFilters()
            FiltersList.Items.Clear()
            If Not ShowSelectionPanel OrElse BooksCombo.SelectedValue Is Nothing OrElse IsDBNull(BooksCombo.SelectedValue) Then Return
            Dim found As List(Of CLS_TemplateFilters) = CLS_TemplateFilters.FindBy(New CLS_TemplateFilters With {.TemplateId = CInt(BooksCombo.SelectedValue)})
            If found IsNot Nothing Then
                For Each f As CLS_TemplateFilters In found
                    FiltersList.Items.Add(String.Format("{0}: {1}", f.FilterDescription, f.FilterSelection))
                Next
            End If
        End Sub

        Protected Overrides Function ValidateAccept() As Boolean
            Try
                If BooksCombo.SelectedValue Is Nothing Then
                    MessageBox.Show("Debe seleccionar el book del filtro.", "Filtros", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf String.IsNullOrWhiteSpace(DescriptionText.Text) OrElse String.IsNullOrWhiteSpace(ConditionText.Text) Then
                    MessageBox.Show("Debe especificar la descripción y la condición del filtro.", "Filtros", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf Not AllowVariableFilters AndAlso ConditionText.Text.Contains("@") Then
                    MessageBox.Show("Este filtro no admite variables (@).", "Filtros", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Dim filter As New CLS_TemplateFilters With {.TemplateId = CInt(BooksCombo.SelectedValue), .FilterDescription = DescriptionText.Text.Trim,
                        .FilterSelection = ConditionText.Text.Trim, .FilterCollection = New List(Of CLS_TemplateFilters_Detail)}
                    ' Each variable of the condition is asked when the filter is used.
                    For Each v As String In System.Text.RegularExpressions.Regex.Matches(filter.FilterSelection, "@\w+").Cast(Of System.Text.RegularExpressions.Match)().Select(Function(m) m.Value).Distinct()
                        filter.FilterCollection.Add(New CLS_TemplateFilters_Detail With {.VariableName = v, .FieldName = v.Substring(1), .FieldDescription = v.Substring(1), .Concatena = "Y", .SectionType = "E", .FieldBookType = "TEXTO", .Ask = True})
                    Next
                    filter.Save()
                    MessageBox.Show("Filtro guardado.", "Filtros", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return True
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("FilterSelectionForm.Save: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Return False
        End Function
    End Class

    ''' <summary>Asks the start and/or end date of the period of a schedule.</summary>
    Public Class ScheduleDatesForm
        Inherits DialogBase
        Private ReadOnly StartPicker As DateTimePicker = AddRow("Fecha inicial:", New DateTimePicker() With {.Format = DateTimePickerFormat.Short})
        Private ReadOnly EndPicker As DateTimePicker = AddRow("Fecha final:", New DateTimePicker() With {.Format = DateTimePickerFormat.Short})
        Public Property ShowStartDate As Boolean = True
        Public Property ShowEndDate As Boolean = True

        Public Sub New()
            Text = "Periodo"
            Size = New Size(340, 160)
        End Sub

        Public ReadOnly Property StartDate As Date
            Get
                Return StartPicker.Value.Date
            End Get
        End Property

        Public ReadOnly Property EndDate As Date
            Get
                Return EndPicker.Value.Date
            End Get
        End Property

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            ShowRow(StartPicker, ShowStartDate)
            ShowRow(EndPicker, ShowEndDate)
        End Sub

        Protected Overrides Function ValidateAccept() As Boolean
            If ShowStartDate AndAlso ShowEndDate AndAlso EndDate < StartDate Then
                MessageBox.Show("La fecha final no puede ser menor a la fecha inicial.", "Periodo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            Return True
        End Function
    End Class

    ''' <summary>Window of a schedule viewer.</summary>
    Public Class ScheduleViewerForm
        Inherits Form
        Public ReadOnly CtrL_ScheduleViewer1 As New Controls.CTRL_ScheduleViewer() With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "Calendario"
            Size = New Size(760, 480)
            StartPosition = FormStartPosition.CenterParent
            Controls.Add(CtrL_ScheduleViewer1)
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            CtrL_ScheduleViewer1.LoadData()
        End Sub
    End Class

    ''' <summary>
    ''' Editor of the parameters a process button passes to the option it runs ("NAME=&amp;COLUMN ..."):
    ''' shows ProcessInfo.MinetraParameters and writes the edited text back on Aceptar.
    ''' </summary>
    Public Class xEBC760010
        Inherits DialogBase
        Private ReadOnly ParametersText As TextBox = AddRow("Parámetros:", New TextBox() With {.Multiline = True, .ScrollBars = ScrollBars.Vertical}, 100)
        Public Property ProcessInfo As CLS_ButtonInfo
        Public Property OptionType As Integer

        Public Sub New()
            Text = "Parámetros del proceso"
            Size = New Size(520, 260)
            Body.Controls.Add(New Label() With {.AutoSize = True, .UseMnemonic = False, .Text = "Separe los parámetros con espacios: &USR &PASS &SESSIONID &<columna> o CLAVE=&<columna>;..."}, 1, 1)
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If ProcessInfo Is Nothing Then ProcessInfo = New CLS_ButtonInfo
            ParametersText.Text = If(ProcessInfo.MinetraParameters, "")
        End Sub

        Protected Overrides Function ValidateAccept() As Boolean
            ProcessInfo.MinetraParameters = ParametersText.Text.Trim
            Return True
        End Function
    End Class

    ''' <summary>List of the groups of process buttons (CLS_ButtonsGroup_BAL).</summary>
    Public Class xEBD570010
        Inherits DialogBase
        Private ReadOnly Grid As DataGridView = AddRow("Grupos:", New DataGridView() With {.ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}, 100)

        Public Sub New()
            Text = "Grupos de botones"
            Size = New Size(520, 360)
            CancelButtonControl.Visible = False
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            Grid.DataSource = New CLS_ButtonsGroup_BAL().GetAllGroups
        End Sub
    End Class

End Namespace

Namespace LORVAVEX.MINETRA.WinForms.eBOOK.Controls

    ''' <summary>
    ''' Shows the appointments of a schedule (eSchedulesConfig): the rows of its appointment book mapped to
    ''' start, end, subject, description, status and resource, within StartDate..EndDate when they are set.
    ''' </summary>
    Public Class CTRL_ScheduleViewer
        Inherits UserControl
        Private ReadOnly TitleLabel As New Label() With {.Dock = DockStyle.Top, .Height = 24, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
        Private ReadOnly Grid As New DataGridView() With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Public Property ScheduleId As Integer
        Public Property StartDate As Date
        Public Property EndDate As Date

        Public Sub New()
            Controls.Add(Grid)
            Controls.Add(TitleLabel)
        End Sub

        Friend Sub LoadData()
            Try
                Dim config As CLS_eSchedulesConfig_Info = New CLS_eSchedulesConfig_BAL().GetEntityObject(ScheduleId)
                If config Is Nothing Then Throw New Exception(String.Format("No existe el calendario [{0}].", ScheduleId))
                TitleLabel.Text = config.Name
                Dim m = config.AppointmentMapping
                Dim rows As DataTable = WinForms.Sql.Query(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", Functions.GetHeaderTableName(config.AppointmentDataSource)))
                Dim view As New DataTable
                For Each c As String In {"Inicio", "Fin", "Asunto", "Descripción", "Estatus", "Recurso"}
                    view.Columns.Add(c, If(c = "Inicio" OrElse c = "Fin", GetType(Date), GetType(String)))
                Next
                For Each r As DataRow In rows.Rows
                    Dim start As Object = Field(r, m.Start), finish As Object = Field(r, If(String.IsNullOrEmpty(m.End), m.Start, m.End))
                    If start Is DBNull.Value Then Continue For
                    Dim d As Date = CDate(start)
                    If StartDate <> Date.MinValue AndAlso d.Date < StartDate.Date Then Continue For
                    If EndDate <> Date.MinValue AndAlso d.Date > EndDate.Date Then Continue For
                    view.Rows.Add(d, If(finish Is DBNull.Value, d, CDate(finish)), Field(r, m.Subject), Field(r, m.Description), Field(r, m.Status), Field(r, m.ResourceId))
                Next
                view.DefaultView.Sort = "Inicio"
                Grid.DataSource = view
            Catch ex As Exception
                MessageBox.Show(String.Format("CTRL_ScheduleViewer.LoadData: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Private Shared Function Field(Row As DataRow, Name As String) As Object
            If String.IsNullOrEmpty(Name) OrElse Not Row.Table.Columns.Contains(Name) Then Return DBNull.Value
            Return Row(Name)
        End Function
    End Class

    ''' <summary>
    ''' Capture view of one document of a book through its integrator: the header fields of document SelectedId
    ''' of the integrator's book, one per row.
    ''' </summary>
    Public Class CTRL_IntegratorCapture
        Inherits UserControl
        Private ReadOnly TitleLabel As New Label() With {.Dock = DockStyle.Top, .Height = 24, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
        Private ReadOnly Grid As New DataGridView() With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Public Property ParentRibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
        Public Property IntegratorId As Integer
        Public Property IntegratorKey As String
        Public Property SelectedId As Integer

        Public Sub New()
            Controls.Add(Grid)
            Controls.Add(TitleLabel)
        End Sub

        Public Sub LoadData()
            Try
                Dim config As CLS_IntegratorConfig_Info = Nothing
                If Not String.IsNullOrEmpty(IntegratorKey) Then
                    config = New CLS_IntegratorConfig_BAL().GetIntegratorConfig(IntegratorKey)
                Else
                    ' By id: the integrator's record in its book (NUM_DOC = id).
                    Dim found As DataTable = WinForms.Sql.Query(String.Format("SELECT [Key] FROM {0} WHERE NUM_DOC = @id", Functions.GetHeaderTableName("IntegratorConfig")), "@id", IntegratorId)
                    If found.Rows.Count > 0 Then config = New CLS_IntegratorConfig_BAL().GetIntegratorConfig(CStr(found.Rows(0)(0)))
                End If
                If config Is Nothing Then Return
                IntegratorId = config.Id
                IntegratorKey = config.Key
                TitleLabel.Text = String.Format("{0} - Documento {1}", config.Name, SelectedId)
                Dim rows As DataTable = WinForms.Sql.Query(String.Format("SELECT * FROM {0} WHERE NUM_DOC = @NUM_DOC", Functions.GetHeaderTableName(config.BookName)), "@NUM_DOC", SelectedId)
                Dim fields As New DataTable
                fields.Columns.Add("Campo")
                fields.Columns.Add("Valor")
                If rows.Rows.Count > 0 Then
                    For Each c As DataColumn In rows.Columns
                        fields.Rows.Add(c.ColumnName, Convert.ToString(rows.Rows(0)(c)))
                    Next
                End If
                Grid.DataSource = fields
            Catch ex As Exception
                MessageBox.Show(String.Format("CTRL_IntegratorCapture.LoadData: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
    End Class

End Namespace
