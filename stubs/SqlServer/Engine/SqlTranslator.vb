' Stand-in for SQL Server: turns one parsed T-SQL query or expression into SQLite SQL. The original tokens are
' written out again, with the parts that differ rewritten: variables become SQLite parameters, + and comparisons
' call the T-SQL functions of SqlValues.vb, TOP becomes LIMIT, [names] become "names", COLLATE and hints go.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports System.Text
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Namespace SqlServerStandIn

    Friend Class Translator
        Private ReadOnly R As Runner
        Private ReadOnly F As Frame
        Public ReadOnly Params As New List(Of Object)

        ' For every parsed script: the fragments that start at each token, largest first.
        Private Shared ReadOnly Maps As New ConditionalWeakTable(Of Object, Dictionary(Of Integer, List(Of TSqlFragment)))

        Private Class Collector
            Inherits TSqlFragmentVisitor
            Public ReadOnly Map As New Dictionary(Of Integer, List(Of TSqlFragment))
            Public Overrides Sub Visit(node As TSqlFragment)
                If node.FirstTokenIndex < 0 Then Return
                Dim l As List(Of TSqlFragment) = Nothing
                If Not Map.TryGetValue(node.FirstTokenIndex, l) Then
                    l = New List(Of TSqlFragment)
                    Map(node.FirstTokenIndex) = l
                End If
                l.Add(node)
            End Sub
        End Class

        Public Shared Sub Index(root As TSqlFragment)
            Dim c As New Collector()
            root.Accept(c)
            For Each l In c.Map.Values
                l.Sort(Function(a, b) (b.LastTokenIndex - b.FirstTokenIndex).CompareTo(a.LastTokenIndex - a.FirstTokenIndex))
            Next
            Maps.AddOrUpdate(root.ScriptTokenStream, c.Map)
        End Sub

        Public Sub New(r As Runner, f As Frame)
            Me.R = r
            Me.F = f
        End Sub

        Public Shared Function Q(name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        ''' <summary>The original text of a fragment.</summary>
        Public Shared Function Text(f As TSqlFragment) As String
            Dim sb As New StringBuilder()
            For i = f.FirstTokenIndex To f.LastTokenIndex
                sb.Append(f.ScriptTokenStream(i).Text)
            Next
            Return sb.ToString()
        End Function

        Public Function S(f As TSqlFragment) As String
            If f Is Nothing Then Return ""
            Dim r = TryRewrite(f)
            If r IsNot Nothing Then Return r
            Dim sb As New StringBuilder()
            Emit(f, f.FirstTokenIndex, f.LastTokenIndex, f, sb)
            Return sb.ToString()
        End Function

        Private Function Range(owner As TSqlFragment, first As Integer, last As Integer) As String
            Dim sb As New StringBuilder()
            Emit(owner, first, last, owner, sb)
            Return sb.ToString()
        End Function

        Private Sub Emit(owner As TSqlFragment, first As Integer, last As Integer, skip As TSqlFragment, sb As StringBuilder)
            Dim map As Dictionary(Of Integer, List(Of TSqlFragment)) = Nothing
            Maps.TryGetValue(owner.ScriptTokenStream, map)
            Dim toks = owner.ScriptTokenStream
            Dim i = first
            While i <= last
                Dim l As List(Of TSqlFragment) = Nothing
                Dim done = False
                If map IsNot Nothing AndAlso map.TryGetValue(i, l) Then
                    For Each c In l
                        If c Is skip OrElse c.LastTokenIndex > last Then Continue For
                        Dim r = TryRewrite(c)
                        If r IsNot Nothing Then
                            sb.Append(" ").Append(r).Append(" ")
                            i = c.LastTokenIndex + 1
                            done = True
                            Exit For
                        End If
                    Next
                End If
                If done Then Continue While
                Dim t = toks(i)
                Select Case t.TokenType
                    Case TSqlTokenType.WhiteSpace, TSqlTokenType.SingleLineComment, TSqlTokenType.MultilineComment, TSqlTokenType.Semicolon, TSqlTokenType.Exists
                        sb.Append(" ") ' EXISTS is written by the rewrite of its predicate (whose span starts at the parenthesis)
                    Case TSqlTokenType.QuotedIdentifier
                        If t.Text.StartsWith("[") Then sb.Append(Q(t.Text.Substring(1, t.Text.Length - 2).Replace("]]", "]"))) Else sb.Append(t.Text)
                    Case TSqlTokenType.UnicodeStringLiteral
                        sb.Append(t.Text.Substring(1))
                    Case TSqlTokenType.Identifier
                        sb.Append(Q(t.Text))
                    ' COLLATE and the collation name after it are dropped, so the expression keeps
                    ' its usual comparison. SQL Server, by contrast, applies the named collation.
                    Case TSqlTokenType.Collate
                        i += 1
                        While i <= last AndAlso toks(i).TokenType = TSqlTokenType.WhiteSpace
                            i += 1
                        End While
                    Case Else
                        sb.Append(t.Text)
                End Select
                i += 1
            End While
        End Sub

        Private Function Param(v As Object) As String
            Params.Add(Tsql.Bind(v))
            Return "@p" & (Params.Count - 1)
        End Function

        ' Fragments being rewritten: ScriptDom gives some nodes the span of their child (EXISTS), so a
        ' fragment must not be rewritten again while it renders its own children.
        Private ReadOnly Active As New HashSet(Of TSqlFragment)

        Private Function TryRewrite(n As TSqlFragment) As String
            If Not Active.Add(n) Then Return Nothing
            Try
                Return Rewrite(n)
            Finally
                Active.Remove(n)
            End Try
        End Function

        Private Function Rewrite(n As TSqlFragment) As String
            Select Case True
                Case TypeOf n Is VariableReference
                    Return Param(F.Lookup(DirectCast(n, VariableReference).Name).Value)
                Case TypeOf n Is GlobalVariableExpression
                    Return Param(R.GlobalVar(DirectCast(n, GlobalVariableExpression).Name))
                Case TypeOf n Is NamedTableReference
                    Dim t = DirectCast(n, NamedTableReference)
                    Return TableSql(t, True)
                Case TypeOf n Is BinaryExpression
                    Dim b = DirectCast(n, BinaryExpression)
                    If b.BinaryExpressionType = BinaryExpressionType.Add Then Return "tsql_add(" & S(b.FirstExpression) & ", " & S(b.SecondExpression) & ")"
                Case TypeOf n Is BooleanComparisonExpression
                    Dim b = DirectCast(n, BooleanComparisonExpression)
                    Dim op As String
                    Select Case b.ComparisonType
                        Case BooleanComparisonType.Equals : op = "="
                        Case BooleanComparisonType.GreaterThan : op = ">"
                        Case BooleanComparisonType.LessThan : op = "<"
                        Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : op = ">="
                        Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : op = "<="
                        Case Else : op = "<>"
                    End Select
                    Return "(tsql_cmp(" & S(b.FirstExpression) & ", " & S(b.SecondExpression) & ") " & op & " 0)"
                Case TypeOf n Is FunctionCall
                    Return FunctionSql(DirectCast(n, FunctionCall))
                Case TypeOf n Is CastCall
                    Dim c = DirectCast(n, CastCall)
                    Return ConvSql(c.DataType, c.Parameter, Nothing)
                Case TypeOf n Is ConvertCall
                    Dim c = DirectCast(n, ConvertCall)
                    Return ConvSql(c.DataType, c.Parameter, c.Style)
                Case TypeOf n Is QuerySpecification
                    Dim qs = DirectCast(n, QuerySpecification)
                    ' TOP n PERCENT and WITH TIES are not checked here, and n becomes a plain row
                    ' LIMIT. SQL Server instead returns that percentage of the rows, or adds the
                    ' rows tied with the last one.
                    If qs.TopRowFilter IsNot Nothing Then
                        Return Range(qs, qs.FirstTokenIndex, qs.TopRowFilter.FirstTokenIndex - 1) & " " &
                            Range(qs, qs.TopRowFilter.LastTokenIndex + 1, qs.LastTokenIndex) & " LIMIT " & S(qs.TopRowFilter.Expression)
                    End If
                Case TypeOf n Is LeftFunctionCall
                    Dim l = DirectCast(n, LeftFunctionCall)
                    ' A negative length is not checked here. SQL Server rejects a negative LEFT
                    ' length with an invalid length error.
                    Return "substr(" & S(l.Parameters(0)) & ", 1, " & S(l.Parameters(1)) & ")"
                Case TypeOf n Is RightFunctionCall
                    Dim l = DirectCast(n, RightFunctionCall)
                    Dim k = S(l.Parameters(1))
                    ' A negative length gives an empty string in this stub, but SQL Server raises
                    ' an invalid length error. A length of zero gives an empty string in both.
                    Return "(CASE WHEN " & k & " <= 0 THEN '' ELSE substr(" & S(l.Parameters(0)) & ", -(" & k & ")) END)"
                Case TypeOf n Is ExistsPredicate
                    Return "EXISTS " & S(DirectCast(n, ExistsPredicate).Subquery)
                Case TypeOf n Is SelectSetVariable
                    Return S(DirectCast(n, SelectSetVariable).Expression)
                Case TypeOf n Is SelectScalarExpression
                    Dim e = DirectCast(n, SelectScalarExpression)
                    If e.ColumnName IsNot Nothing Then Return S(e.Expression) & " AS " & Q(e.ColumnName.Value)
            End Select
            Return Nothing
        End Function

        ''' <summary>A table of a FROM clause (or a DML target when withAlias is False).</summary>
        Public Function TableSql(t As NamedTableReference, withAlias As Boolean) As String
            Dim so = t.SchemaObject
            Dim nm = so.BaseIdentifier.Value
            Dim al = If(withAlias AndAlso t.Alias IsNot Nothing, t.Alias.Value, Nothing)
            Dim r As String
            If so.SchemaIdentifier IsNot Nothing AndAlso so.SchemaIdentifier.Value.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase) Then
                r = "temp." & Q("INFORMATION_SCHEMA_" & nm.ToUpperInvariant())
            ElseIf F.TrigTable IsNot Nothing AndAlso so.SchemaIdentifier Is Nothing AndAlso
                   (nm.Equals("INSERTED", StringComparison.OrdinalIgnoreCase) OrElse nm.Equals("DELETED", StringComparison.OrdinalIgnoreCase)) Then
                If nm.Equals("INSERTED", StringComparison.OrdinalIgnoreCase) Then
                    r = "(SELECT * FROM " & Q(F.TrigTable) & " WHERE rowid > " & F.TrigFrom & " AND rowid <= " & F.TrigTo & ")"
                Else
                    ' DELETED is always empty in this stub. In SQL Server, an UPDATE or DELETE
                    ' trigger finds the old rows in it.
                    r = "(SELECT * FROM " & Q(F.TrigTable) & " WHERE 0)"
                End If
                If withAlias AndAlso al Is Nothing Then al = nm
            Else
                r = Q(nm)
            End If
            Return r & If(al Is Nothing, "", " AS " & Q(al))
        End Function

        Private Function ConvSql(dt As DataTypeReference, value As ScalarExpression, style As ScalarExpression) As String
            Dim t = SqlType.FromRef(dt, 30)
            Return "tsql_conv('" & t.Name & "', " & If(t.Len > 0, t.Len.ToString(), If(t.Scale >= 0, "0", "NULL")) & ", " & S(value) & ", " & If(style Is Nothing, "NULL", S(style)) & ")"
        End Function

        Private Function FunctionSql(fc As FunctionCall) As String
            Dim nm = fc.FunctionName.Value.ToUpperInvariant()
            ' A call with OVER throws in this stub. SQL Server runs window and ranking functions.
            If fc.OverClause IsNot Nothing Then Throw New SqlError("OVER clauses are not supported by the SQL Server stand-in.")
            Dim a = fc.Parameters.Select(Function(p) S(p)).ToList()
            Dim args = String.Join(", ", a)
            Select Case nm
                Case "ISNULL" : Return "ifnull(" & args & ")"
                Case "GETDATE", "SYSDATETIME", "CURRENT_TIMESTAMP" : Return "tsql_getdate()"
                Case "LEN" : Return "tsql_len(" & args & ")"
                Case "DATALENGTH" : Return "length(CAST(" & args & " AS BLOB))"
                Case "CHARINDEX" : Return "tsql_charindex(" & a(0) & ", " & a(1) & ", " & If(a.Count > 2, a(2), "1") & ")"
                Case "REPLACE" : Return "tsql_replace(" & args & ")"
                Case "YEAR", "MONTH", "DAY" : Return "tsql_datepart('" & nm & "', " & args & ")"
                Case "DATEADD", "DATEDIFF", "DATEPART"
                    Return "tsql_" & nm.ToLowerInvariant() & "('" & Text(fc.Parameters(0)).Trim() & "', " & String.Join(", ", a.Skip(1)) & ")"
                Case "UPPER" : Return "tsql_upper(" & args & ")"
                Case "LOWER" : Return "tsql_lower(" & args & ")"
                Case "SUBSTRING" : Return "substr(" & args & ")"
                Case "LTRIM" : Return "ltrim(" & a(0) & ", ' ')"
                Case "RTRIM" : Return "rtrim(" & a(0) & ", ' ')"
                Case "CHAR", "NCHAR" : Return "char(" & args & ")"
                Case "OBJECT_ID"
                    Dim id = R.ObjectId(Tsql.ToText(R.Eval(fc.Parameters(0), F)))
                    Return If(Tsql.IsNull(id), "NULL", id.ToString())
                ' Any argument to DB_NAME is ignored and the current database is always given. SQL
                ' Server instead returns the name of the database with that id.
                Case "DB_NAME" : Return Param(R.St.Database)
                ' IDENT_CURRENT ignores its table name, and both functions give the connection's
                ' last SQLite rowid. In SQL Server, SCOPE_IDENTITY keeps to the current scope, and
                ' IDENT_CURRENT gives that table's last identity from any session.
                Case "SCOPE_IDENTITY", "IDENT_CURRENT" : Return "last_insert_rowid()"
                Case "NEWID" : Return Param(Guid.NewGuid().ToString().ToUpperInvariant())
                Case "ERROR_MESSAGE" : Return Param(If(F.Errors.Count > 0, F.Errors.Peek().Message, Nothing))
                Case "ERROR_NUMBER" : Return Param(If(F.Errors.Count > 0, CObj(F.Errors.Peek().Number), Nothing))
            End Select
            Dim distinct = If(fc.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "")
            Return nm.ToLowerInvariant() & "(" & distinct & args & ")"
        End Function

        ''' <summary>Category of an expression known without running it (for result columns that SQLite cannot type).</summary>
        Public Function StaticCat(e As ScalarExpression, Optional columnCat As Func(Of ColumnReferenceExpression, Char) = Nothing) As Char
            Select Case True
                Case TypeOf e Is ColumnReferenceExpression AndAlso columnCat IsNot Nothing
                    Return columnCat(DirectCast(e, ColumnReferenceExpression))
                Case TypeOf e Is VariableReference
                    Return F.Lookup(DirectCast(e, VariableReference).Name).T.Cat
                Case TypeOf e Is GlobalVariableExpression, TypeOf e Is IntegerLiteral
                    Return "I"c
                Case TypeOf e Is StringLiteral
                    Return "S"c
                Case TypeOf e Is NumericLiteral
                    Return "D"c
                Case TypeOf e Is CastCall
                    Return SqlType.FromRef(DirectCast(e, CastCall).DataType).Cat
                Case TypeOf e Is ConvertCall
                    Return SqlType.FromRef(DirectCast(e, ConvertCall).DataType).Cat
                Case TypeOf e Is ParenthesisExpression
                    Return StaticCat(DirectCast(e, ParenthesisExpression).Expression, columnCat)
                Case TypeOf e Is SearchedCaseExpression
                    Dim c = DirectCast(e, SearchedCaseExpression)
                    If c.WhenClauses.Count > 0 Then Return StaticCat(c.WhenClauses(0).ThenExpression, columnCat)
                Case TypeOf e Is FunctionCall
                    Dim fc = DirectCast(e, FunctionCall)
                    Select Case fc.FunctionName.Value.ToUpperInvariant()
                        Case "COUNT", "LEN", "CHARINDEX", "YEAR", "MONTH", "DAY", "DATEDIFF", "DATEPART" : Return "I"c
                        Case "GETDATE", "SYSDATETIME", "DATEADD" : Return "T"c
                        Case "UPPER", "LOWER", "REPLACE", "SUBSTRING", "LTRIM", "RTRIM", "CHAR", "ERROR_MESSAGE" : Return "S"c
                        Case "ISNULL", "MIN", "MAX" : If fc.Parameters.Count > 0 Then Return StaticCat(fc.Parameters(0), columnCat)
                    End Select
            End Select
            Return "?"c
        End Function

    End Class

End Namespace
