' Stand-in for SQL Server: the T-SQL engine. Each database is a SQLite file <DataFolder>/<Database>.db; each
' connection has its own SQLite connection (so #temp tables, cursors and @@ROWCOUNT are per connection).
' Statements are parsed with ScriptDom; control flow, variables, cursors, procedures and triggers are
' interpreted here, and each query or DML statement is translated (SqlTranslator.vb) and run by SQLite.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Namespace SqlServerStandIn

    Public Class SqlEngine
        Implements ISqlEngine

        Public Sub New()
        End Sub

        Private Shared Function State(session As SqlSession) As SessionState
            If session.State Is Nothing Then session.State = New SessionState(session)
            Return DirectCast(session.State, SessionState)
        End Function

        Public Function ExecuteBatch(session As SqlSession, sql As String) As List(Of ResultItem) Implements ISqlEngine.ExecuteBatch
            Dim r As New Runner(State(session))
            r.Top(Sub() r.RunText(sql, New Frame()))
            Return r.Results
        End Function

        Public Function ExecuteRpc(session As SqlSession, procedureName As String, parameters As List(Of SqlParameterValue)) As List(Of ResultItem) Implements ISqlEngine.ExecuteRpc
            Dim r As New Runner(State(session))
            Dim args = parameters.Select(Function(p) New Arg With {.Name = If(String.IsNullOrEmpty(p.Name), Nothing, If(p.Name.StartsWith("@"), p.Name, "@" & p.Name)), .Value = p.Value, .IsOutput = p.IsOutput}).ToList()
            r.Top(Sub()
                      Dim nm = Runner.LastPart(procedureName)
                      If nm.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                          r.ExecDynamic(Tsql.ToText(args(0).Value), If(args.Count > 1, Tsql.ToText(args(1).Value), ""), args.Skip(2).ToList())
                      Else
                          r.Results.Add(New ResultItem With {.Kind = ResultKind.ReturnValue, .Value = r.CallProc(nm, args)})
                      End If
                      For Each a In args.Where(Function(x) x.IsOutput)
                          r.Results.Add(New ResultItem With {.Kind = ResultKind.OutputParameter, .Name = a.Name, .Value = If(Tsql.IsNull(a.Value), DBNull.Value, a.Value)})
                      Next
                  End Sub)
            Return r.Results
        End Function

        Public Sub CloseSession(session As SqlSession) Implements ISqlEngine.CloseSession
            Dim s = TryCast(session.State, SessionState)
            If s IsNot Nothing Then s.Conn.Dispose()
            session.State = Nothing
        End Sub
    End Class

    Friend Class SessionState
        Public Conn As SqliteConnection
        Public Database As String
        Public RowCount As Integer
        Public FetchStatus As Integer = -1
        Public Cursors As New Dictionary(Of String, CursorState)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(session As SqlSession)
            Dim folder = If(String.IsNullOrEmpty(session.DataFolder), ".", session.DataFolder)
            Directory.CreateDirectory(folder)
            Dim db = If(String.IsNullOrEmpty(session.Database), "master", session.Database)
            Database = db
            ' Database names ignore case, as on SQL Server: an existing file of another case is the same database.
            Dim file = If(Directory.GetFiles(folder, "*.db").FirstOrDefault(Function(x) Path.GetFileName(x).Equals(db & ".db", StringComparison.OrdinalIgnoreCase)), Path.Combine(folder, db & ".db"))
            Dim cs As New SqliteConnectionStringBuilder With {.DataSource = file, .Pooling = False, .DefaultTimeout = 60}
            Conn = New SqliteConnection(cs.ToString())
            Conn.Open()
            Tsql.Register(Conn)
            Using c = Conn.CreateCommand()
                c.CommandText = "PRAGMA busy_timeout=30000; PRAGMA journal_mode=WAL;" &
                    "CREATE TABLE IF NOT EXISTS __objects (name TEXT COLLATE NOCASE PRIMARY KEY, type TEXT, parent TEXT COLLATE NOCASE, definition TEXT);" &
                    "CREATE TEMP VIEW ""INFORMATION_SCHEMA_COLUMNS"" AS SELECT 'dbo' AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION," &
                    " lower(CASE WHEN instr(p.type, '(') > 0 THEN substr(p.type, 1, instr(p.type, '(') - 1) ELSE p.type END) COLLATE NOCASE AS DATA_TYPE" &
                    " FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND substr(m.name, 1, 2) <> '__' AND m.name NOT LIKE 'sqlite%';" &
                    "CREATE TEMP VIEW ""INFORMATION_SCHEMA_TABLES"" AS SELECT 'dbo' AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM main.sqlite_master WHERE type = 'table' AND substr(name, 1, 2) <> '__' AND name NOT LIKE 'sqlite%';"
                c.ExecuteNonQuery()
            End Using
        End Sub
    End Class

    Friend Class CursorState
        Public Def As SelectStatement
        Public Rows As List(Of Object())
        Public Pos As Integer
    End Class

    Friend Class Var
        Public T As SqlType
        Public Value As Object = DBNull.Value
    End Class

    ''' <summary>A scope of variables: a batch, a procedure, a trigger or a dynamic (sp_executesql) batch.</summary>
    Friend Class Frame
        Public Vars As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
        Public Temps As List(Of String)        ' #tables to drop when the scope ends (Nothing: the connection keeps them)
        Public Cursors As List(Of String)      ' cursors to deallocate when the scope ends
        Public TrigTable As String
        Public TrigFrom, TrigTo As Long
        Public Errors As New Stack(Of SqlError)

        Public Function Lookup(name As String) As Var
            Dim v As Var = Nothing
            If Not Vars.TryGetValue(name, v) Then Throw New SqlError("Must declare the scalar variable """ & name & """.", 137)
            Return v
        End Function
    End Class

    Friend Class Arg
        Public Name As String
        Public Value As Object
        Public IsOutput As Boolean
        Public OutVar As String
    End Class

    Friend Class ReturnSignal
        Inherits Exception
        Public Value As Object
    End Class

    Friend Class BreakSignal
        Inherits Exception
    End Class

    Friend Class ContinueSignal
        Inherits Exception
    End Class

    Friend Class Runner
        Public ReadOnly St As SessionState
        Public ReadOnly Results As New List(Of ResultItem)
        Private Shared ReadOnly Parsed As New ConcurrentDictionary(Of String, TSqlScript)
        Private Shared ReadOnly Trace As Boolean = Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") = "1"

        Public Sub New(st As SessionState)
            Me.St = st
        End Sub

#Region "Batches and errors"

        Public Sub Top(body As Action)
            Try
                body()
            Catch ex As ReturnSignal
            Catch ex As SqlError
                Results.Add(New ResultItem With {.Kind = ResultKind.Error, .Message = ex.Message, .ErrorNumber = ex.Number})
            Catch ex As Exception When TypeOf ex Is BreakSignal OrElse TypeOf ex Is ContinueSignal
            Catch ex As Exception
                Results.Add(New ResultItem With {.Kind = ResultKind.Error, .Message = ex.Message})
            End Try
        End Sub

        Public Shared Function Parse(sql As String) As TSqlScript
            Dim sc As TSqlScript = Nothing
            If Parsed.TryGetValue(sql, sc) Then Return sc
            Dim errs As IList(Of ParseError) = Nothing
            Dim f = New TSql160Parser(True).Parse(New StringReader(sql), errs)
            If errs IsNot Nothing AndAlso errs.Count > 0 Then Throw New SqlError(errs(0).Message, 102)
            sc = DirectCast(f, TSqlScript)
            Translator.Index(sc)
            If Parsed.Count > 2000 Then Parsed.Clear()
            Parsed(sql) = sc
            Return sc
        End Function

        Public Sub RunText(sql As String, f As Frame)
            For Each b In Parse(sql).Batches
                Run(b.Statements, f)
            Next
        End Sub

        Private Sub Run(stmts As IList(Of TSqlStatement), f As Frame)
            For Each s In stmts
                Exec(s, f)
            Next
        End Sub

        Private Shared Function Fail(ex As SqliteException) As SqlError
            Dim m = ex.Message
            Dim mm = Regex.Match(m, "^SQLite Error \d+: '(.*)'\.?$", RegexOptions.Singleline)
            If mm.Success Then m = mm.Groups(1).Value
            mm = Regex.Match(m, "^no such table: (?:\w+\.)?(.*)$")
            If mm.Success Then Return New SqlError("Invalid object name '" & mm.Groups(1).Value & "'.", 208)
            mm = Regex.Match(m, "^no such column: (?:.*\.)?""?([^"" ]*)")
            If mm.Success Then Return New SqlError("Invalid column name '" & mm.Groups(1).Value & "'.", 207)
            mm = Regex.Match(m, "^table \S+ has no column named (.*)$")
            If mm.Success Then Return New SqlError("Invalid column name '" & mm.Groups(1).Value & "'.", 207)
            mm = Regex.Match(m, "^ambiguous column name: (.*)$")
            If mm.Success Then Return New SqlError("Ambiguous column name '" & mm.Groups(1).Value & "'.", 209)
            mm = Regex.Match(m, "^NOT NULL constraint failed: (.*)\.(.*)$")
            If mm.Success Then Return New SqlError("Cannot insert the value NULL into column '" & mm.Groups(2).Value & "', table '" & mm.Groups(1).Value & "'; column does not allow nulls.", 515)
            mm = Regex.Match(m, "^(?:table|view) ""?(.*?)""? already exists$")
            If mm.Success Then Return New SqlError("There is already an object named '" & mm.Groups(1).Value & "' in the database.", 2714)
            mm = Regex.Match(m, "^no such function: (.*)$")
            If mm.Success Then Return New SqlError("'" & mm.Groups(1).Value & "' is not a recognized built-in function name.", 195)
            Return New SqlError(m, If(m.StartsWith("Conversion failed"), 245, 50000))
        End Function

        Private Function Cmd(sql As String, ps As IList(Of Object)) As SqliteCommand
            Dim c = St.Conn.CreateCommand()
            c.CommandText = sql
            If Trace Then Console.Error.WriteLine("[sqlite] " & sql)
            If ps IsNot Nothing Then
                For i = 0 To ps.Count - 1
                    c.Parameters.AddWithValue("@p" & i, If(Tsql.IsNull(ps(i)), DBNull.Value, ps(i)))
                Next
            End If
            Return c
        End Function

        Public Function NonQuery(sql As String, Optional ps As IList(Of Object) = Nothing) As Integer
            Try
                Using c = Cmd(sql, ps)
                    Return c.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Function

        ''' <summary>Runs a query; rows hold SQLite's values (Long, Double, String, Byte(), DBNull).</summary>
        Public Function Fetch(sql As String, ps As IList(Of Object), Optional ByRef names As String() = Nothing, Optional ByRef decl As String() = Nothing) As List(Of Object())
            Dim rows As New List(Of Object())
            Try
                Using c = Cmd(sql, ps)
                    Using rd = c.ExecuteReader()
                        Dim n = rd.FieldCount
                        names = New String(n - 1) {}
                        decl = New String(n - 1) {}
                        For i = 0 To n - 1
                            names(i) = rd.GetName(i)
                        Next
                        Dim first = True
                        While rd.Read()
                            Dim row(n - 1) As Object
                            rd.GetValues(row)
                            rows.Add(row)
                            If first Then
                                For i = 0 To n - 1
                                    decl(i) = DeclType(rd, i)
                                Next
                                first = False
                            End If
                        End While
                        If first Then
                            For i = 0 To n - 1
                                decl(i) = DeclType(rd, i)
                            Next
                        End If
                    End Using
                End Using
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
            Return rows
        End Function

        Private Shared Function DeclType(rd As SqliteDataReader, i As Integer) As String
            Try
                ' Without a declared type Microsoft.Data.Sqlite names the storage class of the value.
                Dim t = rd.GetDataTypeName(i)
                If t Is Nothing OrElse {"INTEGER", "REAL", "TEXT", "BLOB"}.Contains(t) OrElse Tsql.TypeCat(t) = "?"c Then Return Nothing
                Return t
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Function Scalar(sql As String, ps As IList(Of Object)) As Object
            Dim rows = Fetch(sql, ps)
            Return If(rows.Count = 0, DBNull.Value, rows(0)(0))
        End Function

        Public Function GlobalVar(name As String) As Object
            Select Case name.ToUpperInvariant()
                Case "@@ROWCOUNT" : Return St.RowCount
                Case "@@FETCH_STATUS" : Return St.FetchStatus
                ' @@ERROR and @@TRANCOUNT are fixed at 0 here, whereas SQL Server gives the number
                ' of the last statement's error and the count of open transactions.
                Case "@@ERROR", "@@TRANCOUNT" : Return 0
                ' last_insert_rowid is the rowid of the connection's last SQLite insert, so a
                ' table with no identity column still yields the new row's rowid. SQL Server's
                ' @@IDENTITY is NULL when the last insert made no identity value.
                Case "@@IDENTITY" : Return Scalar("SELECT last_insert_rowid()", Nothing)
                ' Every connection reports 51, whereas SQL Server gives each session its own id.
                Case "@@SPID" : Return 51
                Case "@@VERSION" : Return "SQL Server stand-in on SQLite"
            End Select
            Throw New SqlError("Global variable " & name & " is not supported by the stand-in.")
        End Function

        Public Shared Function LastPart(name As String) As String
            Dim p = name.Split("."c).Where(Function(x) x.Trim() <> "").LastOrDefault()
            Return If(p, "").Trim().Trim("["c, "]"c, """"c)
        End Function

        ''' <summary>OBJECT_ID: tables of the database, #tables of the connection (tempdb..#x), procedures and triggers.</summary>
        Public Function ObjectId(name As String) As Object
            If name Is Nothing Then Return DBNull.Value
            Dim nm = LastPart(name)
            If nm.StartsWith("#") Then Return Scalar("SELECT rowid FROM temp.sqlite_master WHERE type = 'table' AND name = @p0 COLLATE NOCASE", {nm})
            Dim r = Scalar("SELECT rowid FROM main.sqlite_master WHERE type IN ('table', 'view') AND name = @p0 COLLATE NOCASE", {nm})
            If Not Tsql.IsNull(r) Then Return r
            r = Scalar("SELECT rowid + 1000000 FROM __objects WHERE name = @p0", {nm})
            Return r
        End Function

#End Region

#Region "Expressions and variables"

        Public Function Eval(e As ScalarExpression, f As Frame) As Object
            If TypeOf e Is IntegerLiteral Then Return CLng(DirectCast(e, IntegerLiteral).Value)
            If TypeOf e Is StringLiteral Then Return DirectCast(e, StringLiteral).Value
            If TypeOf e Is NullLiteral Then Return DBNull.Value
            If TypeOf e Is VariableReference Then Return Tsql.Bind(f.Lookup(DirectCast(e, VariableReference).Name).Value)
            Dim t As New Translator(Me, f)
            Dim sql = "SELECT " & t.S(e)
            Return Scalar(sql, t.Params)
        End Function

        Private Function EvalBool(b As BooleanExpression, f As Frame) As Boolean
            Dim t As New Translator(Me, f)
            Dim sql = "SELECT CASE WHEN " & t.S(b) & " THEN 1 ELSE 0 END"
            Return CLng(Scalar(sql, t.Params)) = 1
        End Function

        Private Sub Assign(f As Frame, name As String, raw As Object)
            Dim v = f.Lookup(name)
            v.Value = Tsql.Conv(raw, v.T)
        End Sub

#End Region

#Region "Statements"

        Private Sub Exec(s As TSqlStatement, f As Frame)
            Select Case True
                Case TypeOf s Is SelectStatement : DoSelect(DirectCast(s, SelectStatement), f)
                Case TypeOf s Is InsertStatement : DoInsert(DirectCast(s, InsertStatement), f)
                Case TypeOf s Is UpdateStatement : DoUpdate(DirectCast(s, UpdateStatement), f)
                Case TypeOf s Is DeleteStatement : DoDelete(DirectCast(s, DeleteStatement), f)
                Case TypeOf s Is CreateTableStatement : DoCreateTable(DirectCast(s, CreateTableStatement), f)
                Case TypeOf s Is TruncateTableStatement
                    ' TRUNCATE becomes a plain DELETE, so an AUTOINCREMENT column keeps counting
                    ' from its last value in sqlite_sequence. SQL Server's TRUNCATE TABLE restarts
                    ' an identity column at its seed.
                    NonQuery("DELETE FROM " & Translator.Q(DirectCast(s, TruncateTableStatement).TableName.BaseIdentifier.Value))
                Case TypeOf s Is AlterTableAddTableElementStatement
                    Dim a = DirectCast(s, AlterTableAddTableElementStatement)
                    Dim nm = a.SchemaObjectName.BaseIdentifier.Value
                    Dim t As New Translator(Me, f)
                    For Each cd In a.Definition.ColumnDefinitions
                        NonQuery("ALTER TABLE " & Translator.Q(nm) & " ADD COLUMN " & ColumnDdl(cd, t))
                    Next
                    Normalizers(nm)
                ' These statements change nothing, so the column keeps the type it was created
                ' with. DoSelect's conversions of its values still follow the old type, while SQL
                ' Server changes the column.
                Case TypeOf s Is AlterTableAlterColumnStatement, TypeOf s Is CreateIndexStatement, TypeOf s Is DropIndexStatement
                    ' SQLite keeps any value in any column and needs no index here.
                Case TypeOf s Is DropTableStatement
                    Dim d = DirectCast(s, DropTableStatement)
                    For Each o In d.Objects
                        Dim nm = o.BaseIdentifier.Value
                        If Tsql.IsNull(ObjectId(nm)) OrElse Not Tsql.IsNull(Scalar("SELECT 1 FROM __objects WHERE name = @p0", {nm})) Then
                            If d.IsIfExists Then Continue For
                            Throw New SqlError("Cannot drop the table '" & nm & "', because it does not exist or you do not have permission.", 3701)
                        End If
                        NonQuery("DROP TABLE " & Translator.Q(nm))
                        If f.Temps IsNot Nothing Then f.Temps.Remove(nm)
                    Next
                Case TypeOf s Is DeclareVariableStatement
                    For Each d In DirectCast(s, DeclareVariableStatement).Declarations
                        Dim v As Var = Nothing
                        If Not f.Vars.TryGetValue(d.VariableName.Value, v) Then
                            v = New Var With {.T = SqlType.FromRef(d.DataType)}
                            f.Vars(d.VariableName.Value) = v
                        End If
                        If d.Value IsNot Nothing Then v.Value = Tsql.Conv(Eval(d.Value, f), v.T)
                    Next
                Case TypeOf s Is SetVariableStatement
                    Dim sv = DirectCast(s, SetVariableStatement)
                    If sv.Expression Is Nothing Then Throw New SqlError("This form of SET is not supported by the stand-in.")
                    Dim val = Eval(sv.Expression, f)
                    If sv.AssignmentKind = AssignmentKind.AddEquals Then val = Tsql.Add(Tsql.Bind(f.Lookup(sv.Variable.Name).Value), val)
                    Assign(f, sv.Variable.Name, val)
                    St.RowCount = 1
                ' BEGIN, COMMIT and ROLLBACK leave the data as it is, so writes made before a
                ' ROLLBACK stay in the database, whereas SQL Server undoes them. Only the
                ' savepoint around an INSERT with triggers undoes anything here.
                Case TypeOf s Is SetOnOffStatement, TypeOf s Is SetCommandStatement, TypeOf s Is SetTransactionIsolationLevelStatement,
                     TypeOf s Is BeginTransactionStatement, TypeOf s Is CommitTransactionStatement, TypeOf s Is RollbackTransactionStatement,
                     TypeOf s Is SaveTransactionStatement, TypeOf s Is UseStatement
                    ' No real transactions: a ROLLBACK lets the CATCH block go on to its THROW.
                Case TypeOf s Is IfStatement
                    Dim i = DirectCast(s, IfStatement)
                    If EvalBool(i.Predicate, f) Then
                        Exec(i.ThenStatement, f)
                    ElseIf i.ElseStatement IsNot Nothing Then
                        Exec(i.ElseStatement, f)
                    End If
                Case TypeOf s Is WhileStatement
                    Dim w = DirectCast(s, WhileStatement)
                    While EvalBool(w.Predicate, f)
                        Try
                            Exec(w.Statement, f)
                        Catch ex As BreakSignal
                            Exit While
                        Catch ex As ContinueSignal
                        End Try
                    End While
                Case TypeOf s Is BreakStatement : Throw New BreakSignal()
                Case TypeOf s Is ContinueStatement : Throw New ContinueSignal()
                Case TypeOf s Is BeginEndBlockStatement
                    Run(DirectCast(s, BeginEndBlockStatement).StatementList.Statements, f)
                Case TypeOf s Is TryCatchStatement
                    Dim tc = DirectCast(s, TryCatchStatement)
                    Try
                        Run(tc.TryStatements.Statements, f)
                    Catch ex As SqlError
                        f.Errors.Push(ex)
                        Try
                            Run(tc.CatchStatements.Statements, f)
                        Finally
                            f.Errors.Pop()
                        End Try
                    End Try
                Case TypeOf s Is ThrowStatement
                    Dim th = DirectCast(s, ThrowStatement)
                    If th.ErrorNumber Is Nothing Then
                        If f.Errors.Count = 0 Then Throw New SqlError("THROW without parameters should be used inside a CATCH block.", 10704)
                        Throw f.Errors.Peek()
                    End If
                    Throw New SqlError(Tsql.ToText(Eval(th.Message, f)), CInt(Eval(th.ErrorNumber, f)))
                Case TypeOf s Is RaiseErrorStatement
                    Dim re = DirectCast(s, RaiseErrorStatement)
                    Dim msg = Tsql.ToText(Eval(re.FirstParameter, f))
                    ' Only the message and the severity are read. The state and any substitution
                    ' arguments for %s or %d are ignored, so the text goes out as written, while
                    ' SQL Server fills them in.
                    If CLng(Eval(re.SecondParameter, f)) > 10 Then Throw New SqlError(msg)
                    Results.Add(New ResultItem With {.Kind = ResultKind.Message, .Message = msg})
                Case TypeOf s Is PrintStatement
                    Dim v = Eval(DirectCast(s, PrintStatement).Expression, f)
                    Results.Add(New ResultItem With {.Kind = ResultKind.Message, .Message = If(Tsql.IsNull(v), "", Tsql.ToText(v))})
                Case TypeOf s Is ReturnStatement
                    Dim r = DirectCast(s, ReturnStatement)
                    Throw New ReturnSignal With {.Value = If(r.Expression Is Nothing, 0, Tsql.Conv(Eval(r.Expression, f), "I"c))}
                Case TypeOf s Is WaitForStatement
                    Dim w = DirectCast(s, WaitForStatement)
                    Dim ts As TimeSpan
                    ' Only WAITFOR DELAY waits. WAITFOR TIME, which on SQL Server waits until that
                    ' time of day, passes at once here.
                    If w.WaitForOption = WaitForOption.Delay AndAlso TimeSpan.TryParse(Tsql.ToText(Eval(w.Parameter, f)), Tsql.Inv, ts) Then Threading.Thread.Sleep(ts)
                Case TypeOf s Is DeclareCursorStatement
                    Dim dc = DirectCast(s, DeclareCursorStatement)
                    If St.Cursors.ContainsKey(dc.Name.Value) Then Throw New SqlError("A cursor with the name '" & dc.Name.Value & "' already exists.", 16915)
                    St.Cursors(dc.Name.Value) = New CursorState With {.Def = dc.CursorDefinition.Select}
                    If f.Cursors IsNot Nothing Then f.Cursors.Add(dc.Name.Value)
                Case TypeOf s Is OpenCursorStatement
                    Dim c = Cursor(DirectCast(s, OpenCursorStatement).Cursor)
                    Dim t As New Translator(Me, f)
                    Dim sql = t.S(c.Def.QueryExpression)
                    ' The rows are read once at OPEN, so changes made to the tables while the
                    ' cursor is open are not seen. SQL Server's default dynamic cursor sees them.
                    c.Rows = Fetch(sql, t.Params)
                    c.Pos = 0
                Case TypeOf s Is FetchCursorStatement
                    Dim fc = DirectCast(s, FetchCursorStatement)
                    Dim c = Cursor(fc.Cursor)
                    If c.Rows Is Nothing Then Throw New SqlError("The cursor is not open.", 16917)
                    ' The fetch direction is not read: NEXT, PRIOR, FIRST, LAST and ABSOLUTE all
                    ' take the next row here, unlike SQL Server.
                    If c.Pos < c.Rows.Count Then
                        Dim row = c.Rows(c.Pos)
                        For i = 0 To fc.IntoVariables.Count - 1
                            Assign(f, fc.IntoVariables(i).Name, row(i))
                        Next
                        c.Pos += 1
                        St.FetchStatus = 0
                    Else
                        St.FetchStatus = -1
                    End If
                Case TypeOf s Is CloseCursorStatement
                    Cursor(DirectCast(s, CloseCursorStatement).Cursor).Rows = Nothing
                Case TypeOf s Is DeallocateCursorStatement
                    Dim cid = DirectCast(s, DeallocateCursorStatement).Cursor
                    Cursor(cid)
                    St.Cursors.Remove(cid.Name.Value)
                Case TypeOf s Is ExecuteStatement : DoExecute(DirectCast(s, ExecuteStatement).ExecuteSpecification, f)
                Case TypeOf s Is ProcedureStatementBody
                    Dim p = DirectCast(s, ProcedureStatementBody)
                    SaveObject(p.ProcedureReference.Name.BaseIdentifier.Value, "P", Nothing, Translator.Text(p), TypeOf s Is CreateProcedureStatement AndAlso Not TypeOf s Is CreateOrAlterProcedureStatement)
                Case TypeOf s Is TriggerStatementBody
                    Dim tr = DirectCast(s, TriggerStatementBody)
                    Dim parent = tr.TriggerObject.Name.BaseIdentifier.Value
                    If Tsql.IsNull(ObjectId(parent)) Then Throw New SqlError("Invalid object name '" & parent & "'.", 208)
                    SaveObject(tr.Name.BaseIdentifier.Value, "TR", parent, Translator.Text(tr), TypeOf s Is CreateTriggerStatement AndAlso Not TypeOf s Is CreateOrAlterTriggerStatement)
                Case TypeOf s Is DropProcedureStatement, TypeOf s Is DropTriggerStatement
                    Dim d = DirectCast(s, DropObjectsStatement)
                    For Each o In d.Objects
                        Dim nm = o.BaseIdentifier.Value
                        If NonQuery("DELETE FROM __objects WHERE name = @p0", {nm}) = 0 AndAlso Not d.IsIfExists Then
                            Throw New SqlError("Cannot drop the " & If(TypeOf s Is DropTriggerStatement, "trigger", "procedure") & " '" & nm & "', because it does not exist or you do not have permission.", 3701)
                        End If
                    Next
                Case s.GetType().Name.StartsWith("Set")
                    ' SET TEXTSIZE, SET LANGUAGE ...: session options the stand-in does not need.
                Case Else
                    Throw New SqlError("The SQL Server stand-in does not support the statement " & s.GetType().Name & ".")
            End Select
        End Sub

        Private Function Cursor(c As CursorId) As CursorState
            Dim cs As CursorState = Nothing
            If Not St.Cursors.TryGetValue(c.Name.Value, cs) Then Throw New SqlError("A cursor with the name '" & c.Name.Value & "' does not exist.", 16916)
            Return cs
        End Function

        Private Sub SaveObject(name As String, type As String, parent As String, definition As String, create As Boolean)
            ' With create False (ALTER and CREATE OR ALTER), INSERT OR REPLACE stores the object
            ' whether or not it exists. So ALTER PROCEDURE or ALTER TRIGGER on a missing object
            ' creates it here, where SQL Server raises an error.
            If create AndAlso (Not Tsql.IsNull(ObjectId(name))) Then Throw New SqlError("There is already an object named '" & name & "' in the database.", 2714)
            NonQuery("INSERT OR REPLACE INTO __objects (name, type, parent, definition) VALUES (@p0, @p1, @p2, @p3)", {name, type, If(parent, CObj(DBNull.Value)), definition})
        End Sub

        Private Sub DoSelect(sel As SelectStatement, f As Frame)
            If sel.Into IsNot Nothing OrElse sel.WithCtesAndXmlNamespaces IsNot Nothing Then Throw New SqlError("SELECT ... INTO and WITH are not supported by the SQL Server stand-in.")
            Dim t As New Translator(Me, f)
            Dim sql = t.S(sel.QueryExpression)
            Dim qs = TryCast(sel.QueryExpression, QuerySpecification)
            If qs IsNot Nothing AndAlso qs.SelectElements.Any(Function(e) TypeOf e Is SelectSetVariable) Then
                Dim rows = Fetch(sql, t.Params)
                For Each row In rows
                    For i = 0 To qs.SelectElements.Count - 1
                        Dim sv = TryCast(qs.SelectElements(i), SelectSetVariable)
                        If sv IsNot Nothing Then Assign(f, sv.Variable.Name, row(i))
                    Next
                Next
                St.RowCount = rows.Count
                Return
            End If
            Dim names As String() = Nothing, decl As String() = Nothing
            Dim data = Fetch(sql, t.Params, names, decl)
            Dim item As New ResultItem With {.Kind = ResultKind.ResultSet, .Columns = New List(Of ResultColumn), .Rows = New List(Of Object())}
            Dim plain = qs IsNot Nothing AndAlso qs.SelectElements.Count = names.Length AndAlso qs.SelectElements.All(Function(e) TypeOf e Is SelectScalarExpression)
            Dim cats(names.Length - 1) As Char
            For i = 0 To names.Length - 1
                Dim nm = names(i)
                Dim cat = Tsql.TypeCat(decl(i))
                If plain Then
                    Dim se = DirectCast(qs.SelectElements(i), SelectScalarExpression)
                    If se.ColumnName IsNot Nothing Then
                        nm = se.ColumnName.Value
                    ElseIf TypeOf Unwrap(se.Expression) Is ColumnReferenceExpression Then
                        nm = DirectCast(Unwrap(se.Expression), ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
                    Else
                        nm = ""
                    End If
                    If cat = "?"c Then cat = t.StaticCat(se.Expression, Function(c) ColumnCat(qs, c))
                End If
                If cat = "?"c Then
                    Dim k = i
                    cat = Tsql.InferCat(data.Select(Function(r) r(k)))
                End If
                cats(i) = cat
                item.Columns.Add(New ResultColumn With {.Name = nm, .DataType = Tsql.NetType(cat)})
            Next
            For Each row In data
                For i = 0 To row.Length - 1
                    Try
                        row(i) = Tsql.Conv(row(i), cats(i))
                    Catch ex As SqlError
                        row(i) = DBNull.Value ' a value SQL Server would not have stored in a column of this type
                    End Try
                Next
                item.Rows.Add(row)
            Next
            Results.Add(item)
            St.RowCount = data.Count
        End Sub

        ''' <summary>Declared type of a column that a query names inside an expression (ISNULL(T1.Col, 0) keeps Col's type).</summary>
        Private Function ColumnCat(qs As QuerySpecification, c As ColumnReferenceExpression) As Char
            If qs.FromClause Is Nothing OrElse c.MultiPartIdentifier Is Nothing Then Return "?"c
            Dim ids = c.MultiPartIdentifier.Identifiers
            Dim col = ids.Last().Value
            Dim qual = If(ids.Count > 1, ids(ids.Count - 2).Value, Nothing)
            Dim tables As New List(Of NamedTableReference)
            Dim walk As Action(Of TableReference) = Sub(r)
                                                        If TypeOf r Is NamedTableReference Then tables.Add(DirectCast(r, NamedTableReference))
                                                        If TypeOf r Is JoinTableReference Then
                                                            walk(DirectCast(r, JoinTableReference).FirstTableReference)
                                                            walk(DirectCast(r, JoinTableReference).SecondTableReference)
                                                        End If
                                                    End Sub
            For Each r In qs.FromClause.TableReferences
                walk(r)
            Next
            For Each t In tables
                Dim nm = t.SchemaObject.BaseIdentifier.Value
                If qual IsNot Nothing AndAlso Not qual.Equals(If(t.Alias Is Nothing, nm, t.Alias.Value), StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim ty = Scalar("SELECT type FROM pragma_table_info(@p0) WHERE name = @p1 COLLATE NOCASE", {nm, col})
                If Not Tsql.IsNull(ty) Then Return Tsql.TypeCat(CStr(ty))
            Next
            Return "?"c
        End Function

        Private Shared Function Unwrap(e As ScalarExpression) As ScalarExpression
            While TypeOf e Is ParenthesisExpression
                e = DirectCast(e, ParenthesisExpression).Expression
            End While
            Return e
        End Function

        Private Sub Counted(n As Integer)
            St.RowCount = n
            Results.Add(New ResultItem With {.Kind = ResultKind.RowCount, .Count = n})
        End Sub

        Private Function Target(t As TableReference) As NamedTableReference
            Dim n = TryCast(t, NamedTableReference)
            If n Is Nothing Then Throw New SqlError("The SQL Server stand-in only updates named tables.")
            Return n
        End Function

        Private Sub DoInsert(ins As InsertStatement, f As Frame)
            Dim sp = ins.InsertSpecification
            Dim tn = Target(sp.Target).SchemaObject.BaseIdentifier.Value
            Dim t As New Translator(Me, f)
            Dim sql = "INSERT INTO " & t.TableSql(Target(sp.Target), False)
            If sp.Columns.Count > 0 Then sql &= " (" & String.Join(", ", sp.Columns.Select(Function(c) Translator.Q(c.MultiPartIdentifier.Identifiers.Last().Value))) & ")"
            Select Case True
                Case TypeOf sp.InsertSource Is ValuesInsertSource AndAlso DirectCast(sp.InsertSource, ValuesInsertSource).IsDefaultValues
                    sql &= " DEFAULT VALUES"
                Case TypeOf sp.InsertSource Is ValuesInsertSource
                    sql &= " VALUES " & String.Join(", ", DirectCast(sp.InsertSource, ValuesInsertSource).RowValues.Select(Function(r) "(" & String.Join(", ", r.ColumnValues.Select(Function(c) t.S(c))) & ")"))
                Case TypeOf sp.InsertSource Is SelectInsertSource
                    sql &= " " & t.S(DirectCast(sp.InsertSource, SelectInsertSource).Select)
                Case Else
                    Throw New SqlError("INSERT ... EXECUTE is not supported by the SQL Server stand-in.")
            End Select
            Dim triggers = If(tn.StartsWith("#"), New List(Of Object()), Fetch("SELECT definition FROM __objects WHERE type = 'TR' AND parent = @p0 ORDER BY rowid", {tn}))
            Dim before = If(triggers.Count > 0, CLng(Scalar("SELECT ifnull(max(rowid), 0) FROM " & Translator.Q(tn), Nothing)), 0L)
            ' The INSERT and its triggers succeed or fail together (a trigger's ROLLBACK + THROW undoes the insert).
            If triggers.Count > 0 Then NonQuery("SAVEPOINT trg")
            Dim n As Integer
            Try
                n = NonQuery(sql, t.Params)
                Counted(n)
                ' No trigger runs when the INSERT adds no row, while SQL Server fires AFTER INSERT
                ' triggers once per statement, even for zero rows.
                For Each tr In If(n = 0, New List(Of Object()), triggers)
                    Dim body = Parse(CStr(tr(0))).Batches(0).Statements.OfType(Of TriggerStatementBody)().First()
                    If Not body.TriggerActions.Any(Function(a) a.TriggerActionType = TriggerActionType.Insert) Then Continue For
                    Dim tf As New Frame With {.Temps = New List(Of String), .Cursors = New List(Of String), .TrigTable = tn, .TrigFrom = before,
                        .TrigTo = CLng(Scalar("SELECT max(rowid) FROM " & Translator.Q(tn), Nothing))}
                    Try
                        Run(body.StatementList.Statements, tf)
                    Catch ex As ReturnSignal
                    Finally
                        EndScope(tf)
                    End Try
                Next
            Catch ex As Exception When triggers.Count > 0
                NonQuery("ROLLBACK TO trg")
                NonQuery("RELEASE trg")
                Throw
            End Try
            If triggers.Count > 0 Then NonQuery("RELEASE trg")
            St.RowCount = n
        End Sub

        ''' <summary>The table of the FROM clause that an UPDATE/DELETE target names (by alias or by name).</summary>
        Private Shared Function FindSource(refs As IEnumerable(Of TableReference), name As String) As NamedTableReference
            For Each r In refs
                Dim n = TryCast(r, NamedTableReference)
                If n IsNot Nothing Then
                    If n.Alias IsNot Nothing AndAlso n.Alias.Value.Equals(name, StringComparison.OrdinalIgnoreCase) Then Return n
                    If n.Alias Is Nothing AndAlso n.SchemaObject.BaseIdentifier.Value.Equals(name, StringComparison.OrdinalIgnoreCase) Then Return n
                End If
                Dim j = TryCast(r, JoinTableReference)
                If j IsNot Nothing Then
                    Dim x = FindSource({j.FirstTableReference, j.SecondTableReference}, name)
                    If x IsNot Nothing Then Return x
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>Rows to change when the statement has a FROM clause: the real table, its reference and the FROM text.</summary>
        Private Function Source(tgt As NamedTableReference, from As FromClause, t As Translator, ByRef table As String, ByRef ref As String) As String
            Dim nm = tgt.SchemaObject.BaseIdentifier.Value
            Dim src = If(from Is Nothing, Nothing, FindSource(from.TableReferences, nm))
            If src IsNot Nothing Then
                table = src.SchemaObject.BaseIdentifier.Value
                ref = Translator.Q(If(src.Alias IsNot Nothing, src.Alias.Value, table))
                Return " FROM " & String.Join(", ", from.TableReferences.Select(Function(x) t.S(x)))
            End If
            table = nm
            ref = Translator.Q(nm)
            Dim r = " FROM " & Translator.Q(nm)
            If from IsNot Nothing Then r &= ", " & String.Join(", ", from.TableReferences.Select(Function(x) t.S(x)))
            Return r
        End Function

        ''' <summary>
        ''' UPDATE runs none of the triggers saved in __objects, whereas SQL Server fires a table's
        ''' UPDATE triggers.
        ''' </summary>
        Private Sub DoUpdate(u As UpdateStatement, f As Frame)
            Dim sp = u.UpdateSpecification
            Dim tgt = Target(sp.Target)
            Dim sets = sp.SetClauses.Cast(Of AssignmentSetClause)().ToList()
            Dim withVars = sets.Any(Function(c) c.Variable IsNot Nothing)
            Dim t As New Translator(Me, f)
            If sp.FromClause Is Nothing AndAlso Not withVars Then
                Dim sql = "UPDATE " & t.TableSql(tgt, False) & " SET " &
                    String.Join(", ", sets.Select(Function(c) Translator.Q(c.Column.MultiPartIdentifier.Identifiers.Last().Value) & " = " & t.S(c.NewValue)))
                If sp.WhereClause IsNot Nothing Then sql &= " " & t.S(sp.WhereClause)
                Counted(NonQuery(sql, t.Params))
                Return
            End If
            Dim table As String = Nothing, ref As String = Nothing
            Dim src = Source(tgt, sp.FromClause, t, table, ref)
            Dim where = If(sp.WhereClause Is Nothing, "", " " & t.S(sp.WhereClause))
            Dim cols = sets.Where(Function(c) c.Column IsNot Nothing).Select(Function(c) Translator.Q(c.Column.MultiPartIdentifier.Identifiers.Last().Value)).ToList()
            Dim done As New HashSet(Of Long)
            If Not withVars Then
                ' Values of every row first (as SQL Server reads them before writing), then the writes by rowid.
                Dim rows = Fetch("SELECT " & ref & ".rowid, " & String.Join(", ", sets.Select(Function(c) t.S(c.NewValue))) & src & where, t.Params)
                Dim upd = "UPDATE " & Translator.Q(table) & " SET " & String.Join(", ", cols.Select(Function(c, i) c & " = @p" & (i + 1))) & " WHERE rowid = @p0"
                For Each row In rows
                    If done.Add(CLng(row(0))) Then NonQuery(upd, row)
                Next
            Else
                ' SET @n = col = @n + 1: row by row in the table's order, the variables carried from row to row.
                Dim ids = Fetch("SELECT DISTINCT " & ref & ".rowid" & src & where & " ORDER BY 1", t.Params).Select(Function(r) CLng(r(0))).ToList()
                For Each id In ids
                    For Each c In sets
                        Dim tv As New Translator(Me, f)
                        Dim s2 = Source(tgt, sp.FromClause, tv, table, ref)
                        Dim val = Scalar("SELECT " & tv.S(c.NewValue) & s2 & " WHERE " & ref & ".rowid = " & id, tv.Params)
                        If c.Column IsNot Nothing Then NonQuery("UPDATE " & Translator.Q(table) & " SET " & Translator.Q(c.Column.MultiPartIdentifier.Identifiers.Last().Value) & " = @p0 WHERE rowid = " & id, {val})
                        If c.Variable IsNot Nothing Then Assign(f, c.Variable.Name, val)
                    Next
                    done.Add(id)
                Next
            End If
            Counted(done.Count)
        End Sub

        ''' <summary>
        ''' As with UPDATE, no DELETE trigger of the table runs here, unlike SQL Server.
        ''' </summary>
        Private Sub DoDelete(d As DeleteStatement, f As Frame)
            Dim sp = d.DeleteSpecification
            Dim tgt = Target(sp.Target)
            Dim t As New Translator(Me, f)
            Dim where = If(sp.WhereClause Is Nothing, "", " " & t.S(sp.WhereClause))
            If sp.FromClause Is Nothing Then
                Counted(NonQuery("DELETE FROM " & t.TableSql(tgt, False) & where, t.Params))
                Return
            End If
            Dim table As String = Nothing, ref As String = Nothing
            Dim src = Source(tgt, sp.FromClause, t, table, ref)
            Dim ids = Fetch("SELECT DISTINCT " & ref & ".rowid" & src & where, t.Params)
            For Each row In ids
                NonQuery("DELETE FROM " & Translator.Q(table) & " WHERE rowid = @p0", row)
            Next
            Counted(ids.Count)
        End Sub

        Private Function ColumnDdl(cd As ColumnDefinition, t As Translator) As String
            Dim r = Translator.Q(cd.ColumnIdentifier.Value) & " "
            ' The declared type, seed and increment of IDENTITY are dropped: the column becomes
            ' SQLite's rowid, starting at 1, rising by 1 and serving as the primary key. SQL
            ' Server honours IDENTITY(seed, increment) and makes no key of it.
            If cd.IdentityOptions IsNot Nothing Then Return r & "INTEGER PRIMARY KEY AUTOINCREMENT"
            r &= SqlType.FromRef(cd.DataType).Ddl()
            For Each c In cd.Constraints
                ' Only NOT NULL, PRIMARY KEY and UNIQUE are carried over. CHECK and FOREIGN KEY
                ' constraints on a column, which SQL Server enforces, are not written to SQLite.
                If TypeOf c Is NullableConstraintDefinition AndAlso Not DirectCast(c, NullableConstraintDefinition).Nullable Then r &= " NOT NULL"
                If TypeOf c Is UniqueConstraintDefinition Then r &= If(DirectCast(c, UniqueConstraintDefinition).IsPrimaryKey, " PRIMARY KEY", " UNIQUE")
            Next
            ' A default that is not a literal, such as GETDATE(), is left out. An INSERT that
            ' omits the column then stores NULL, or fails on NOT NULL, whereas SQL Server stores
            ' the default's value.
            If cd.DefaultConstraint IsNot Nothing AndAlso TypeOf cd.DefaultConstraint.Expression Is Literal Then r &= " DEFAULT (" & t.S(cd.DefaultConstraint.Expression) & ")"
            Return r
        End Function

        Private Sub DoCreateTable(ct As CreateTableStatement, f As Frame)
            Dim nm = ct.SchemaObjectName.BaseIdentifier.Value
            Dim temp = nm.StartsWith("#")
            If Not temp AndAlso Not Tsql.IsNull(ObjectId(nm)) Then Throw New SqlError("There is already an object named '" & nm & "' in the database.", 2714)
            Dim t As New Translator(Me, f)
            ' Table-level constraints such as PRIMARY KEY (a, b), CHECK and FOREIGN KEY are not
            ' read, so SQLite does not enforce them, unlike SQL Server.
            NonQuery("CREATE " & If(temp, "TEMP ", "") & "TABLE " & Translator.Q(nm) & " (" & String.Join(", ", ct.Definition.ColumnDefinitions.Select(Function(c) ColumnDdl(c, t))) & ")")
            If temp AndAlso f.Temps IsNot Nothing Then f.Temps.Add(nm)
            Normalizers(nm)
        End Sub

        ''' <summary>SQLite triggers that store datetime columns as ISO text and bit columns as 1/0, whatever is written.</summary>
        Private Sub Normalizers(table As String)
            Dim cols = Fetch("SELECT name, type FROM pragma_table_info(@p0)", {table}).
                Where(Function(r) "TB".Contains(Tsql.TypeCat(CStr(r(1))))).
                Select(Function(r) Translator.Q(CStr(r(0))) & " = tsql_norm('" & Tsql.TypeCat(CStr(r(1))) & "', " & Translator.Q(CStr(r(0))) & ")").ToList()
            Dim temp = If(table.StartsWith("#"), "TEMP ", "")
            For Each kind In {"INSERT", "UPDATE"}
                Dim tn = Translator.Q("__norm_" & kind & "_" & table)
                NonQuery("DROP TRIGGER IF EXISTS " & If(temp = "", "main.", "temp.") & tn)
                If cols.Count > 0 Then NonQuery("CREATE " & temp & "TRIGGER " & tn & " AFTER " & kind & " ON " & Translator.Q(table) &
                    " BEGIN UPDATE " & Translator.Q(table) & " SET " & String.Join(", ", cols) & " WHERE rowid = NEW.rowid; END")
            Next
        End Sub

#End Region

#Region "Procedures and dynamic SQL"

        Private Sub DoExecute(es As ExecuteSpecification, f As Frame)
            Dim sl = TryCast(es.ExecutableEntity, ExecutableStringList)
            If sl IsNot Nothing Then
                Dim sql = String.Concat(sl.Strings.Select(Function(x) Tsql.ToText(Eval(x, f))))
                Dim nf As New Frame With {.Temps = New List(Of String)}
                Try
                    RunText(sql, nf)
                Catch ex As ReturnSignal
                Finally
                    EndScope(nf)
                End Try
                Return
            End If
            Dim pr = DirectCast(es.ExecutableEntity, ExecutableProcedureReference)
            Dim nm = If(pr.ProcedureReference.ProcedureReference IsNot Nothing, pr.ProcedureReference.ProcedureReference.Name.BaseIdentifier.Value, Tsql.ToText(Eval(pr.ProcedureReference.ProcedureVariable, f)))
            Dim args As New List(Of Arg)
            For Each p In pr.Parameters
                Dim a As New Arg With {.Name = If(p.Variable Is Nothing, Nothing, p.Variable.Name), .IsOutput = p.IsOutput}
                ' A DEFAULT argument is dropped from the list, so unnamed arguments after it bind
                ' one position earlier. For EXEC p 1, DEFAULT, 3, the 3 goes to p's second
                ' parameter, while SQL Server keeps positions and gives the second parameter its
                ' default.
                If TypeOf p.ParameterValue Is DefaultLiteral Then Continue For
                a.Value = Eval(p.ParameterValue, f)
                If p.IsOutput AndAlso TypeOf p.ParameterValue Is VariableReference Then a.OutVar = DirectCast(p.ParameterValue, VariableReference).Name
                args.Add(a)
            Next
            Dim rv As Object = 0
            If LastPart(nm).Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                ExecDynamic(Tsql.ToText(args(0).Value), If(args.Count > 1, Tsql.ToText(args(1).Value), ""), args.Skip(2).ToList())
            Else
                rv = CallProc(LastPart(nm), args)
            End If
            For Each a In args.Where(Function(x) x.OutVar IsNot Nothing)
                Assign(f, a.OutVar, Tsql.Bind(a.Value))
            Next
            If es.Variable IsNot Nothing Then Assign(f, es.Variable.Name, rv)
        End Sub

        Private Sub EndScope(f As Frame)
            For Each tn In f.Temps
                Try
                    NonQuery("DROP TABLE IF EXISTS temp." & Translator.Q(tn))
                Catch ex As SqlError
                End Try
            Next
            ' Cursors declared in a procedure or trigger are removed when it ends. SQL Server
            ' keeps a GLOBAL cursor, its default scope, until the connection deallocates it or
            ' closes.
            If f.Cursors IsNot Nothing Then
                For Each c In f.Cursors
                    St.Cursors.Remove(c)
                Next
            End If
        End Sub

        ''' <summary>Binds arguments (by name, or by position when unnamed) to the parameters of a procedure or of sp_executesql.</summary>
        Private Function Bind(procName As String, pars As IList(Of ProcedureParameter), args As List(Of Arg), nf As Frame, strict As Boolean) As Dictionary(Of Arg, String)
            Dim bound As New Dictionary(Of Arg, String)
            For i = 0 To pars.Count - 1
                Dim p = pars(i)
                Dim pn = p.VariableName.Value
                Dim a = args.FirstOrDefault(Function(x) x.Name IsNot Nothing AndAlso x.Name.Equals(pn, StringComparison.OrdinalIgnoreCase))
                If a Is Nothing AndAlso i < args.Count AndAlso args(i).Name Is Nothing Then a = args(i)
                Dim v As New Var With {.T = SqlType.FromRef(p.DataType)}
                If a IsNot Nothing Then
                    v.Value = Tsql.Conv(a.Value, v.T)
                    bound(a) = pn
                ElseIf p.Value IsNot Nothing Then
                    v.Value = Tsql.Conv(Eval(p.Value, nf), v.T)
                ElseIf strict Then
                    Throw New SqlError("Procedure or function '" & procName & "' expects parameter '" & pn & "', which was not supplied.", 201)
                End If
                nf.Vars(pn) = v
            Next
            Dim extra = args.FirstOrDefault(Function(x) x.Name IsNot Nothing AndAlso Not bound.ContainsKey(x))
            If extra IsNot Nothing Then Throw New SqlError(extra.Name & " is not a parameter for procedure " & procName & ".", 8145)
            Return bound
        End Function

        Private Shared Sub CopyOut(bound As Dictionary(Of Arg, String), nf As Frame)
            For Each kv In bound
                If kv.Key.IsOutput Then kv.Key.Value = nf.Vars(kv.Value).Value
            Next
        End Sub

        Public Sub ExecDynamic(sql As String, decl As String, args As List(Of Arg))
            Dim nf As New Frame With {.Temps = New List(Of String)}
            Dim pars As IList(Of ProcedureParameter) = New List(Of ProcedureParameter)
            If decl.Trim() <> "" Then pars = Parse("CREATE PROCEDURE __sp_executesql " & decl & " AS RETURN").Batches(0).Statements.OfType(Of ProcedureStatementBody)().First().Parameters
            Dim bound = Bind("sp_executesql", pars, args, nf, False)
            Try
                RunText(sql, nf)
            Catch ex As ReturnSignal
            Finally
                EndScope(nf)
            End Try
            CopyOut(bound, nf)
        End Sub

        Public Function CallProc(name As String, args As List(Of Arg)) As Object
            Dim def = Scalar("SELECT definition FROM __objects WHERE type = 'P' AND name = @p0", {name})
            If Tsql.IsNull(def) Then Throw New SqlError("Could not find stored procedure '" & name & "'.", 2812)
            Dim body = Parse(CStr(def)).Batches(0).Statements.OfType(Of ProcedureStatementBody)().First()
            Dim nf As New Frame With {.Temps = New List(Of String), .Cursors = New List(Of String)}
            Dim bound = Bind(name, body.Parameters, args, nf, True)
            Dim rv As Object = 0
            Try
                Run(body.StatementList.Statements, nf)
            Catch ex As ReturnSignal
                rv = ex.Value
            Finally
                EndScope(nf)
            End Try
            CopyOut(bound, nf)
            Return rv
        End Function

#End Region

    End Class

End Namespace
