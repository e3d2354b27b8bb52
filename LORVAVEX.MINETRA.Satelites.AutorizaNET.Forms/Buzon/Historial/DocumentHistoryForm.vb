' Shows the history of a set of documents in a grid and lets the user export it to Excel. On load
' it builds process settings, creates the business object from them, subscribes to its callback
' and starts the history run with the cycle key, document list and book id. The business object
' reports progress through step names handled in CallBack_GralCallBack, which drives the loading
' splash and, on LOADONGRID, binds the returned table and formats, sorts and expands the grid. The
' grid layout is saved when the form closes.
Imports System.ComponentModel
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.WinForms.Common.Classes
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls



Namespace Buzon.Historial
Public Class DocumentHistoryForm

#Region "Declarations"
    ''' <summary>
    ''' The Load handler replaces this instance with one built from GetProcess settings, and only
    ''' that one has the callback handler attached.
    ''' </summary>
    Private BuzonBAL As New CLS_Buzon

    Dim TempGridCheckMarksSelection As GridCheckBoxRowSelector
    ''' <summary>
    ''' Created in Load before the history run starts, so the SHOWLOADING, FINISHED and HIDELOADING
    ''' callbacks find it already set.
    ''' </summary>
    Dim Splash As CTRL_LoadingSplash
#End Region

#Region "Properties"
    ''' <summary>
    ''' ClaveCiclo, ListaDocumentos and BookId must be set before the form is shown, because Load
    ''' passes them to StartHistory.
    ''' </summary>
    Private _ClaveCiclo As String
    Public Property ClaveCiclo() As String
        Get
            Return _ClaveCiclo
        End Get
        Set(value As String)
            _ClaveCiclo = value
        End Set
    End Property
    Private _ClaveEstacion As String
    Public Property ClaveEstacion() As String
        Get
            Return _ClaveEstacion
        End Get
        Set(value As String)
            _ClaveEstacion = value
        End Set
    End Property
    Private _ClaveGrupo As String
    Public Property ClaveGrupo() As String
        Get
            Return _ClaveGrupo
        End Get
        Set(value As String)
            _ClaveGrupo = value
        End Set
    End Property
    Private _DocumentoId As Integer
    Public Property DocumentoId() As Integer
        Get
            Return _DocumentoId
        End Get
        Set(value As Integer)
            _DocumentoId = value
        End Set
    End Property
    Private _ListaDocumentos As String
    Public Property ListaDocumentos() As String
        Get
            Return _ListaDocumentos
        End Get
        Set(value As String)
            _ListaDocumentos = value
        End Set
    End Property
    Private _BookId As Integer
    Public Property BookId() As Integer
        Get
            Return _BookId
        End Get
        Set(value As Integer)
            _BookId = value
        End Set
    End Property
#End Region

#Region "Form Event"
    Private Sub DocumentHistoryForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormNameBarStaticItem.Caption = Me.Name

        ' The order matters here: the splash and the handler must exist before StartHistory, or
        ' early callbacks would be lost or hit a null splash.
        Splash = New CTRL_LoadingSplash(Me)
        Dim LorvavexProcess_Info = GetProcess()
        BuzonBAL = New CLS_Buzon(LorvavexProcess_Info)
        '******************************************************
        '*           AGREGUE ESTO PARA LOS MENSAJES 
        '******************************************************

        AddHandler BuzonBAL.OnCallback, New CLS_Buzon.Callback(AddressOf CallBack_GralCallBack)
        ' These calls set the auto, form and server flags to False, True and False, while
        ' GetProcess builds the settings with True, False and False.
        BuzonBAL.SetIsAuto(False)
        BuzonBAL.SetWithForm(True)
        BuzonBAL.SetWithServer0(False)
        BuzonBAL.StartHistory(ClaveCiclo, ListaDocumentos, BookId)
    End Sub
    Private Sub BarButtonItemExportar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemExportar.ItemClick
        Try
            ' Exporting is skipped when the view has no rows, so no empty workbook is produced.
            If GridViewHistorial.RowCount > 0 Then
                CLS_Excel.ExportAndOpenExcelFile(Me.GridControlHistorial)
            Else
                MessageBox.Show("No hay registros a exportar", "Exportar a Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemExportar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub DocumentHistoryForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The layout is stored under a name derived from the form name, so every instance of this
        ' form shares one saved layout.
        Dim layoutName As String = CLS_xtraGridControl.GetLayoutName(Me.Name, Nothing)
        Dim CLS_xtraGridControl_ As New CLS_xtraGridControl
        CLS_xtraGridControl_.SaveDevexpressLayout(layoutName, Me.GridViewHistorial)
    End Sub

#End Region

#Region "Call Back"
    Private Sub CallBack_GralCallBack(sender As Object, e As CLS_BackgroundResponseInfo)
        Try
            With e
                ' Step names are matched exactly, and an unknown step is silently ignored.
                Select Case .StepCustom
                    Case "SHOWLOADING" : Splash.Show(.MssgGral, .MssgDet)
                    Case "LOADONGRID"

                        ' The columns only exist once the table is bound, so the editor, format
                        ' and sort setup has to follow this assignment.
                        GridControlHistorial.DataSource = .TableValue
                        GridControlHistorial.RefreshDataSource()
                        GridViewHistorial.BestFitColumns()
                        ' StrValue holds semicolon-separated title parts, which GenerateTitle
                        ' turns into one line each.
                        Me.GridViewHistorial.ViewCaption = GenerateTitle(e.StrValue)
                        Me.GridViewHistorial.OptionsView.ShowViewCaption = True

                        CreateImageColumn()
                        ' Putting the sort change between BeginSort and EndSort makes the grid
                        ' re-sort once instead of on each change.
                        GridViewHistorial.BeginSort()
                        GroupDocuments()
                        GridViewHistorial.EndSort()

                        GridViewHistorial.ExpandAllGroups()
                        ' Columns are fitted again because the new editors and date format can
                        ' change the width each column needs.
                        GridViewHistorial.BestFitColumns()
                    ' The bar is set to 100 and the thread sleeps one second, so the full bar
                    ' stays shown before the message box appears.
                    Case "FINISHED" : Splash.SetProgressValue(100) : Splash.Refresh() : Threading.Thread.Sleep(1000) : MessageBox.Show("Proceso finalizado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "HIDELOADING" : Splash.Hide()
                    Case "SHOWMSSG" : MessageBox.Show(.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "SHOWERROR" : MessageBox.Show(.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case "ERROR" : MessageBox.Show(.StrValue)
                End Select
            End With
        Catch ex As Exception
            ' Exceptions rethrown by the helper methods land here and show their method-prefixed
            ' message.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

#Region "Procedures"
    ''' <summary>
    ''' Each Boolean column gets its own new check editor showing an image when checked, and each
    ''' Date column gets a custom date-time display format.
    ''' </summary>
    Private Sub CreateImageColumn()
        Dim CheckEdit As RepositoryItemCheckEdit
        Try
            For Each Column As DevExpress.XtraGrid.Columns.GridColumn In GridViewHistorial.Columns
                If Column.ColumnType = GetType(Boolean) Then
                    CheckEdit = Me.GridControlHistorial.RepositoryItems.Add("CheckEdit")
                    CheckEdit.ImageOptions.ImageChecked = My.Resources.Apply_16x16
                    CheckEdit.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style14
                    With GridViewHistorial.Columns(Column.FieldName)
                        .ColumnEdit = CheckEdit
                        .Caption = Column.FieldName
                    End With
                End If
                If (Column.ColumnType = GetType(Date)) Or (Column.ColumnType = GetType(Date)) Then
                    GridViewHistorial.Columns(Column.FieldName).DisplayFormat.FormatString = "yyyy-MM-dd H:mm:ss"
                    GridViewHistorial.Columns(Column.FieldName).DisplayFormat.FormatType = FormatType.Custom
                End If

            Next
        Catch ex As Exception
            ' The exception is rewrapped with the method name, so the callback's handler can show
            ' where it failed.
            Throw New Exception(String.Format("CreateImageColumn:  {0}", ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Although named for grouping, this only sorts: any column whose field name is "FECHA" in any
    ''' letter case becomes the single ascending sort column, with any previous sort cleared.
    ''' </summary>
    Private Sub GroupDocuments()
        Try
            For Each Column As DevExpress.XtraGrid.Columns.GridColumn In GridViewHistorial.Columns
                If Column.FieldName.ToString.ToUpper = "FECHA" Then

                    GridViewHistorial.ClearSorting()
                    Column.SortOrder = ColumnSortOrder.Ascending
                End If
            Next
        Catch ex As Exception
            Throw New Exception(String.Format("GroupDocuments: {0}", ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Every part ends with a line break; for example "A;B" gives "A", a line break, "B" and a line
    ''' break. An empty input gives a single line break, and a null input fails on Split and is
    ''' rethrown with the method name.
    ''' </summary>
    Private Function GenerateTitle(ByVal Title As String) As String
        Try

            Dim Titulo As String = ""
            Dim lstTitulo() As String = Title.Split(";"c)
            For Each TituloItem As String In lstTitulo
                If String.IsNullOrEmpty(Titulo) Then
                    Titulo = String.Format("{0}{1}", TituloItem, vbCrLf)
                Else
                    Titulo = String.Format("{0}{1}{2}", Titulo, TituloItem, vbCrLf)
                End If
            Next
            Return Titulo
        Catch ex As Exception
            Throw New Exception(String.Format("GenerateTitle: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Returns fixed settings for the history process; if building them throws, the error is shown
    ''' and Nothing is returned, which is then passed to the CLS_Buzon constructor.
    ''' </summary>
    Public Function GetProcess() As CLS_LorvavexProcess_Info
        Dim LorvavexProcess As CLS_LorvavexProcess_Info
        Try
            LorvavexProcess = New CLS_LorvavexProcess_Info With
        {.Id = 1,
        .PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1",
        .MODULE = "AutorizaNET",
        .NAME = "Ciclo de Autorizaciones",
        .DESCRIPTION = "Historial de documentos",
        .ISAUTO = True,
        .SERVER0 = False,
        .FORM = False,
        .SERVER0IP = "localhost",
        .SERVER0PORT = 3578}
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            LorvavexProcess = Nothing
        End Try
        Return LorvavexProcess
    End Function
#End Region

End Class
End Namespace
