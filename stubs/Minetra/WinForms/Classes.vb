' Stand-in for the maker's WinForms framework (LORVAVEX.MINETRA.WinForms.Common.Classes and .eBOOK): Excel export of
' grids, grid layouts, process buttons and the lookup helps, written from their callers in AutorizaNET.
Imports System.Data
Imports System.IO
Imports System.Xml.Linq
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace LORVAVEX.MINETRA.WinForms.Common.Classes

    Public Class CLS_Excel
        ''' <summary>Asks where to save an Excel workbook; returns "" when the user cancels.</summary>
        Public Shared Function AskForExcelFileNameToSave2() As String
            Using dlg As New SaveFileDialog() With {.Title = "Exportar a Excel", .Filter = "Libro de Excel (*.xlsx)|*.xlsx", .DefaultExt = "xlsx", .AddExtension = True, .OverwritePrompt = True}
                Return If(dlg.ShowDialog() = DialogResult.OK, dlg.FileName, "")
            End Using
        End Function

        ''' <summary>Exports the rows the grid shows to a workbook the user names, then opens it.</summary>
        Public Shared Sub ExportAndOpenExcelFile(Grid As DevExpress.XtraGrid.GridControl)
            Dim fileName As String = AskForExcelFileNameToSave2()
            If String.IsNullOrEmpty(fileName) Then Return
            Grid.ExportToXlsx(fileName, New DevExpress.XtraPrinting.XlsxExportOptionsEx())
            LORVAVEX.PROCNASA.BusinessLayer.CLS_Excel.OpenExcelFile(fileName)
        End Sub
    End Class

    ''' <summary>Grid layouts of the user: the columns' order, width and visibility, one XML file per layout name.</summary>
    Public Class CLS_xtraGridControl
        Public Shared Function GetLayoutName(FormName As String, GridName As String) As String
            Return If(String.IsNullOrEmpty(GridName), FormName, FormName & "_" & GridName)
        End Function

        Private Shared Function GetLayoutFile(LayoutName As String) As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "MINETRA", "Layouts", LayoutName & ".xml")
        End Function

        Public Sub SaveDevexpressLayout(LayoutName As String, View As DevExpress.XtraGrid.Views.Grid.GridView)
            Dim file As String = GetLayoutFile(LayoutName)
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            Dim doc As New XElement("Layout")
            For Each c As DevExpress.XtraGrid.Columns.GridColumn In View.Columns
                doc.Add(New XElement("Column", New XAttribute("FieldName", If(c.FieldName, "")), New XAttribute("Visible", c.Visible),
                                     New XAttribute("VisibleIndex", c.VisibleIndex), New XAttribute("Width", c.Width)))
            Next
            doc.Save(file)
        End Sub
    End Class

End Namespace

Namespace LORVAVEX.MINETRA.WinForms

    ''' <summary>SQL with @name/value parameter pairs on the ERP connection.</summary>
    Friend Module Sql
        Public Function Query(Text As String, ParamArray Params As Object()) As DataTable
            Using cn As New SqlClient.SqlConnection(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString), cmd As New SqlClient.SqlCommand(Text, cn), da As New SqlClient.SqlDataAdapter(cmd)
                For i As Integer = 0 To Params.Length - 2 Step 2
                    cmd.Parameters.AddWithValue(CStr(Params(i)), If(Params(i + 1), DBNull.Value))
                Next
                Dim dt As New DataTable
                da.Fill(dt)
                Return dt
            End Using
        End Function
    End Module

    ''' <summary>Window that lists the rows of a table (read only).</summary>
    Friend Module TableViewer
        Public Sub ShowTable(Table As DataTable, Title As String)
            Using frm As New Form() With {.Text = Title, .Size = New Size(640, 420), .StartPosition = FormStartPosition.CenterParent, .ShowInTaskbar = False},
                  grid As New DataGridView() With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .DataSource = Table,
                      .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
                frm.Controls.Add(grid)
                frm.ShowDialog()
            End Using
        End Sub
    End Module

End Namespace

Namespace LORVAVEX.MINETRA.WinForms.eBOOK

    ''' <summary>
    ''' Lookup helps of the eBook elements: each lists the element's records and writes the chosen one into the
    ''' editor that asked (Tag = id, Text = name).
    ''' </summary>
    Public Class CLS_BasicHelps
        ''' <summary>Help by element name ("REPORTE").</summary>
        Public Shared Sub GetHelp(Sender As Object, Element As String)
            If If(Element, "").Trim.ToUpper <> "REPORTE" Then Throw New Exception(String.Format("No existe la ayuda [{0}].", Element))
            ReportHelp(Sender)
        End Sub

        Public Shared Sub BookHelp(Sender As Object)
            Choose(Sender, New CLS_Book().GetSimpleHelpTable(), "Ayuda de Books", "cve_bloq", "des_bloq")
        End Sub

        Public Shared Sub ViewHelp(Sender As Object)
            FromBook(Sender, "Views", "Ayuda de Vistas")
        End Sub

        Public Shared Sub ReportHelp(Sender As Object)
            FromBook(Sender, "Reports", "Ayuda de Reportes")
        End Sub

        Public Shared Sub OLAPCubeHelp(Sender As Object)
            FromBook(Sender, "OLAPCubes", "Ayuda de Cubos OLAP")
        End Sub

        Public Shared Sub SubSetHelp(Sender As Object)
            FromBook(Sender, "SubSet", "Ayuda de Subconjuntos")
        End Sub

        Public Shared Sub Integrador_Help(Sender As Object)
            FromBook(Sender, "IntegratorConfig", "Ayuda de Integradores")
        End Sub

        Public Shared Sub Procedures_Help(Sender As Object)
            FromBook(Sender, "ProceduresDb", "Ayuda de Procedimientos")
        End Sub

        Public Shared Sub TaskListHelp(Sender As Object)
            FromBook(Sender, "TaskList", "Ayuda de Listas de Tareas")
        End Sub

        ''' <summary>Lists the records of an internal book: NUM_DOC and its Name column.</summary>
        Private Shared Sub FromBook(Sender As Object, BookName As String, Title As String)
            Dim table As String = Functions.GetHeaderTableName(BookName)
            If String.IsNullOrEmpty(table) Then
                MessageBox.Show(String.Format("No existe el book [{0}].", BookName), Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            Choose(Sender, WinForms.Sql.Query(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", table)), Title, "NUM_DOC", "Name")
        End Sub

        Private Shared Sub Choose(Sender As Object, Table As DataTable, Title As String, KeyColumn As String, TextColumn As String)
            If Table Is Nothing OrElse Table.Rows.Count = 0 Then
                MessageBox.Show("No existen registros para desplegar.", Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            If Not Table.Columns.Contains(TextColumn) Then TextColumn = Table.Columns(Math.Min(1, Table.Columns.Count - 1)).ColumnName
            Dim row As DataRow = LORVAVEX.PROCNASA.Funciones.ayudaF4x_(Table, "", Title, KeyColumn, "Id", TextColumn, "Nombre", "", "", "", "")
            If row Is Nothing Then Return
            Sender.Tag = row(KeyColumn).ToString()
            Sender.Text = row(TextColumn).ToString()
        End Sub
    End Class

    ''' <summary>Runs the process of a process button with the parameter values the caller resolved.</summary>
    Public Class CLS_Process
        ''' <param name="Parameters">Value of each parameter token written in the button (&amp;USR, &amp;FOLIO, CLAVE ...).</param>
        Public Sub ExecuteProcess(Button As CLS_ButtonInfo, Parameters As Hashtable)
            If Button Is Nothing Then Throw New Exception("CLS_Process.ExecuteProcess: no se recibió el botón.")
            Dim values As Hashtable = If(Parameters, New Hashtable)
            If Button.ProcessType = CLS_ButtonInfo.eType.Exe OrElse Button.ProcessType = CLS_ButtonInfo.eType.ExternalApp Then
                If String.IsNullOrWhiteSpace(Button.ExeFullPath) Then Throw New Exception(String.Format("El botón [{0}] no tiene ejecutable.", Button.Code))
                If Path.GetExtension(Button.ExeFullPath).ToLower = ".dll" Then Throw New Exception(String.Format("La biblioteca [{0}] se ejecuta dentro del ERP.", Path.GetFileName(Button.ExeFullPath)))
                Process.Start(New ProcessStartInfo(Button.ExeFullPath, ResolveTokens(Button.ExeParameters, values)) With {.UseShellExecute = False})
            ElseIf Not String.IsNullOrWhiteSpace(Button.StoredProcedure) Then
                Dim spParameters As New Hashtable
                For Each k As DictionaryEntry In values
                    spParameters("@" & CStr(k.Key).TrimStart("&"c, "@"c)) = k.Value
                Next
                Dim result As DataTable = SqlHelper.GetTableFromStoredProcedure(Button.StoredProcedure, spParameters, LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString)
                If result IsNot Nothing AndAlso result.Columns.Count > 0 Then
                    ShowTable(result, If(Button.Prompt, Button.StoredProcedure))
                Else
                    MessageBox.Show("Proceso terminado.", If(Button.Prompt, Button.StoredProcedure), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' Options of the ERP (books, views, reports ...) open inside the ERP, which is not here.
                MessageBox.Show(String.Format("La opción [{0}] del ERP se ejecuta dentro del ERP con los parámetros: {1}", Button.MinetraOptionType, ResolveTokens(Button.MinetraParameters, values)),
                                If(Button.Prompt, "Proceso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub

        ''' <summary>Replaces each token (space-separated; KEY=VALUE pieces separated by ";") that has a value by that value.</summary>
        Private Shared Function ResolveTokens(Text As String, Values As Hashtable) As String
            Return String.Join(" ", If(Text, "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(
                Function(token) If(Values.ContainsKey(token), Quote(Values(token)), String.Join(";", token.Split(";"c).Select(Function(p) ResolvePiece(p, Values))))))
        End Function

        Private Shared Function ResolvePiece(Piece As String, Values As Hashtable) As String
            Dim key As String = If(Piece.Contains("="), Piece.Substring(0, Piece.IndexOf("="c)), Nothing)
            Return If(key IsNot Nothing AndAlso Values.ContainsKey(key), key & "=" & Quote(Values(key)), Piece)
        End Function

        Private Shared Function Quote(Value As Object) As String
            Dim s As String = If(Value Is Nothing OrElse IsDBNull(Value), "", Value.ToString())
            Return If(s.Contains(" "), """" & s & """", s)
        End Function
    End Class

End Namespace
