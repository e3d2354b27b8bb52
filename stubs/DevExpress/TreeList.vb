' Stand-in for DevExpress.XtraTreeList (+ .Columns, .Nodes) (DevExpress is not available here): the program binds flat lists,
' so the tree list is a DataGridView whose rows are the items of its DataSource, shown through its TreeListColumns.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList.Columns
    Public Class TreeListOptionsColumn
        Public Property AllowEdit As Boolean = True
    End Class

    Public Class TreeListColumn
        Inherits Component
        Friend Owner As TreeList
        Private _visible As Boolean, _visibleIndex As Integer = -1
        Public Property Caption As String = ""
        Public Property FieldName As String = ""
        Public Property Name As String = ""
        Public Property Width As Integer = 75
        ''' <summary>
        ''' SortOrder is stored but never read by this stub, so rows keep the order of the
        ''' DataSource. In DevExpress, a column's SortOrder sorts the nodes.
        ''' </summary>
        Public Property SortOrder As SortOrder
        Public ReadOnly Property OptionsColumn As New TreeListOptionsColumn()
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Not value Then _visibleIndex = -1
                Owner?.Rebind()
            End Set
        End Property
        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(value As Integer)
                _visibleIndex = value : _visible = value >= 0
                Owner?.Rebind()
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Nodes
    ''' <summary>A row of the tree list (its Id is the row index).</summary>
    Public Class TreeListNode
        Private ReadOnly _owner As TreeList
        Friend Sub New(owner As TreeList, id As Integer)
            _owner = owner : Me.Id = id
        End Sub
        Public ReadOnly Property Id As Integer
        Private Function GetValue(column As Object) As Object
            Dim item = _owner.Rows(Id).DataBoundItem
            Dim field = If(TypeOf column Is TreeListColumn, DirectCast(column, TreeListColumn).FieldName, Convert.ToString(column))
            Dim pd = If(item Is Nothing, Nothing, TypeDescriptor.GetProperties(item).Find(field, True))
            Return If(pd Is Nothing, Nothing, pd.GetValue(item))
        End Function
        ''' <summary>
        ''' This stub returns the raw value's ToString and ignores any column format. DevExpress's
        ''' GetDisplayText returns the text as the column formats it.
        ''' </summary>
        Public Function GetDisplayText(column As Object) As String
            Dim v = GetValue(column)
            Return If(v Is Nothing OrElse IsDBNull(v), "", v.ToString())
        End Function
        Public Property Selected As Boolean
            Get
                Return _owner.Rows(Id).Selected
            End Get
            Set(value As Boolean)
                If value Then _owner.FocusedNode = Me Else _owner.Rows(Id).Selected = False
            End Set
        End Property
    End Class

    Public Class TreeListNodes
        Private ReadOnly _owner As TreeList
        Friend Sub New(owner As TreeList)
            _owner = owner
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                _owner.EnsureCurrent()
                Return _owner.Rows.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As TreeListNode
            Get
                _owner.EnsureCurrent()
                ' Each access creates a new TreeListNode, and FocusedNode does the same, so two
                ' reads of one row give different objects and an Is comparison between them is
                ' False. DevExpress returns the same node object for a row each time.
                Return New TreeListNode(_owner, index)
            End Get
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraTreeList
    Public Class RowClickEventArgs
        Inherits MouseEventArgs
        Public Sub New(e As MouseEventArgs, node As TreeListNode)
            MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
            Me.Node = node
        End Sub
        Public ReadOnly Property Node As TreeListNode
    End Class
    Public Delegate Sub RowClickEventHandler(sender As Object, e As RowClickEventArgs)

    Public Class TreeList
        Inherits DataGridView
        Implements ISupportInitialize
        Private _source As Object, _init As Integer, _binding As Boolean, _focused As Integer = -1
        Public Shadows ReadOnly Property Columns As New ItemCollection(Of TreeListColumn)
        Public ReadOnly Property Nodes As TreeListNodes
        Public Property MenuManager As Object
        Public Property ActiveFilterEnabled As Boolean = True
        Public Event RowClick As RowClickEventHandler

        Public Sub New()
            Nodes = New TreeListNodes(Me)
            AutoGenerateColumns = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            ' The grid is always read-only in this stub, so OptionsColumn.AllowEdit has no effect.
            ' A DevExpress TreeList is editable by default, and AllowEdit turns editing off column
            ' by column.
            Me.ReadOnly = True
            RowHeadersVisible = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            BackgroundColor = SystemColors.Window
            BindingContext = New BindingContext()
            Columns.Changed = Sub()
                                  For Each c In Columns
                                      c.Owner = Me
                                  Next
                                  Rebind()
                              End Sub
        End Sub

        Public Shadows Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value : Rebind()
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
            Rebind()
        End Sub

        ''' <summary>Shows the items of the DataSource (lists are copied, so RefreshDataSource shows later changes).</summary>
        Friend Sub Rebind()
            If _init > 0 OrElse _binding Then Return
            Dim focused = _focused
            _binding = True
            Try
                MyBase.DataSource = Nothing
                MyBase.Columns.Clear()
                For Each c In Columns.Where(Function(x) x.Visible).OrderBy(Function(x) If(x.VisibleIndex < 0, Integer.MaxValue, x.VisibleIndex))
                    MyBase.Columns.Add(New DataGridViewTextBoxColumn With {.Name = c.Name, .HeaderText = c.Caption, .DataPropertyName = c.FieldName,
                        .FillWeight = Math.Max(c.Width, 20), .Width = Math.Max(c.Width, 20), .Tag = c})
                Next
                Dim bound As Object = _source
                If _source IsNot Nothing AndAlso Not (TypeOf _source Is IListSource OrElse TypeOf _source Is IBindingList) AndAlso TypeOf _source Is IEnumerable Then
                    Dim items = DirectCast(_source, IEnumerable).Cast(Of Object)().ToList()
                    Dim t = _source.GetType().GetInterfaces().FirstOrDefault(Function(i) i.IsGenericType AndAlso i.GetGenericTypeDefinition() Is GetType(IEnumerable(Of )))
                    Dim itemType = If(t Is Nothing, If(items.Count > 0, items(0).GetType(), GetType(Object)), t.GetGenericArguments()(0))
                    Dim arr = Array.CreateInstance(itemType, items.Count)
                    For i As Integer = 0 To items.Count - 1
                        arr.SetValue(items(i), i)
                    Next
                    bound = arr
                End If
                MyBase.DataSource = bound
            Finally
                _binding = False
            End Try
            _focused = -1
            If Rows.Count > 0 Then FocusedNode = Nodes(Math.Max(0, Math.Min(focused, Rows.Count - 1)))
        End Sub

        ''' <summary>A plain list that gained or lost items since it was bound is bound again.</summary>
        Friend Sub EnsureCurrent()
            If _init > 0 OrElse _binding OrElse Not TypeOf _source Is IList OrElse TypeOf _source Is IBindingList Then Return
            If DirectCast(_source, IList).Count <> Rows.Count Then Rebind()
        End Sub
        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then EnsureCurrent()
        End Sub
        Public Property FocusedNode As TreeListNode
            Get
                EnsureCurrent()
                Return If(_focused < 0 OrElse _focused >= Rows.Count, Nothing, New TreeListNode(Me, _focused))
            End Get
            Set(value As TreeListNode)
                If value Is Nothing OrElse value.Id >= Rows.Count Then Return
                Dim cell = Rows(value.Id).Cells.Cast(Of DataGridViewCell)().FirstOrDefault(Function(c) c.Visible)
                Try
                    If cell IsNot Nothing Then CurrentCell = cell
                Catch ex As InvalidOperationException
                End Try
                _focused = value.Id
                Rows(value.Id).Selected = True
            End Set
        End Property
        Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If Not _binding AndAlso CurrentCell IsNot Nothing Then _focused = CurrentCell.RowIndex
        End Sub

        Protected Overrides Sub OnCellMouseClick(e As DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseClick(e)
            If e.RowIndex >= 0 Then RaiseEvent RowClick(Me, New RowClickEventArgs(e, New TreeListNode(Me, e.RowIndex)))
        End Sub
        Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
        End Sub
    End Class
End Namespace
