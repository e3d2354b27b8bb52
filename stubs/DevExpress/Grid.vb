' Stand-in for DevExpress.XtraGrid (+ .Columns, .Views.Base, .Views.Grid) (DevExpress is not available here):
' GridControl is a DataGridView that shows the rows of its DataSource through the columns of its MainView (a GridView).
' Row handles are the grid's row indexes; sorting, format rules, per-cell editors and Excel export work on those rows.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid
    Public Class GridControl
        Inherits DataGridView
        Implements ISupportInitialize
        Public Const InvalidRowHandle As Integer = -2147483648
        Private _mainView As BaseView, _source As Object, _bound As Object, _init As Integer, _binding As Boolean
        ''' <summary>The focused row, kept even while the grid is hidden (then it has no current cell).</summary>
        Friend FocusedRow As Integer = -1
        Public ReadOnly Property ViewCollection As New ItemCollection(Of BaseView)
        Public ReadOnly Property LevelTree As New GridLevelNode()
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection()
        Public Property MenuManager As Object

        Public Sub New()
            AutoGenerateColumns = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            RowHeadersWidth = 24
            BackgroundColor = SystemColors.Window
            BindingContext = New BindingContext()
        End Sub

        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(value As BaseView)
                _mainView = value
                If value IsNot Nothing Then value.GridControl = Me
                Rebind()
            End Set
        End Property
        Public ReadOnly Property DefaultView As BaseView
            Get
                Return _mainView
            End Get
        End Property
        Friend ReadOnly Property View As GridView
            Get
                Return TryCast(_mainView, GridView)
            End Get
        End Property

        Public Shadows Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value
                Rebind()
            End Set
        End Property

        Public Sub RefreshDataSource()
            Rebind()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init += 1
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = Math.Max(0, _init - 1)
            If _init = 0 Then Rebind()
        End Sub

#Region "Binding"
        ''' <summary>Rebuilds the columns and rebinds the rows (keeping the focused row).</summary>
        Friend Sub Rebind()
            If _init > 0 OrElse _binding Then Return
            Dim v = View
            Dim focused = FocusedRow
            _binding = True
            Try
                If IsCurrentCellInEditMode Then CancelEdit()
                MyBase.DataSource = Nothing
                _bound = MakeBindable(_source, v)
                If v IsNot Nothing Then
                    If v.Columns.Count = 0 AndAlso _bound IsNot Nothing AndAlso v.OptionsBehavior.AutoPopulateColumns Then v.PopulateColumns(Me)
                    SyncColumns(v)
                End If
                MyBase.DataSource = _bound
                If v IsNot Nothing Then ApplyCellEditors(v)
            Finally
                _binding = False
            End Try
            If v IsNot Nothing Then
                If v.HasColumnErrors Then v.ShowErrors()
                FocusedRow = -1
                If Rows.Count > 0 Then v.FocusedRowHandle = Math.Max(0, Math.Min(focused, Rows.Count - 1))
            End If
        End Sub

        ''' <summary>Rebuilds the columns only (the rows stay bound).</summary>
        Friend Sub Relayout()
            If _init > 0 OrElse _binding Then Return
            Dim v = View
            If v Is Nothing Then Return
            _binding = True
            Try
                If IsCurrentCellInEditMode Then CancelEdit()
                SyncColumns(v)
                ' Inside the guard (here and in Rebind): a CustomRowCellEdit handler that changes an editor relays out again.
                ApplyCellEditors(v)
            Finally
                _binding = False
            End Try
            If v.HasColumnErrors Then v.ShowErrors()
        End Sub

        Friend Function ColumnOf(gc As GridColumn) As DataGridViewColumn
            Return Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Tag Is gc)
        End Function

        ''' <summary>A plain list that gained or lost items since it was bound is bound again.</summary>
        Friend Sub EnsureCurrent()
            If _init > 0 OrElse _binding OrElse Not TypeOf _source Is IList OrElse TypeOf _source Is IBindingList Then Return
            If DirectCast(_source, IList).Count <> Rows.Count Then Rebind()
        End Sub
        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then EnsureCurrent()
        End Sub

        ''' <summary>Item properties of the bound list (the fields the columns can show).</summary>
        Friend Function ItemProperties() As PropertyDescriptorCollection
            If _bound Is Nothing Then Return New PropertyDescriptorCollection(Nothing)
            Return ListBindingHelper.GetListItemProperties(_bound)
        End Function

        Private Shared Function MakeBindable(source As Object, v As GridView) As Object
            If source Is Nothing Then Return Nothing
            Dim sortKeys = If(v Is Nothing, New List(Of GridColumn), v.SortColumns())
            Dim table As DataTable = TryCast(source, DataTable)
            Dim dv As DataView = TryCast(source, DataView)
            If table IsNot Nothing OrElse dv IsNot Nothing Then
                If table Is Nothing Then table = dv.Table
                Dim view As New DataView(table, If(dv Is Nothing, "", dv.RowFilter), "", If(dv Is Nothing, DataViewRowState.CurrentRows, dv.RowStateFilter))
                view.Sort = String.Join(",", sortKeys.Where(Function(c) table.Columns.Contains(c.FieldName)).Select(Function(c) "[" & c.FieldName & "]" & If(c.SortOrder = DevExpress.Data.ColumnSortOrder.Descending, " DESC", "")))
                Return view
            End If
            If TypeOf source Is DataSet Then Return If(DirectCast(source, DataSet).Tables.Count > 0, MakeBindable(DirectCast(source, DataSet).Tables(0), v), Nothing)
            If TypeOf source Is IBindingList OrElse TypeOf source Is IListSource OrElse Not TypeOf source Is IEnumerable Then Return source
            ' Plain lists and sequences: a typed array (sorted as the view asks), holding the same item objects.
            Dim items = DirectCast(source, IEnumerable).Cast(Of Object)().ToList()
            Dim itemType As Type = Nothing
            For Each i In source.GetType().GetInterfaces()
                If i.IsGenericType AndAlso i.GetGenericTypeDefinition() Is GetType(IEnumerable(Of )) Then itemType = i.GetGenericArguments()(0) : Exit For
            Next
            If itemType Is Nothing OrElse itemType Is GetType(Object) Then itemType = If(items.Count > 0, items(0).GetType(), GetType(Object))
            If sortKeys.Count > 0 AndAlso items.Count > 1 Then
                Dim props = TypeDescriptor.GetProperties(itemType)
                Dim ordered As IOrderedEnumerable(Of Object) = Nothing
                For Each c In sortKeys
                    Dim pd = props.Find(c.FieldName, True)
                    If pd Is Nothing Then Continue For
                    Dim key As Func(Of Object, Object) = Function(o) pd.GetValue(o)
                    Dim cmp As New NullSafeComparer()
                    If ordered Is Nothing Then
                        ordered = If(c.SortOrder = DevExpress.Data.ColumnSortOrder.Descending, items.OrderByDescending(key, cmp), items.OrderBy(key, cmp))
                    Else
                        ordered = If(c.SortOrder = DevExpress.Data.ColumnSortOrder.Descending, ordered.ThenByDescending(key, cmp), ordered.ThenBy(key, cmp))
                    End If
                Next
                If ordered IsNot Nothing Then items = ordered.ToList()
            End If
            Dim arr = Array.CreateInstance(itemType, items.Count)
            For i As Integer = 0 To items.Count - 1
                arr.SetValue(items(i), i)
            Next
            Return arr
        End Function

        Private Class NullSafeComparer
            Implements IComparer(Of Object)
            Public Function Compare(x As Object, y As Object) As Integer Implements IComparer(Of Object).Compare
                If x Is Nothing OrElse IsDBNull(x) Then Return If(y Is Nothing OrElse IsDBNull(y), 0, -1)
                If y Is Nothing OrElse IsDBNull(y) Then Return 1
                If TypeOf x Is IComparable AndAlso x.GetType() Is y.GetType() Then Return DirectCast(x, IComparable).CompareTo(y)
                Return String.Compare(x.ToString(), y.ToString(), StringComparison.CurrentCultureIgnoreCase)
            End Function
        End Class

        ''' <summary>One grid column per visible GridColumn of the view, in VisibleIndex order; other columns are left alone.</summary>
        Private Sub SyncColumns(v As GridView)
            For Each c In Columns.Cast(Of DataGridViewColumn)().Where(Function(x) TypeOf x.Tag Is GridColumn).ToList()
                Columns.Remove(c)
            Next
            Dim shown = v.Columns.Where(Function(c) c.Visible).Select(Function(c, i) New With {c, i}).
                OrderBy(Function(x) If(x.c.VisibleIndex < 0, Integer.MaxValue, x.c.VisibleIndex)).ThenBy(Function(x) x.i).Select(Function(x) x.c).ToList()
            Dim props = ItemProperties()
            Dim editable = v.OptionsBehavior.Editable AndAlso Not v.OptionsBehavior.ReadOnly
            AutoSizeColumnsMode = If(v.OptionsView.ColumnAutoWidth, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ColumnHeadersHeight = HeaderHeight + CaptionHeight(v)
            For Each gc In shown
                Dim col As DataGridViewColumn
                Dim pd = props.Find(gc.FieldName, True)
                Dim ri As RepositoryItem = gc.ColumnEdit
                If TypeOf ri Is RepositoryItemCheckEdit OrElse (ri Is Nothing AndAlso pd IsNot Nothing AndAlso (pd.PropertyType Is GetType(Boolean) OrElse pd.PropertyType Is GetType(Boolean?))) Then
                    col = New DataGridViewCheckBoxColumn()
                ElseIf TypeOf ri Is RepositoryItemComboBox Then
                    Dim cb As New DataGridViewComboBoxColumn With {.FlatStyle = FlatStyle.Flat}
                    cb.Items.AddRange(DirectCast(ri, RepositoryItemComboBox).Items.ToArray())
                    cb.DisplayStyle = If(v.OptionsView.ShowButtonMode = ShowButtonModeEnum.ShowAlways, DataGridViewComboBoxDisplayStyle.DropDownButton, DataGridViewComboBoxDisplayStyle.Nothing)
                    col = cb
                ElseIf TypeOf ri Is RepositoryItemLookUpEdit Then
                    Dim lk = DirectCast(ri, RepositoryItemLookUpEdit)
                    Dim cb As New DataGridViewComboBoxColumn With {.FlatStyle = FlatStyle.Flat, .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing}
                    cb.DisplayMember = lk.DisplayMember : cb.ValueMember = lk.ValueMember
                    cb.DataSource = lk.BindableSource()
                    col = cb
                Else
                    col = New DataGridViewTextBoxColumn()
                End If
                col.Tag = gc
                col.Name = gc.Name
                col.HeaderText = gc.Caption
                col.DataPropertyName = gc.FieldName
                If pd Is Nothing AndAlso TypeOf col Is DataGridViewCheckBoxColumn Then col.ValueType = GetType(Boolean)
                col.ReadOnly = Not (editable AndAlso gc.OptionsColumn.AllowEdit AndAlso Not gc.OptionsColumn.ReadOnly) OrElse (pd IsNot Nothing AndAlso pd.IsReadOnly)
                col.SortMode = DataGridViewColumnSortMode.Programmatic
                col.Width = Math.Max(gc.Width, 20)
                col.FillWeight = Math.Max(gc.Width, 20)
                If gc.DisplayFormat.FormatType <> FormatType.None AndAlso gc.DisplayFormat.FormatString <> "" AndAlso Not gc.DisplayFormat.FormatString.Contains("{") Then col.DefaultCellStyle.Format = gc.DisplayFormat.FormatString
                Columns.Add(col)
                If gc.SortOrder <> DevExpress.Data.ColumnSortOrder.None Then col.HeaderCell.SortGlyphDirection = If(gc.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending, SortOrder.Ascending, SortOrder.Descending)
            Next
            ' Columns added to the grid by others (a row selector) stay in front, the view's columns follow in order.
            Dim order = Columns.Cast(Of DataGridViewColumn)().Where(Function(c) Not TypeOf c.Tag Is GridColumn).OrderBy(Function(c) c.DisplayIndex).
                Concat(shown.Select(Function(gc) ColumnOf(gc))).ToList()
            For i As Integer = 0 To order.Count - 1
                order(i).DisplayIndex = i
            Next
        End Sub

        ''' <summary>Per-cell editors chosen by the view's CustomRowCellEdit handlers (combo lists, text).</summary>
        Private Sub ApplyCellEditors(v As GridView)
            If Not v.HasCustomRowCellEdit Then Return
            For Each col As DataGridViewColumn In Columns
                Dim gc = TryCast(col.Tag, GridColumn)
                If gc Is Nothing OrElse TypeOf col Is DataGridViewCheckBoxColumn Then Continue For
                For Each row As DataGridViewRow In Rows
                    Dim ri = v.RaiseCustomRowCellEdit(row.Index, gc)
                    If ri Is Nothing OrElse ri Is gc.ColumnEdit Then Continue For
                    Try
                        Dim value = row.Cells(col.Index).Value
                        Dim cell As DataGridViewCell
                        If TypeOf ri Is RepositoryItemComboBox Then
                            Dim cc As New DataGridViewComboBoxCell With {.FlatStyle = FlatStyle.Flat, .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing}
                            cc.Items.AddRange(DirectCast(ri, RepositoryItemComboBox).Items.ToArray())
                            If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Not cc.Items.Contains(value) Then cc.Items.Add(value)
                            cell = cc
                        ElseIf TypeOf col Is DataGridViewComboBoxColumn Then
                            cell = New DataGridViewTextBoxCell()
                        Else
                            Continue For
                        End If
                        row.Cells(col.Index) = cell
                        ' Mono's cell collection inserts on set: the cell it pushed aside goes, so each cell stays under its column.
                        If row.Cells.Count > Columns.Count Then row.Cells.RemoveAt(col.Index + 1)
                    Catch ex As InvalidOperationException
                    End Try
                Next
            Next
        End Sub
#End Region

#Region "View caption (a band above the column headers)"
        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return Font.Height + 9
            End Get
        End Property
        Private Function CaptionHeight(v As GridView) As Integer
            Return If(v IsNot Nothing AndAlso v.OptionsView.ShowViewCaption, Font.Height + 8, 0)
        End Function
        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            Dim h = CaptionHeight(View)
            If e.RowIndex <> -1 OrElse h = 0 OrElse e.Handled Then Return
            Dim r = e.CellBounds
            Dim lower As New Rectangle(r.X, r.Y + h, r.Width, r.Height - h)
            e.Graphics.FillRectangle(SystemBrushes.Control, r)
            Dim glyph = If(e.ColumnIndex >= 0, Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection, SortOrder.None)
            Dim text = Convert.ToString(e.Value) & If(glyph = SortOrder.Ascending, " ▲", If(glyph = SortOrder.Descending, " ▼", ""))
            TextRenderer.DrawText(e.Graphics, text, ColumnHeadersDefaultCellStyle.Font, New Rectangle(lower.X + 3, lower.Y, lower.Width - 4, lower.Height), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            e.Graphics.DrawRectangle(SystemPens.ControlDark, lower.X, lower.Y, lower.Width - 1, lower.Height - 1)
            e.Handled = True
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim h = CaptionHeight(View)
            If h = 0 OrElse Not ColumnHeadersVisible Then Return
            Dim band As New Rectangle(0, 0, ClientSize.Width, h)
            e.Graphics.FillRectangle(SystemBrushes.ControlLight, band)
            TextRenderer.DrawText(e.Graphics, View.ViewCaption, New Font(Font, FontStyle.Bold), band, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub
#End Region

#Region "Events of the grid raised as view events"
        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            Dim v = View
            If v Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim gc = TryCast(Columns(e.ColumnIndex).Tag, GridColumn)
            If gc Is Nothing Then Return
            Dim img = TryCast(gc.ColumnEdit, RepositoryItemImageComboBox)
            If img IsNot Nothing Then
                Dim it = img.Items.FirstOrDefault(Function(x) Object.Equals(x.Value, e.Value) OrElse Convert.ToString(x.Value) = Convert.ToString(e.Value))
                If it IsNot Nothing Then e.Value = it.Description : e.FormattingApplied = True
            End If
            Dim lk = TryCast(gc.ColumnEdit, RepositoryItemLookUpEdit)
            If lk IsNot Nothing Then
                Dim text = lk.DisplayTextOf(e.Value)
                If text IsNot Nothing Then e.Value = text : e.FormattingApplied = True
            End If
            If v.HasCustomColumnDisplayText AndAlso TypeOf Columns(e.ColumnIndex) Is DataGridViewTextBoxColumn Then
                Dim raw = v.GetRowCellValue(e.RowIndex, gc)
                Dim a As New CustomColumnDisplayTextEventArgs(gc, raw, If(e.FormattingApplied, Convert.ToString(e.Value), gc.DisplayFormat.Format(raw)))
                v.RaiseCustomColumnDisplayText(a)
                e.Value = a.DisplayText : e.FormattingApplied = True
            End If
            For Each rule In v.FormatRules
                If rule.Rule Is Nothing OrElse rule.Column Is Nothing Then Continue For
                If Not (rule.ApplyToRow OrElse rule.ColumnApplyTo Is gc OrElse (rule.ColumnApplyTo Is Nothing AndAlso rule.Column Is gc)) Then Continue For
                If Not rule.Rule.Matches(v.GetRowCellValue(e.RowIndex, rule.Column)) Then Continue For
                Dim ap = rule.Rule.Appearance
                If Not ap.BackColor.IsEmpty Then e.CellStyle.BackColor = ap.BackColor
                If Not ap.ForeColor.IsEmpty Then e.CellStyle.ForeColor = ap.ForeColor
                If ap.Font IsNot Nothing Then
                    e.CellStyle.Font = ap.Font
                ElseIf rule.Rule.PredefinedName.IndexOf("Bold", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    e.CellStyle.Font = New Font(If(e.CellStyle.Font, Font), FontStyle.Bold)
                End If
            Next
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If Not _binding AndAlso CurrentCell IsNot Nothing Then FocusedRow = CurrentCell.RowIndex
        End Sub

        ''' <summary>A click on an editable cell opens its editor, as a click does in the grid's in-place editors.</summary>
        Protected Overrides Sub OnCellClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse CurrentCell Is Nothing OrElse CurrentCell.ReadOnly OrElse IsCurrentCellInEditMode Then Return
            If TypeOf Columns(e.ColumnIndex).Tag Is GridColumn AndAlso Not TypeOf CurrentCell Is DataGridViewCheckBoxCell Then BeginEdit(True)
        End Sub

        ''' <summary>A column added by others (a row selector) goes in front of the view's columns.</summary>
        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnAdded(e)
            If Not _binding AndAlso Not TypeOf e.Column.Tag Is GridColumn Then Relayout()
        End Sub

        Protected Overrides Sub OnCurrentCellDirtyStateChanged(e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            If IsCurrentCellDirty AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If _binding OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse View Is Nothing Then Return
            Dim gc = TryCast(Columns(e.ColumnIndex).Tag, GridColumn)
            If gc IsNot Nothing Then View.RaiseCellValueChanged(New CellValueChangedEventArgs(e.RowIndex, gc, View.GetRowCellValue(e.RowIndex, gc)))
        End Sub

        Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            Dim gc = If(CurrentCell Is Nothing, Nothing, TryCast(Columns(CurrentCell.ColumnIndex).Tag, GridColumn))
            Dim combo = TryCast(e.Control, ComboBox)
            If gc Is Nothing OrElse combo Is Nothing OrElse gc.ColumnEdit Is Nothing Then Return
            Dim ri = gc.ColumnEdit
            RemoveHandler combo.SelectionChangeCommitted, AddressOf EditorSelectionCommitted
            AddHandler combo.SelectionChangeCommitted, AddressOf EditorSelectionCommitted
        End Sub

        ''' <summary>A value picked in a cell's list is written to the row (the key, for lookups), then the column
        ''' editor's EditValueChanged is raised with the value and text picked, and CellValueChanged.</summary>
        Private Sub EditorSelectionCommitted(sender As Object, e As EventArgs)
            Dim combo = DirectCast(sender, ComboBox)
            If CurrentCell Is Nothing OrElse View Is Nothing Then Return
            Dim gc = TryCast(Columns(CurrentCell.ColumnIndex).Tag, GridColumn)
            If gc Is Nothing OrElse gc.ColumnEdit Is Nothing Then Return
            Dim rowHandle = CurrentCell.RowIndex
            Dim editor As New InplaceEditor(If(String.IsNullOrEmpty(combo.ValueMember), combo.SelectedItem, combo.SelectedValue), combo.Text)
            BeginInvoke(New Action(Sub()
                                       If IsCurrentCellInEditMode Then CancelEdit() : EndEdit()
                                       Dim item = View.GetRow(rowHandle)
                                       Dim pd = If(item Is Nothing, Nothing, TypeDescriptor.GetProperties(item).Find(gc.FieldName, True))
                                       If pd IsNot Nothing AndAlso Not pd.IsReadOnly Then
                                           Try
                                               pd.SetValue(item, If(editor.EditValue Is Nothing OrElse pd.PropertyType Is GetType(Object), editor.EditValue, Convert.ChangeType(editor.EditValue, If(Nullable.GetUnderlyingType(pd.PropertyType), pd.PropertyType))))
                                           Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException
                                           End Try
                                           If rowHandle < Rows.Count Then InvalidateRow(rowHandle)
                                       End If
                                       gc.ColumnEdit.RaiseEditValueChanged(editor, EventArgs.Empty)
                                       View.RaiseCellValueChanged(New CellValueChangedEventArgs(rowHandle, gc, editor.EditValue))
                                   End Sub))
        End Sub

        Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
            If View Is Nothing OrElse (e.Context And DataGridViewDataErrorContexts.Commit) = 0 Then Return
            Dim a As New InvalidRowExceptionEventArgs(If(e.Exception Is Nothing, "", e.Exception.Message), If(e.RowIndex >= 0, View.GetRow(e.RowIndex), Nothing))
            View.RaiseInvalidRowException(a)
            If a.ExceptionMode = ExceptionMode.DisplayError Then MessageBox.Show(a.ErrorText, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Protected Overrides Sub OnColumnHeaderMouseClick(e As DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            Dim gc = TryCast(Columns(e.ColumnIndex).Tag, GridColumn)
            If gc Is Nothing OrElse View Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
            ' Every left click here clears the other columns' sorting and toggles this column
            ' between ascending and descending. DevExpress instead adds the column to the existing
            ' sort when Shift is held.
            Dim order = If(gc.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending, DevExpress.Data.ColumnSortOrder.Descending, DevExpress.Data.ColumnSortOrder.Ascending)
            View.BeginSort()
            View.ClearSorting()
            gc.SortOrder = order
            View.EndSort()
        End Sub

        ''' <summary>A column editor's Validating handlers check the edited value; cancelling keeps the cell in edit.</summary>
        Protected Overrides Sub OnCellValidating(e As DataGridViewCellValidatingEventArgs)
            MyBase.OnCellValidating(e)
            Dim gc = If(e.ColumnIndex >= 0, TryCast(Columns(e.ColumnIndex).Tag, GridColumn), Nothing)
            If gc Is Nothing OrElse gc.ColumnEdit Is Nothing OrElse Not IsCurrentCellInEditMode Then Return
            Dim a As New CancelEventArgs()
            gc.ColumnEdit.RaiseValidating(If(EditingControl, CObj(Me)), a)
            If a.Cancel Then e.Cancel = True
        End Sub
#End Region

#Region "Export"
        ''' <summary>Writes the visible columns and rows (display text) as an .xlsx workbook.</summary>
        Public Sub ExportToXlsx(filePath As String, options As DevExpress.XtraPrinting.XlsxExportOptionsEx)
            ' The options argument is never read, so every export has the same single sheet and
            ' layout built below. DevExpress applies the XlsxExportOptionsEx settings it is given.
            Dim cols = Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso TypeOf c.Tag Is GridColumn).OrderBy(Function(c) c.DisplayIndex).ToList()
            Dim sheet As New Text.StringBuilder()
            sheet.Append("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>")
            Dim rowXml = Sub(r As Integer, values As IEnumerable(Of Object))
                             sheet.AppendFormat("<row r=""{0}"">", r)
                             Dim ci As Integer = 0
                             For Each cv In values
                                 Dim refName = ColumnName(ci) & r
                                 ci += 1
                                 If cv Is Nothing OrElse IsDBNull(cv) Then Continue For
                                 If TypeOf cv Is Integer OrElse TypeOf cv Is Long OrElse TypeOf cv Is Decimal OrElse TypeOf cv Is Double OrElse TypeOf cv Is Single OrElse TypeOf cv Is Short Then
                                     sheet.AppendFormat(Globalization.CultureInfo.InvariantCulture, "<c r=""{0}""><v>{1}</v></c>", refName, cv)
                                 Else
                                     sheet.AppendFormat("<c r=""{0}"" t=""inlineStr""><is><t xml:space=""preserve"">{1}</t></is></c>", refName, Security.SecurityElement.Escape(Convert.ToString(cv)))
                                 End If
                             Next
                             sheet.Append("</row>")
                         End Sub
            rowXml(1, cols.Select(Function(c) CObj(c.HeaderText)))
            For Each row As DataGridViewRow In Rows
                rowXml(row.Index + 2, cols.Select(Function(c)
                                                      Dim cell = row.Cells(c.Index)
                                                      If TypeOf c Is DataGridViewCheckBoxColumn Then Return CObj(If(Object.Equals(cell.Value, True), "Sí", "No"))
                                                      Dim raw = cell.Value
                                                      If raw IsNot Nothing AndAlso Not TypeOf raw Is String AndAlso Not TypeOf raw Is Date AndAlso c.DefaultCellStyle.Format = "" AndAlso TypeOf c Is DataGridViewTextBoxColumn AndAlso Not (View IsNot Nothing AndAlso View.HasCustomColumnDisplayText) Then Return raw
                                                      Return CObj(Convert.ToString(cell.FormattedValue))
                                                  End Function))
            Next
            sheet.Append("</sheetData></worksheet>")
            Dim parts As New Dictionary(Of String, String) From {
                {"[Content_Types].xml", "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"},
                {"_rels/.rels", "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
                {"xl/workbook.xml", "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""><sheets><sheet name=""Hoja1"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"},
                {"xl/_rels/workbook.xml.rels", "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"},
                {"xl/worksheets/sheet1.xml", sheet.ToString()}}
            Using fs As New FileStream(filePath, FileMode.Create), zip As New ZipArchive(fs, ZipArchiveMode.Create)
                For Each p In parts
                    Using w As New StreamWriter(zip.CreateEntry(p.Key).Open(), New Text.UTF8Encoding(False))
                        w.Write(p.Value)
                    End Using
                Next
            End Using
        End Sub

        Private Shared Function ColumnName(index As Integer) As String
            Dim s As String = ""
            index += 1
            While index > 0
                Dim m = (index - 1) Mod 26
                s = Chr(65 + m) & s
                index = (index - m - 1) \ 26
            End While
            Return s
        End Function
#End Region
    End Class

    ''' <summary>Sender of a grid column editor's EditValueChanged (the value and text chosen in the cell).</summary>
    Public Class InplaceEditor
        Public Sub New(editValue As Object, text As String)
            Me.EditValue = editValue : Me.Text = text
        End Sub
        Public Property EditValue As Object
        Public Property Text As String
    End Class

    Public Class GridLevelNode
        Public Property LevelTemplate As BaseView
        Public Property RelationName As String = ""
        Public ReadOnly Property Nodes As New ItemCollection(Of GridLevelNode)
    End Class

    Public Class GridFormatRule
        Public Property Name As String = ""
        Public Property Column As GridColumn
        Public Property ColumnApplyTo As GridColumn
        Public Property ApplyToRow As Boolean
        Public Property Rule As FormatConditionRuleValue
    End Class

    ''' <summary>Footer summaries are not shown by this grid.</summary>
    Public Class GridSummaryItem
    End Class
    Public Class GridColumnSummaryItem
        Inherits GridSummaryItem
        ''' <summary>
        ''' All three arguments are dropped here, so the item keeps no summary type, field or
        ''' format. The DevExpress constructor stores them as the item's SummaryType, FieldName and
        ''' DisplayFormat.
        ''' </summary>
        Public Sub New(summaryType As DevExpress.Data.SummaryItemType, fieldName As String, displayFormat As String)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    Public Class OptionsColumn
        Friend Changed As Action
        Private _allowEdit As Boolean = True, _readOnly As Boolean
        Public Property AllowEdit As Boolean
            Get
                Return _allowEdit
            End Get
            Set(value As Boolean)
                _allowEdit = value : Changed?.Invoke()
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                _readOnly = value : Changed?.Invoke()
            End Set
        End Property
    End Class

    Public Class ColumnFilterInfo
        Public Sub New()
        End Sub
        Public Sub New(filterString As String)
            Me.FilterString = filterString
        End Sub
        Public Property FilterString As String = ""
    End Class

    Public Class GridColumnSortInfo
        Public Sub New(column As GridColumn, sortOrder As DevExpress.Data.ColumnSortOrder)
            Me.Column = column : Me.SortOrder = sortOrder
        End Sub
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property SortOrder As DevExpress.Data.ColumnSortOrder
    End Class

    ''' <summary>Column of a GridView; each change re-lays out the grid.</summary>
    Public Class GridColumn
        Inherits Component
        Friend View As GridView
        Friend SortIndex As Integer
        Private _caption As String, _field As String = "", _visible As Boolean, _visibleIndex As Integer = -1, _width As Integer = 75
        Private _edit As RepositoryItem, _sort As DevExpress.Data.ColumnSortOrder, _group As Integer = -1
        Public ReadOnly Property OptionsColumn As New OptionsColumn()
        Public ReadOnly Property DisplayFormat As New FormatInfo()
        Public ReadOnly Property Summary As New ItemCollection(Of GridSummaryItem)
        ''' <summary>
        ''' Stored only: the grid never filters its rows by this value. In DevExpress, a FilterInfo
        ''' set on a column filters the view's rows.
        ''' </summary>
        Public Property FilterInfo As ColumnFilterInfo
        Public Property Name As String = ""
        Public Sub New()
            OptionsColumn.Changed = AddressOf Changed
        End Sub
        Private Sub Changed()
            View?.OnLayoutChanged()
        End Sub
        Public Property Caption As String
            Get
                Return If(_caption, _field)
            End Get
            Set(value As String)
                _caption = value
                Dim col = If(View Is Nothing OrElse View.GridControl Is Nothing, Nothing, View.GridControl.ColumnOf(Me))
                If col IsNot Nothing Then col.HeaderText = Caption Else Changed()
            End Set
        End Property
        Public Property FieldName As String
            Get
                Return _field
            End Get
            Set(value As String)
                _field = If(value, "") : Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If value = _visible Then Return
                _visible = value
                If Not value Then _visibleIndex = -1
                Changed()
            End Set
        End Property
        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(value As Integer)
                _visibleIndex = value : _visible = value >= 0 : Changed()
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                Dim col = If(View Is Nothing OrElse View.GridControl Is Nothing, Nothing, View.GridControl.ColumnOf(Me))
                If col IsNot Nothing Then col.Width = Math.Max(value, 20) : col.FillWeight = Math.Max(value, 20) Else Changed()
            End Set
        End Property
        Public Property ColumnEdit As RepositoryItem
            Get
                Return _edit
            End Get
            Set(value As RepositoryItem)
                _edit = value
                ' Items or data added to the editor later (on Load) reach the grid column.
                If value IsNot Nothing Then value.Changed = CType([Delegate].Combine(value.Changed, New Action(AddressOf Changed)), Action)
                Changed()
            End Set
        End Property
        Public Property SortOrder As DevExpress.Data.ColumnSortOrder
            Get
                Return _sort
            End Get
            Set(value As DevExpress.Data.ColumnSortOrder)
                _sort = value
                If View IsNot Nothing Then SortIndex = View.NextSortIndex()
                View?.OnDataChanged()
            End Set
        End Property
        ''' <summary>
        ''' Grouping here only reorders the rows, because SortColumns puts grouped columns first. No
        ''' group rows appear, unlike DevExpress, where a GroupIndex of 0 or more groups the view by
        ''' this column.
        ''' </summary>
        Public Property GroupIndex As Integer
            Get
                Return _group
            End Get
            Set(value As Integer)
                _group = value : View?.OnDataChanged()
            End Set
        End Property
        ''' <summary>Type of the bound field (Object when the grid has no such field).</summary>
        Public ReadOnly Property ColumnType As Type
            Get
                Dim grid = If(View Is Nothing, Nothing, View.GridControl)
                Dim pd = If(grid Is Nothing, Nothing, grid.ItemProperties().Find(_field, True))
                If pd Is Nothing Then Return GetType(Object)
                Return If(Nullable.GetUnderlyingType(pd.PropertyType), pd.PropertyType)
            End Get
        End Property
        ''' <summary>Width that fits the caption and the longest cell text.</summary>
        Public Function GetBestWidth() As Integer
            Dim grid = If(View Is Nothing, Nothing, View.GridControl)
            Dim f = If(grid Is Nothing, Control.DefaultFont, grid.Font)
            Dim w = TextRenderer.MeasureText(Caption, f).Width + 16
            If grid IsNot Nothing Then
                For h As Integer = 0 To grid.Rows.Count - 1
                    w = Math.Max(w, TextRenderer.MeasureText(DisplayFormat.Format(View.GetRowCellValue(h, Me)), f).Width + 10)
                Next
            End If
            Return w
        End Function
    End Class

    Public Class GridColumnCollection
        Inherits ItemCollection(Of GridColumn)
        Private ReadOnly _view As GridView
        Friend Sub New(view As GridView)
            _view = view
        End Sub
        Default Public Overloads ReadOnly Property Item(index As Integer) As GridColumn
            Get
                Return MyBase.Item(index)
            End Get
        End Property
        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return Me.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            item.View = _view
            MyBase.InsertItem(index, item)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Class CellValueChangedEventArgs
        Inherits EventArgs
        Public Sub New(rowHandle As Integer, column As GridColumn, value As Object)
            Me.RowHandle = rowHandle : Me.Column = column : Me.Value = value
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property Value As Object
    End Class
    Public Delegate Sub CellValueChangedEventHandler(sender As Object, e As CellValueChangedEventArgs)

    Public Class CustomColumnDisplayTextEventArgs
        Inherits EventArgs
        Public Sub New(column As GridColumn, value As Object, displayText As String)
            Me.Column = column : Me.Value = value : Me.DisplayText = displayText
        End Sub
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property Value As Object
        Public Property DisplayText As String
    End Class
    Public Delegate Sub CustomColumnDisplayTextEventHandler(sender As Object, e As CustomColumnDisplayTextEventArgs)

    Public Class InvalidRowExceptionEventArgs
        Inherits EventArgs
        Public Sub New(errorText As String, row As Object)
            Me.ErrorText = errorText : Me.Row = row
        End Sub
        Public Property ErrorText As String
        Public Property ExceptionMode As ExceptionMode = ExceptionMode.DisplayError
        Public ReadOnly Property Row As Object
    End Class
    Public Delegate Sub InvalidRowExceptionEventHandler(sender As Object, e As InvalidRowExceptionEventArgs)

    ''' <summary>Base of the grid views (designer lists them in GridControl.ViewCollection).</summary>
    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Overridable Property GridControl As GridControl
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Enum DrawFocusRectStyle
        None
        CellFocus
        RowFocus
        RowFullFocus
    End Enum

    Public Class CustomRowCellEditEventArgs
        Inherits EventArgs
        Public Sub New(rowHandle As Integer, column As GridColumn, repositoryItem As RepositoryItem)
            Me.RowHandle = rowHandle : Me.Column = column : Me.RepositoryItem = repositoryItem
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
        Public Property RepositoryItem As RepositoryItem
    End Class
    Public Delegate Sub CustomRowCellEditEventHandler(sender As Object, e As CustomRowCellEditEventArgs)

    Public Class GridOptionsBehavior
        Friend Changed As Action
        Private _editable As Boolean = True, _readOnly As Boolean
        Public Property AllowAddRows As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowDeleteRows As DefaultBoolean = DefaultBoolean.Default
        Public Property AutoPopulateColumns As Boolean = True
        Public Property Editable As Boolean
            Get
                Return _editable
            End Get
            Set(value As Boolean)
                _editable = value : Changed?.Invoke()
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                _readOnly = value : Changed?.Invoke()
            End Set
        End Property
    End Class
    Public Class GridOptionsView
        Friend Changed As Action
        Private _autoWidth As Boolean = True, _buttons As ShowButtonModeEnum
        ''' <summary>
        ''' Never read here: rows keep the DataGridView's own height. In DevExpress, True lets each
        ''' row grow to fit its cells' content.
        ''' </summary>
        Public Property RowAutoHeight As Boolean
        ''' <summary>
        ''' Never read here, so no footer is drawn even when True, unlike DevExpress, which shows
        ''' the footer panel.
        ''' </summary>
        Public Property ShowFooter As Boolean
        ''' <summary>
        ''' Never read here, so no group panel is drawn even though it defaults to True as in
        ''' DevExpress, where that default shows the panel above the column headers.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True
        Private _caption As Boolean
        Public Property ShowViewCaption As Boolean
            Get
                Return _caption
            End Get
            Set(value As Boolean)
                _caption = value : Changed?.Invoke()
            End Set
        End Property
        Public Property ColumnAutoWidth As Boolean
            Get
                Return _autoWidth
            End Get
            Set(value As Boolean)
                _autoWidth = value : Changed?.Invoke()
            End Set
        End Property
        Public Property ShowButtonMode As ShowButtonModeEnum
            Get
                Return _buttons
            End Get
            Set(value As ShowButtonModeEnum)
                _buttons = value : Changed?.Invoke()
            End Set
        End Property
    End Class
    Public Class GridOptionsFind
        ''' <summary>
        ''' Never read here, so no find panel appears even when True. In DevExpress, True keeps the
        ''' find panel shown above the grid.
        ''' </summary>
        Public Property AlwaysVisible As Boolean
        Public Property SearchInPreview As Boolean
        Public Property ShowClearButton As Boolean = True
        Public Property ShowFindButton As Boolean = True
        Public Property ShowSearchNavButtons As Boolean = True
    End Class
    Public Class GridOptionsNavigation
        Public Property AutoFocusNewRow As Boolean
    End Class
    Public Class GridOptionsPrint
        Public Property AutoWidth As Boolean = True
        Public Property ExpandAllDetails As Boolean
        Public Property ExpandAllGroups As Boolean = True
        Public Property PrintDetails As Boolean
        Public Property PrintFooter As Boolean = True
        Public Property UsePrintStyles As Boolean = True
    End Class
    Public Class GridOptionsSelection
        Public Property EnableAppearanceFocusedCell As Boolean = True
    End Class
    Public Class GridViewAppearances
        Public ReadOnly Property GroupButton As New AppearanceObject()
    End Class

    ''' <summary>The view of a GridControl: its columns, options, row access and events.</summary>
    Public Class GridView
        Inherits BaseView
        Private _grid As GridControl, _sortDepth As Integer, _sortCounter As Integer
        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior()
        Public ReadOnly Property OptionsView As New GridOptionsView()
        Public ReadOnly Property OptionsFind As New GridOptionsFind()
        Public ReadOnly Property OptionsNavigation As New GridOptionsNavigation()
        Public ReadOnly Property OptionsPrint As New GridOptionsPrint()
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection()
        Public ReadOnly Property Appearance As New GridViewAppearances()
        Public ReadOnly Property FormatRules As New ItemCollection(Of GridFormatRule)
        Public ReadOnly Property SortInfo As SortInfoCollection
        Public Property GroupCount As Integer
        Public Property GroupPanelText As String = ""
        Private _viewCaption As String = ""
        Public Property ViewCaption As String
            Get
                Return _viewCaption
            End Get
            Set(value As String)
                _viewCaption = If(value, "") : _grid?.Invalidate()
            End Set
        End Property
        Public Property BorderStyle As BorderStyles
        Public Property FocusRectStyle As DrawFocusRectStyle

        Public Event CellValueChanged As CellValueChangedEventHandler
        Public Event CustomColumnDisplayText As CustomColumnDisplayTextEventHandler
        Public Event CustomRowCellEdit As CustomRowCellEditEventHandler
        Public Event InvalidRowException As InvalidRowExceptionEventHandler

        Public Sub New()
            Columns = New GridColumnCollection(Me)
            SortInfo = New SortInfoCollection(Me)
            Columns.Changed = AddressOf OnLayoutChanged
            OptionsBehavior.Changed = AddressOf OnLayoutChanged
            OptionsView.Changed = AddressOf OnLayoutChanged
            FormatRules.Changed = Sub() _grid?.Invalidate()
        End Sub
        Public Sub New(grid As GridControl)
            Me.New()
            GridControl = grid
        End Sub

        Public Overrides Property GridControl As GridControl
            Get
                Return _grid
            End Get
            Set(value As GridControl)
                _grid = value
            End Set
        End Property
        Private ReadOnly Property IsMain As Boolean
            Get
                Return _grid IsNot Nothing AndAlso _grid.MainView Is Me
            End Get
        End Property
        Friend Sub OnLayoutChanged()
            If IsMain AndAlso _sortDepth = 0 Then _grid.Relayout()
        End Sub
        Friend Sub OnDataChanged()
            If IsMain AndAlso _sortDepth = 0 Then _grid.Rebind()
        End Sub

        Friend Function NextSortIndex() As Integer
            _sortCounter += 1
            Return _sortCounter
        End Function
        ''' <summary>Sort keys: grouped columns first (by GroupIndex), then sorted columns in the order they were sorted.</summary>
        Friend Function SortColumns() As List(Of GridColumn)
            Dim keys = Columns.Where(Function(c) c.GroupIndex >= 0).OrderBy(Function(c) c.GroupIndex).ToList()
            keys.AddRange(Columns.Where(Function(c) c.GroupIndex < 0 AndAlso c.SortOrder <> DevExpress.Data.ColumnSortOrder.None).OrderBy(Function(c) c.SortIndex))
            Return keys
        End Function
        Friend Sub PopulateColumns(grid As GridControl)
            Dim i As Integer = 0
            For Each pd As PropertyDescriptor In grid.ItemProperties()
                If GetType(IList).IsAssignableFrom(pd.PropertyType) Then Continue For
                Columns.Add(New GridColumn With {.FieldName = pd.Name, .Caption = pd.DisplayName, .Name = "col" & pd.Name, .VisibleIndex = i})
                i += 1
            Next
        End Sub

#Region "Rows"
        Public ReadOnly Property RowCount As Integer
            Get
                _grid?.EnsureCurrent()
                Return If(_grid Is Nothing, 0, _grid.Rows.Count)
            End Get
        End Property
        Public ReadOnly Property DataRowCount As Integer
            Get
                ' This equals RowCount here because this grid has no group rows. In DevExpress,
                ' RowCount also counts group rows while DataRowCount leaves them out.
                Return RowCount
            End Get
        End Property
        Friend Function IsValidRowHandle(rowHandle As Integer) As Boolean
            Return rowHandle >= 0 AndAlso rowHandle < RowCount
        End Function
        Public Property FocusedRowHandle As Integer
            Get
                If _grid Is Nothing OrElse Not IsValidRowHandle(_grid.FocusedRow) Then Return GridControl.InvalidRowHandle
                Return _grid.FocusedRow
            End Get
            Set(value As Integer)
                If Not IsValidRowHandle(value) Then Return
                _grid.FocusedRow = value
                Dim cell = _grid.Rows(value).Cells.Cast(Of DataGridViewCell)().FirstOrDefault(Function(c) c.Visible)
                Try
                    If cell IsNot Nothing Then _grid.CurrentCell = cell
                Catch ex As InvalidOperationException
                End Try
                _grid.FocusedRow = value
                _grid.Rows(value).Selected = True
            End Set
        End Property
        Public Function GetRow(rowHandle As Integer) As Object
            Return If(IsValidRowHandle(rowHandle), _grid.Rows(rowHandle).DataBoundItem, Nothing)
        End Function
        Private Function GetDataRow(rowHandle As Integer) As DataRow
            Dim drv = TryCast(GetRow(rowHandle), DataRowView)
            Return If(drv Is Nothing, Nothing, drv.Row)
        End Function
        Public Function GetFocusedDataRow() As DataRow
            Return GetDataRow(FocusedRowHandle)
        End Function
        Private Function FieldOf(column As Object) As String
            If TypeOf column Is GridColumn Then Return DirectCast(column, GridColumn).FieldName
            Return Convert.ToString(column)
        End Function
        Public Function GetRowCellValue(rowHandle As Integer, column As Object) As Object
            Dim item = GetRow(rowHandle)
            If item Is Nothing OrElse column Is Nothing Then Return Nothing
            Dim pd = TypeDescriptor.GetProperties(item).Find(FieldOf(column), True)
            Return If(pd Is Nothing, Nothing, pd.GetValue(item))
        End Function
        ''' <summary>Index of the row's item in the DataSource (the DataTable or list the grid was given).</summary>
        Friend Function GetDataSourceRowIndex(rowHandle As Integer) As Integer
            Dim item = GetRow(rowHandle)
            If item Is Nothing Then Return -1
            Dim drv = TryCast(item, DataRowView)
            If drv IsNot Nothing Then Return drv.Row.Table.Rows.IndexOf(drv.Row)
            Dim list = TryCast(_grid.DataSource, IList)
            If list IsNot Nothing Then Return list.IndexOf(item)
            Return rowHandle
        End Function
        Public Function GetFocusedDataSourceRowIndex() As Integer
            Return GetDataSourceRowIndex(FocusedRowHandle)
        End Function
        Public Function GetRowHandle(dataSourceIndex As Integer) As Integer
            For h As Integer = 0 To RowCount - 1
                If GetDataSourceRowIndex(h) = dataSourceIndex Then Return h
            Next
            Return GridControl.InvalidRowHandle
        End Function
        Public Function GetVisibleIndex(rowHandle As Integer) As Integer
            Return If(IsValidRowHandle(rowHandle), rowHandle, -1)
        End Function
        Public Sub MoveFirst()
            FocusedRowHandle = 0
        End Sub
        Public Sub MoveBy(delta As Integer)
            If RowCount > 0 Then FocusedRowHandle = Math.Max(0, Math.Min(RowCount - 1, Math.Max(FocusedRowHandle, 0) + delta))
        End Sub
        Public Sub ClearSelection()
            _grid?.ClearSelection()
        End Sub
#End Region

#Region "Layout, sorting, groups, details"
        Public Sub BestFitColumns()
            For Each c In Columns.Where(Function(x) x.Visible).ToList()
                c.Width = c.GetBestWidth()
            Next
        End Sub
        Public Sub BeginSort()
            _sortDepth += 1
        End Sub
        Public Sub EndSort()
            _sortDepth = Math.Max(0, _sortDepth - 1)
            OnDataChanged()
        End Sub
        Public Sub ClearSorting()
            BeginSort()
            For Each c In Columns
                c.SortOrder = DevExpress.Data.ColumnSortOrder.None
            Next
            EndSort()
        End Sub
        ''' <summary>
        ''' Empty here because no group rows exist to expand. DevExpress expands every group row of
        ''' the view.
        ''' </summary>
        Public Sub ExpandAllGroups()
        End Sub
        ''' <summary>Master-detail levels are not shown by this grid: rows have no detail relations.</summary>
        Public Function GetRelationCount(rowHandle As Integer) As Integer
            Return 0
        End Function
        Public Sub ExpandMasterRow(rowHandle As Integer, relationIndex As Integer)
        End Sub
        Public Function GetDetailView(rowHandle As Integer, relationIndex As Integer) As BaseView
            Return Nothing
        End Function
#End Region

#Region "Column errors"
        ''' <summary>Errors by row item and column (Nothing: the row), kept across rebinding.</summary>
        Private ReadOnly _errors As New Dictionary(Of Tuple(Of Object, GridColumn), String)
        Private Shared Function ItemKey(item As Object) As Object
            Return If(TypeOf item Is DataRowView, DirectCast(item, DataRowView).Row, item)
        End Function
        ''' <summary>Shows an error on the focused row's cell of the column (on the row itself when column is Nothing).</summary>
        Public Sub SetColumnError(column As GridColumn, errorText As String)
            Dim item = GetRow(FocusedRowHandle)
            If item Is Nothing Then Return
            Dim key = Tuple.Create(ItemKey(item), column)
            If String.IsNullOrEmpty(errorText) Then _errors.Remove(key) Else _errors(key) = errorText
            ShowErrors()
        End Sub
        Public ReadOnly Property HasColumnErrors As Boolean
            Get
                Return _errors.Count > 0
            End Get
        End Property
        Public Sub ClearColumnErrors()
            _errors.Clear()
            ShowErrors()
        End Sub
        Friend Sub ShowErrors()
            If _grid Is Nothing Then Return
            For Each row As DataGridViewRow In _grid.Rows
                Dim k = ItemKey(row.DataBoundItem)
                Dim text As String = Nothing
                row.ErrorText = If(_errors.TryGetValue(Tuple.Create(k, CType(Nothing, GridColumn)), text), text, "")
                For i As Integer = 0 To Math.Min(row.Cells.Count, _grid.Columns.Count) - 1
                    Dim gc = TryCast(_grid.Columns(i).Tag, GridColumn)
                    If gc IsNot Nothing Then row.Cells(i).ErrorText = If(_errors.TryGetValue(Tuple.Create(k, gc), text), text, "")
                Next
            Next
        End Sub
#End Region

#Region "Event raising (called by the GridControl)"
        Friend ReadOnly Property HasCustomRowCellEdit As Boolean
            Get
                Return CustomRowCellEditEvent IsNot Nothing
            End Get
        End Property
        Friend ReadOnly Property HasCustomColumnDisplayText As Boolean
            Get
                Return CustomColumnDisplayTextEvent IsNot Nothing
            End Get
        End Property
        Friend Function RaiseCustomRowCellEdit(rowHandle As Integer, column As GridColumn) As RepositoryItem
            Dim a As New CustomRowCellEditEventArgs(rowHandle, column, column.ColumnEdit)
            RaiseEvent CustomRowCellEdit(Me, a)
            Return a.RepositoryItem
        End Function
        Friend Sub RaiseCustomColumnDisplayText(a As CustomColumnDisplayTextEventArgs)
            RaiseEvent CustomColumnDisplayText(Me, a)
        End Sub
        Friend Sub RaiseCellValueChanged(a As CellValueChangedEventArgs)
            RaiseEvent CellValueChanged(Me, a)
        End Sub
        Friend Sub RaiseInvalidRowException(a As InvalidRowExceptionEventArgs)
            RaiseEvent InvalidRowException(Me, a)
        End Sub
#End Region
    End Class

    Public Class SortInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridColumnSortInfo)
        Private ReadOnly _view As GridView
        Friend Sub New(view As GridView)
            _view = view
        End Sub
        Public Sub AddRange(items As IEnumerable(Of GridColumnSortInfo))
            _view.BeginSort()
            For Each i In items
                Add(i)
            Next
            _view.EndSort()
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As GridColumnSortInfo)
            MyBase.InsertItem(index, item)
            If item.Column IsNot Nothing Then item.Column.SortOrder = item.SortOrder
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _view.ClearSorting()
        End Sub
    End Class
End Namespace
