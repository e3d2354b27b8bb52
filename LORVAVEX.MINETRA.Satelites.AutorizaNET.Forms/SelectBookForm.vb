' A modal picker dialog that loads a book list into a grid on first Load, keeps a snapshot copy of
' it, and hands back the chosen row's id and trimmed description through properties, closing with
' DialogResult OK or Cancel. Double-click and Accept both go through SelectBook, while Cancel
' closes without touching the selection. Callers can hide or restore grid rows by id, with
' restored rows taken from the snapshot. They can also filter by type, or call ReLoad to run the
' load again. The bStart and bEnableEvents flags gate the load so it runs once per reset and never
' re-enters itself.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.Data

Public Class SelectBookForm : Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm


    ''' <summary>
    ''' The table bound to the grid; DeleteShowingBook and ReactivateBook edit it in place.
    ''' </summary>
    Private ShowingDatatable As DataTable
    Private _SelectedBookId As Integer
    Private _SelectedBookName As String
    Public Property SelectedBookId() As Integer
        Get
            Return _SelectedBookId
        End Get
        Set(ByVal value As Integer)
            _SelectedBookId = value
        End Set
    End Property
    Public Property SelectedBookName() As String
        Get
            Return _SelectedBookName
        End Get
        Set(ByVal value As String)
            _SelectedBookName = value
        End Set
    End Property

    ''' <summary>
    ''' Snapshot taken after loading; ReactivateBook pulls rows back from here, so it still holds
    ''' rows removed from ShowingDatatable.
    ''' </summary>
    Private _OriginalDatatable As DataTable
    Public Property OriginalDatatable() As DataTable
        Get
            Return _OriginalDatatable
        End Get
        Set(ByVal value As DataTable)
            _OriginalDatatable = value
        End Set
    End Property

    Private _ConnectionString As String
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property

    Private Sub SelectBookXtraUserControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' bStart is cleared before anything else, so later Load events do nothing until ReLoad
        ' sets it again.
        If bStart Then
            bStart = False

            Me.Cursor = Cursors.WaitCursor
            If bEnableEvents Then
                bEnableEvents = False
                Try
                    'FormNameBarStaticItem
                    Me.FormNameBarStaticItem.Caption = Me.Name

                    ' Without a system connection string the load stops here; Finally still resets
                    ' the cursor and bEnableEvents, but bStart stays False, so only ReLoad can
                    ' retry.
                    If Not LORVAVEX.PROCNASA.GLOBAL.CONFIG Is Nothing AndAlso Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                    Else
                        Exit Sub
                    End If

                    ' Clearing first keeps a repeated load from duplicating the eight type
                    ' entries; the third argument is each entry's image index.
                    BookTypesRepositoryItemImageComboBox.Items.Clear()
                    BookTypesRepositoryItemImageComboBox.Items.Add(New ImageComboBoxItem("01_BooksDeUsuario", "01_BooksDeUsuario", 3))
                    BookTypesRepositoryItemImageComboBox.Items.Add(New ImageComboBoxItem("02_BooksImp. Excel", "02_BooksImp. Excel", 1))
                    BookTypesRepositoryItemImageComboBox.Items.Add(New ImageComboBoxItem("03_BooksDeLosModulos", "03_BooksDeLosModulos", 2))
                    BookTypesRepositoryItemImageComboBox.Items.Add(New ImageComboBoxItem("04_BooksMensuales", "04_BooksMensuales", 8))
                    BookTypesRepositoryItemImageComboBox.Items.Add(New ImageComboBoxItem("05_BooksVirtuales", "05_BooksVirtuales", 0))
                    BookTypesRepositoryItemImageComboBox.Items.Add(New ImageComboBoxItem("06_Workspace", "06_Workspace", 4))
                    BookTypesRepositoryItemImageComboBox.Items.Add(New ImageComboBoxItem("07_BooksInternos", "07_BooksInternos", 6))
                    BookTypesRepositoryItemImageComboBox.Items.Add(New ImageComboBoxItem("08_BooksExternos", "08_BooksExternos", 9))

                    Dim _Book As New CLS_Book()
                    ' An empty ConnectionString falls back to the parameterless overload.
                    If String.IsNullOrEmpty(ConnectionString) Then
                        ShowingDatatable = _Book.GetSimpleHelpTable()
                    Else
                        ShowingDatatable = _Book.GetSimpleHelpTable(ConnectionString)
                    End If


                    BooksGridControl.DataSource = ShowingDatatable
                    BooksGridControl.RefreshDataSource()
                    BooksGridView.BestFitColumns()
                    BooksGridView.ExpandAllGroups()
                    ' On ReLoad this replaces the earlier snapshot, so rows deleted before the
                    ' reload cannot be reactivated from the old copy.
                    OriginalDatatable = ShowingDatatable.Copy()

                Catch ex As Exception
                    ' Load errors are shown rather than rethrown, leaving the form open with
                    ' whatever was bound.
                    MessageBox.Show(ex.Message)
                Finally
                    Me.Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub

    Private Sub BooksGridControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BooksGridControl.DoubleClick
        If SelectBook() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub AcceptSimpleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AcceptSimpleButton.Click
        If SelectBook() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Remembers the focused row's visible position, removes the first current row with this id,
    ''' then refocuses that position. For example, focus at visible index 3 returns to index 3,
    ''' which now shows the following row. An unknown id removes nothing but still resets focus.
    ''' </summary>
    Public Sub DeleteShowingBook(ByVal BookId As Integer)
        Dim CurrentVisibleIdex As Integer = BooksGridView.GetVisibleIndex(BooksGridView.GetRowHandle(BooksGridView.GetFocusedDataSourceRowIndex))
        Dim DeletingRows() As DataRow = ShowingDatatable.Select(String.Format("{0} = {1}", IdGridColumn.FieldName, BookId), "", DataViewRowState.CurrentRows)
        If DeletingRows IsNot Nothing AndAlso DeletingRows.Length > 0 Then
            DeletingRows(0).Delete()
            BooksGridControl.RefreshDataSource()
        End If
        BooksGridView.MoveFirst()
        BooksGridView.MoveBy(CurrentVisibleIdex)
    End Sub

    Public Sub ReactivateBook(ByVal BookId As Integer)
        Dim CurrentVisibleIdex As Integer = BooksGridView.GetVisibleIndex(BooksGridView.GetRowHandle(BooksGridView.GetFocusedDataSourceRowIndex))
        ' Rows come from the snapshot and are imported only when no current row with that id is
        ' showing, so repeated calls do not duplicate a book.
        Dim ReactivateRows() As DataRow = OriginalDatatable.Select(String.Format("{0} = {1}", IdGridColumn.FieldName, BookId), "", DataViewRowState.CurrentRows)
        Dim ShowingRows() As DataRow = ShowingDatatable.Select(String.Format("{0} = {1}", IdGridColumn.FieldName, BookId), "", DataViewRowState.CurrentRows)
        If ReactivateRows IsNot Nothing AndAlso ReactivateRows.Length > 0 Then
            If ShowingRows Is Nothing OrElse ShowingRows.Length <= 0 Then

                ShowingDatatable.ImportRow(ReactivateRows(0))
                BooksGridControl.RefreshDataSource()
            End If
        End If
        BooksGridView.MoveFirst()
        BooksGridView.MoveBy(CurrentVisibleIdex)
    End Sub

    Public Function ApplyFilterByType(ByVal BookType As String) As Boolean
        ' Replaces any earlier filter on this column; BookType is placed inside a quoted literal.
        ' The function always returns True.
        BookTypeGridColumn.FilterInfo = New DevExpress.XtraGrid.Columns.ColumnFilterInfo(String.Format("[{0}] = '{1}'", BookTypeGridColumn.FieldName, BookType))
        Return True
    End Function

    Public Sub ReLoad()
        ' Setting bStart lets the load handler body run again, rebuilding the combo items, the
        ' grid data and the snapshot.
        bStart = True
        SelectBookXtraUserControl_Load(Nothing, Nothing)
    End Sub

    Private Function SelectBook() As Boolean
        Try
            Dim FocusedBook As DataRow = BooksGridView.GetFocusedDataRow()

            If FocusedBook IsNot Nothing Then
                ' A value in cve_bloq that is not numeric makes CInt fail, and the catch below
                ' rethrows that failure with a "SelectBook:" prefix.
                SelectedBookId = CInt(FocusedBook.Item("cve_bloq").ToString)
                SelectedBookName = FocusedBook.Item("des_bloq").ToString.Trim
                Return True

            Else

                ' With no focused row the user is told and False keeps the dialog open.
                MessageBox.Show("No se ha seleccionado un Documento digital", "Aceptar", MessageBoxButtons.OK)
                Return False

            End If
        Catch ex As Exception
            Throw New Exception(String.Format("SelectBook: {0}", ex.Message))
        End Try
    End Function

    Private Sub CancelSimpleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelSimpleButton.Click
        ' SelectedBookId and SelectedBookName keep whatever values they had before.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
