' Stand-in for the maker's WinForms framework (LORVAVEX.MINETRA.WinForms.Common.GridCheckBoxRowSelector): a check-box
' column on a grid view that lets the user mark rows; written from its callers in AutorizaNET, on the public members of
' the DevExpress stand-in (its GridControl is a DataGridView whose row indexes are the view's row handles).
Imports System.Data
Imports DevExpress.XtraGrid.Views.Grid

Namespace LORVAVEX.MINETRA.WinForms.Common

    ''' <summary>
    ''' Adds a check-box column in front of the view's columns; clicking a cell marks or unmarks its row, clicking
    ''' the header marks all rows or none. The marked rows are kept in the order they were marked, as the row objects
    ''' of the view (DataRowView for tables, the item for lists), until ClearSelection or until they leave the data.
    ''' </summary>
    Public Class GridCheckBoxRowSelector
        Private ReadOnly View As GridView
        Private ReadOnly Grid As DataGridView
        Private ReadOnly CheckColumn As DataGridViewCheckBoxColumn
        Private ReadOnly Selected As New List(Of Object)

        Public Sub New()
        End Sub

        Public Sub New(View As GridView)
            Me.View = View
            Grid = View.GridControl
            If Grid Is Nothing Then Return
            CheckColumn = New DataGridViewCheckBoxColumn() With {.Name = "CheckMarkSelection", .HeaderText = "", .Width = 30, .ReadOnly = True,
                .Resizable = DataGridViewTriState.False, .SortMode = DataGridViewColumnSortMode.NotSortable, .AutoSizeMode = DataGridViewAutoSizeColumnMode.None}
            Grid.VirtualMode = True
            Grid.Columns.Add(CheckColumn)
            CheckColumn.DisplayIndex = 0
            AddHandler Grid.CellValueNeeded, AddressOf Grid_CellValueNeeded
            AddHandler Grid.CellMouseClick, AddressOf Grid_CellMouseClick
            AddHandler Grid.ColumnHeaderMouseClick, AddressOf Grid_ColumnHeaderMouseClick
            AddHandler Grid.DataBindingComplete, AddressOf Grid_DataBindingComplete
        End Sub

        Public ReadOnly Property SelectedCount As Integer
            Get
                Return Selected.Count
            End Get
        End Property

        ''' <summary>The row object of the Index-th marked row.</summary>
        Public Function GetSelectedRow(Index As Integer) As Object
            Return Selected(Index)
        End Function

        Public Sub ClearSelection()
            Selected.Clear()
            Grid?.Invalidate()
        End Sub

        Private Function IsRowSelected(RowHandle As Integer) As Boolean
            Return IndexOf(View.GetRow(RowHandle)) >= 0
        End Function

        Private Sub SelectRow(RowHandle As Integer, Mark As Boolean)
            Dim row As Object = View.GetRow(RowHandle)
            If row Is Nothing Then Return
            Dim i As Integer = IndexOf(row)
            If Mark AndAlso i < 0 Then Selected.Add(row)
            If Not Mark AndAlso i >= 0 Then Selected.RemoveAt(i)
            Grid.InvalidateRow(RowHandle)
        End Sub

        ''' <summary>Rows of a table are the same row whatever view shows them.</summary>
        Private Shared Function Key(Row As Object) As Object
            Return If(TypeOf Row Is DataRowView, DirectCast(Row, DataRowView).Row, Row)
        End Function

        Private Function IndexOf(Row As Object) As Integer
            Dim k As Object = Key(Row)
            Return Selected.FindIndex(Function(s) Object.Equals(Key(s), k))
        End Function

        Private Sub Grid_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs)
            If e.ColumnIndex = CheckColumn.Index AndAlso e.RowIndex >= 0 Then e.Value = IsRowSelected(e.RowIndex)
        End Sub

        Private Sub Grid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.ColumnIndex = CheckColumn.Index AndAlso e.RowIndex >= 0 AndAlso e.Button = MouseButtons.Left Then SelectRow(e.RowIndex, Not IsRowSelected(e.RowIndex))
        End Sub

        Private Sub Grid_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.ColumnIndex <> CheckColumn.Index OrElse e.Button <> MouseButtons.Left Then Return
            Dim markAll As Boolean = Selected.Count < Grid.Rows.Count
            Selected.Clear()
            If markAll Then
                For h As Integer = 0 To Grid.Rows.Count - 1
                    Selected.Add(View.GetRow(h))
                Next
            End If
            Grid.Invalidate()
        End Sub

        ''' <summary>Marked rows that the new data no longer holds are dropped. Data read anew holds new row objects: a
        ''' marked row stays marked as the new row that has the same values.</summary>
        Private Sub Grid_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs)
            If Selected.Count = 0 OrElse Grid.DataSource Is Nothing Then Return
            Dim rows As New List(Of Object)
            For h As Integer = 0 To Grid.Rows.Count - 1
                rows.Add(View.GetRow(h))
            Next
            Dim marked As New List(Of Object)(Selected)
            Selected.Clear()
            For Each s As Object In marked
                Dim same As Object = rows.FirstOrDefault(Function(r) SameRow(s, r))
                If same IsNot Nothing Then Selected.Add(same)
            Next
        End Sub

        Private Shared Function SameRow(A As Object, B As Object) As Boolean
            If Object.Equals(Key(A), Key(B)) Then Return True
            Dim ra As DataRow = TryCast(Key(A), DataRow), rb As DataRow = TryCast(Key(B), DataRow)
            If ra Is Nothing OrElse rb Is Nothing OrElse ra.RowState = DataRowState.Deleted OrElse rb.RowState = DataRowState.Deleted Then Return False
            Return ra.ItemArray.SequenceEqual(rb.ItemArray)
        End Function
    End Class

End Namespace
