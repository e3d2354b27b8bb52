' Stand-in for SQL Server: T-SQL value semantics (types, conversions, case-insensitive comparison) and the
' functions that the engine registers in SQLite so that translated statements behave as on SQL Server.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Namespace SqlServerStandIn

    ''' <summary>An error raised by a statement, as SQL Server reports it.</summary>
    Friend Class SqlError
        Inherits Exception
        Public Number As Integer
        Public Sub New(message As String, Optional number As Integer = 50000)
            MyBase.New(message)
            Me.Number = number
        End Sub
    End Class

    ''' <summary>A declared T-SQL type: name, category (S text, I int, L bigint, D decimal, F float, B bit, T datetime, X binary, ? unknown).</summary>
    Friend Class SqlType
        Public Name As String = "SQL_VARIANT"
        Public Len As Integer = -1
        Public Scale As Integer = -1

        Public ReadOnly Property Cat As Char
            Get
                Return Tsql.TypeCat(Name)
            End Get
        End Property

        Public Shared Function FromRef(d As DataTypeReference, Optional defaultLen As Integer = 1) As SqlType
            Dim t As New SqlType With {.Name = d.Name.BaseIdentifier.Value.ToUpperInvariant()}
            Dim s = TryCast(d, SqlDataTypeReference)
            If s IsNot Nothing Then
                If s.Parameters.Count > 0 AndAlso Not TypeOf s.Parameters(0) Is MaxLiteral Then t.Len = CInt(s.Parameters(0).Value)
                If s.Parameters.Count > 1 Then t.Scale = CInt(s.Parameters(1).Value)
                If s.Parameters.Count = 0 AndAlso t.Cat = "S"c AndAlso t.Name.Contains("CHAR") Then t.Len = defaultLen
                If s.Parameters.Count = 0 AndAlso (t.Name = "NUMERIC" OrElse t.Name = "DECIMAL") Then t.Scale = 0
            End If
            Return t
        End Function

        ''' <summary>The column type written into SQLite DDL (kept so that results come back with their SQL Server type).</summary>
        Public Function Ddl() As String
            Dim r = Name
            If Len > 0 Then r &= "(" & Len & If(Scale >= 0, "," & Scale, "") & ")"
            If Cat = "S"c Then r &= " COLLATE NOCASE"
            Return r
        End Function
    End Class

    ''' <summary>Value conversions with SQL Server's rules and the SQLite functions.</summary>
    Friend Module Tsql
        Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Public Const IsoFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
        Private ReadOnly IsoRx As New Regex("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$")
        Private ReadOnly DateLikeRx As New Regex("^\d{4}-\d{1,2}-\d{1,2}([ T]|$)")
        Private ReadOnly DateFormats As String() = {"yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd H:mm:ss", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm", "yyyy-MM-dd HH:mm", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff"}

        Public Function TypeCat(name As String) As Char
            If name Is Nothing Then Return "?"c
            Dim n = name.ToUpperInvariant()
            Dim p = n.IndexOf("("c)
            If p >= 0 Then n = n.Substring(0, p)
            Select Case n.Trim()
                Case "INT", "SMALLINT", "TINYINT", "INTEGER" : Return "I"c
                Case "BIGINT" : Return "L"c
                Case "DECIMAL", "NUMERIC", "MONEY", "SMALLMONEY", "DEC" : Return "D"c
                Case "FLOAT", "REAL", "DOUBLE" : Return "F"c
                Case "BIT" : Return "B"c
                Case "DATETIME", "SMALLDATETIME", "DATE", "DATETIME2" : Return "T"c
                Case "IMAGE", "VARBINARY", "BINARY" : Return "X"c
                Case "CHAR", "NCHAR", "VARCHAR", "NVARCHAR", "TEXT", "NTEXT", "UNIQUEIDENTIFIER", "XML", "SYSNAME" : Return "S"c
            End Select
            Return "?"c
        End Function

        Public Function NetType(cat As Char) As Type
            Select Case cat
                Case "I"c : Return GetType(Integer)
                Case "L"c : Return GetType(Long)
                Case "D"c : Return GetType(Decimal)
                Case "F"c : Return GetType(Double)
                Case "B"c : Return GetType(Boolean)
                Case "T"c : Return GetType(DateTime)
                Case "X"c : Return GetType(Byte())
            End Select
            Return GetType(String)
        End Function

        Public Function IsNull(v As Object) As Boolean
            Return v Is Nothing OrElse TypeOf v Is DBNull
        End Function

        ''' <summary>Converts a value to a category (assignment to a variable, a column of a result, CAST).</summary>
        Public Function Conv(v As Object, cat As Char, Optional len As Integer = -1, Optional scale As Integer = -1) As Object
            If IsNull(v) Then Return DBNull.Value
            Select Case cat
                Case "S"c
                    Dim s = ToText(v)
                    If len > 0 AndAlso s.Length > len Then s = s.Substring(0, len)
                    Return s
                ' Text such as '1.5' is parsed as a number and truncated to 1 in this stub. SQL
                ' Server raises a conversion error when such text is converted to int.
                Case "I"c : Return CInt(Math.Truncate(ToDbl(v, "int")))
                Case "L"c : Return CLng(Math.Truncate(ToDbl(v, "bigint")))
                Case "D"c
                    Dim d As Decimal
                    If TypeOf v Is Decimal Then d = CDec(v) Else d = CDec(ToDbl(v, "numeric"))
                    ' Math.Round rounds halves to even, so 2.5 at scale 0 gives 2 here. SQL Server
                    ' rounds halves away from zero and gives 3.
                    Return If(scale >= 0, Math.Round(d, scale), d)
                Case "F"c : Return ToDbl(v, "float")
                Case "B"c : Return ToBool(v)
                Case "T"c : Return ToDate(v)
                ' Text becomes UTF-8 bytes here, while SQL Server keeps nvarchar text as UTF-16.
                ' Numbers and dates throw error 257 here, although SQL Server converts them to
                ' varbinary with an explicit CAST.
                Case "X"c
                    If TypeOf v Is Byte() Then Return v
                    If TypeOf v Is String Then Return System.Text.Encoding.UTF8.GetBytes(CStr(v))
                    Throw New SqlError("Implicit conversion to varbinary is not allowed.", 257)
            End Select
            Return v
        End Function

        Public Function Conv(v As Object, t As SqlType) As Object
            Return Conv(v, t.Cat, t.Len, t.Scale)
        End Function

        Public Function FormatFloat(d As Double) As String
            If d = Math.Truncate(d) AndAlso Math.Abs(d) < 1.0E+15 Then Return CLng(d).ToString(Inv)
            Return d.ToString("G15", Inv)
        End Function

        Public Function ToText(v As Object) As String
            If TypeOf v Is String Then Return CStr(v)
            If TypeOf v Is Double OrElse TypeOf v Is Single Then Return FormatFloat(CDbl(v))
            If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
            If TypeOf v Is DateTime Then Return CDate(v).ToString(IsoFormat, Inv)
            If TypeOf v Is Byte() Then Return System.Text.Encoding.Unicode.GetString(CType(v, Byte()))
            Return Convert.ToString(v, Inv)
        End Function

        Private Function ToDbl(v As Object, typeName As String) As Double
            If TypeOf v Is String Then
                Dim s = CStr(v).Trim()
                If s = "" Then Return 0
                Dim d As Double
                If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
                Throw New SqlError(String.Format("Conversion failed when converting the nvarchar value '{0}' to data type {1}.", v, typeName), 245)
            End If
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If TypeOf v Is DateTime Then Return (CDate(v) - New DateTime(1900, 1, 1)).TotalDays
            Return Convert.ToDouble(v, Inv)
        End Function

        Public Function ToBool(v As Object) As Object
            If TypeOf v Is Boolean Then Return v
            If TypeOf v Is String Then
                Dim s = CStr(v).Trim()
                If s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return True
                If s.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return False
            End If
            Return ToDbl(v, "bit") <> 0
        End Function

        Public Function TryDate(s As String, ByRef d As DateTime) As Boolean
            s = s.Trim()
            If DateTime.TryParseExact(s, DateFormats, Inv, DateTimeStyles.None, d) Then Return True
            If DateTime.TryParse(s, Inv, DateTimeStyles.None, d) Then Return True
            Return DateTime.TryParse(s, CultureInfo.GetCultureInfo("es-MX"), DateTimeStyles.None, d)
        End Function

        Public Function ToDate(v As Object) As Object
            If TypeOf v Is DateTime Then Return v
            If TypeOf v Is String Then
                Dim d As DateTime
                If CStr(v).Trim() = "" Then Return New DateTime(1900, 1, 1)
                If TryDate(CStr(v), d) Then Return d
                Throw New SqlError("Conversion failed when converting date and/or time from character string.", 241)
            End If
            Return New DateTime(1900, 1, 1).AddDays(ToDbl(v, "datetime"))
        End Function

        ''' <summary>A .NET value as SQLite stores it (dates as ISO text, bit as 1/0).</summary>
        Public Function Bind(v As Object) As Object
            If IsNull(v) Then Return DBNull.Value
            If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
            If TypeOf v Is DateTime Then Return CDate(v).ToString(IsoFormat, Inv)
            If TypeOf v Is Decimal Then
                Dim d = CDec(v)
                If d = Math.Truncate(d) AndAlso Math.Abs(d) < 1.0E+18D Then Return CLng(d)
                Return CDbl(d)
            End If
            If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return CLng(v)
            If TypeOf v Is Single Then Return CDbl(v)
            If TypeOf v Is Guid Then Return v.ToString()
            Return v
        End Function

        ''' <summary>Category of a value read from SQLite, for expression columns without a declared type.</summary>
        Public Function InferCat(values As IEnumerable(Of Object)) As Char
            Dim c = "?"c
            For Each v In values
                Dim k As Char
                If IsNull(v) Then Continue For
                If TypeOf v Is Long Then
                    k = If(CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue, "L"c, "I"c)
                ElseIf TypeOf v Is Double Then
                    k = "F"c
                ElseIf TypeOf v Is Byte() Then
                    k = "X"c
                Else
                    k = If(IsoRx.IsMatch(CStr(v)), "T"c, "S"c)
                End If
                If c = "?"c OrElse c = k Then
                    c = k
                ElseIf "ILF".Contains(c) AndAlso "ILF".Contains(k) Then
                    c = If(c = "F"c OrElse k = "F"c, "F"c, "L"c)
                Else
                    c = "S"c
                End If
            Next
            Return If(c = "?"c, "S"c, c)
        End Function

        ' ---- functions registered in SQLite ----

        Public Sub Register(c As SqliteConnection)
            c.CreateFunction(Of Object, Object, Object)("tsql_add", AddressOf Add, True)
            c.CreateFunction(Of Object, Object, Object)("tsql_cmp", AddressOf Cmp, True)
            c.CreateFunction(Of Object, Object, Object, Object, Object)("tsql_conv", AddressOf ConvFn, True)
            ' SQL Server evaluates GETDATE once per query. Registered as non-deterministic here,
            ' it is run each time SQLite calls it, so rows of one statement can get different
            ' times.
            c.CreateFunction(Of Object)("tsql_getdate", Function() DateTime.Now.ToString(IsoFormat, Inv), False)
            c.CreateFunction(Of Object, Object)("tsql_len", Function(a) If(IsNull(a), DBNull.Value, CObj(CLng(ToText(a).TrimEnd(" "c).Length))), True)
            c.CreateFunction(Of Object, Object, Object, Object)("tsql_charindex", AddressOf CharIndex, True)
            c.CreateFunction(Of Object, Object, Object, Object)("tsql_replace", AddressOf ReplaceFn, True)
            c.CreateFunction(Of Object, Object, Object)("tsql_datepart", AddressOf DatePart, True)
            c.CreateFunction(Of Object, Object, Object, Object)("tsql_dateadd", AddressOf DateAddFn, True)
            c.CreateFunction(Of Object, Object, Object, Object)("tsql_datediff", AddressOf DateDiffFn, True)
            c.CreateFunction(Of Object, Object)("tsql_upper", Function(a) If(IsNull(a), DBNull.Value, CObj(ToText(a).ToUpperInvariant())), True)
            c.CreateFunction(Of Object, Object)("tsql_lower", Function(a) If(IsNull(a), DBNull.Value, CObj(ToText(a).ToLowerInvariant())), True)
            c.CreateFunction(Of Object, Object, Object)("tsql_norm", AddressOf Norm, True)
        End Sub

        Private Function IsNum(v As Object) As Boolean
            Return TypeOf v Is Long OrElse TypeOf v Is Double
        End Function

        Private Function TryNum(s As String, ByRef d As Double) As Boolean
            Return Double.TryParse(s.Trim(), NumberStyles.Float, Inv, d)
        End Function

        ''' <summary>T-SQL +: addition of numbers, concatenation of texts, NULL if either is NULL.</summary>
        Public Function Add(a As Object, b As Object) As Object
            If IsNull(a) OrElse IsNull(b) Then Return DBNull.Value
            If TypeOf a Is Long AndAlso TypeOf b Is Long Then Return CLng(a) + CLng(b)
            Dim x, y As Double
            If IsNum(a) AndAlso IsNum(b) Then Return CDbl(a) + CDbl(b)
            If IsNum(a) AndAlso TypeOf b Is String AndAlso TryNum(CStr(b), y) Then Return If(TypeOf a Is Long AndAlso y = Math.Truncate(y), CObj(CLng(a) + CLng(y)), CObj(CDbl(a) + y))
            If IsNum(b) AndAlso TypeOf a Is String AndAlso TryNum(CStr(a), x) Then Return If(TypeOf b Is Long AndAlso x = Math.Truncate(x), CObj(CLng(b) + CLng(x)), CObj(CDbl(b) + x))
            If TypeOf a Is Byte() AndAlso TypeOf b Is Byte() Then Return CType(a, Byte()).Concat(CType(b, Byte())).ToArray()
            ' A number with non-numeric text is concatenated here. SQL Server tries to convert the
            ' text to the number's type and raises error 245.
            Return ToText(a) & ToText(b)
        End Function

        ''' <summary>T-SQL comparison: -1/0/1, NULL if either is NULL; texts ignore case and trailing blanks.</summary>
        Public Function Cmp(a As Object, b As Object) As Object
            If IsNull(a) OrElse IsNull(b) Then Return DBNull.Value
            Dim x, y As Double
            If IsNum(a) AndAlso IsNum(b) Then
                If TypeOf a Is Long AndAlso TypeOf b Is Long Then Return CLng(CLng(a).CompareTo(CLng(b)))
                Return CLng(CDbl(a).CompareTo(CDbl(b)))
            End If
            If IsNum(a) AndAlso TypeOf b Is String AndAlso TryNum(CStr(b), y) Then Return CLng(CDbl(a).CompareTo(y))
            If IsNum(b) AndAlso TypeOf a Is String AndAlso TryNum(CStr(a), x) Then Return CLng(x.CompareTo(CDbl(b)))
            ' A number with non-numeric text is compared as text here. SQL Server raises a
            ' conversion error (245) instead.
            Dim s = ToText(a), t = ToText(b)
            ' Two texts that look like dates are compared as dates here. SQL Server compares two
            ' character strings as text.
            If DateLikeRx.IsMatch(s) OrElse DateLikeRx.IsMatch(t) Then
                Dim d1, d2 As DateTime
                If TryDate(s, d1) AndAlso TryDate(t, d2) Then Return CLng(d1.CompareTo(d2))
            End If
            Return CLng(Math.Sign(Inv.CompareInfo.Compare(s.TrimEnd(" "c), t.TrimEnd(" "c), CompareOptions.IgnoreCase)))
        End Function

        ''' <summary>CAST / CONVERT(type, value, style).</summary>
        Private Function ConvFn(typeName As Object, len As Object, v As Object, style As Object) As Object
            If IsNull(v) Then Return DBNull.Value
            Dim cat = TypeCat(CStr(typeName))
            If cat = "S"c Then
                Dim n = If(IsNull(len), 30, CInt(len))
                If Not IsNull(style) AndAlso TypeOf v Is String Then
                    Dim d As DateTime
                    If DateLikeRx.IsMatch(CStr(v)) AndAlso TryDate(CStr(v), d) Then
                        Dim f As String = Nothing
                        Select Case CInt(style)
                            Case 20, 120 : f = "yyyy-MM-dd HH:mm:ss"
                            Case 21, 121 : f = "yyyy-MM-dd HH:mm:ss.fff"
                            Case 23 : f = "yyyy-MM-dd"
                            Case 103 : f = "dd/MM/yyyy"
                            Case 112 : f = "yyyyMMdd"
                            Case 108 : f = "HH:mm:ss"
                        End Select
                        If f IsNot Nothing Then v = d.ToString(f, Inv)
                    End If
                End If
                Return Conv(v, cat, n)
            End If
            If cat = "?"c Then Return v
            If cat = "T"c AndAlso CStr(typeName).ToUpperInvariant() = "DATE" Then Return Bind(CDate(ToDate(v)).Date)
            ' With a length given, the scale passed is 0, so CAST(x AS decimal(10,2)) rounds to a
            ' whole number here. SQL Server keeps two decimals.
            Return Bind(Conv(v, cat, -1, If(IsNull(len), -1, 0)))
        End Function

        Private Function CharIndex(needle As Object, hay As Object, start As Object) As Object
            If IsNull(needle) OrElse IsNull(hay) Then Return DBNull.Value
            Dim h = ToText(hay), n = ToText(needle)
            Dim s = If(IsNull(start), 0, Math.Max(0, CInt(start) - 1))
            If s > h.Length Then Return 0L
            ' An empty needle gives the start position, for example 1, because IndexOf finds an
            ' empty string at once. SQL Server returns 0 for an empty search string.
            Return CLng(Inv.CompareInfo.IndexOf(h, n, s, CompareOptions.IgnoreCase) + 1)
        End Function

        Private Function ReplaceFn(s As Object, find As Object, repl As Object) As Object
            If IsNull(s) OrElse IsNull(find) OrElse IsNull(repl) Then Return DBNull.Value
            Dim f = ToText(find)
            If f = "" Then Return ToText(s)
            Return Regex.Replace(ToText(s), Regex.Escape(f), ToText(repl).Replace("$", "$$"), RegexOptions.IgnoreCase)
        End Function

        Private Function PartName(part As Object) As String
            Select Case CStr(part).ToUpperInvariant()
                Case "YEAR", "YY", "YYYY" : Return "Y"
                Case "MONTH", "MM", "M" : Return "M"
                Case "HOUR", "HH" : Return "H"
                Case "MINUTE", "MI", "N" : Return "N"
                Case "SECOND", "SS", "S" : Return "S"
                Case "WEEKDAY", "DW" : Return "W"
                Case "DAYOFYEAR", "DY", "Y" : Return "DY"
                Case "WEEK", "WK", "WW" : Return "WK"
            End Select
            ' Every other name, including quarter, millisecond and unknown names, is handled as
            ' day here. SQL Server has its own parts for quarter and millisecond and rejects
            ' unknown names.
            Return "D"
        End Function

        Private Function DateArg(v As Object) As DateTime
            Return CDate(ToDate(If(IsNum(v), v, ToText(v))))
        End Function

        Private Function DatePart(part As Object, v As Object) As Object
            If IsNull(v) Then Return DBNull.Value
            Dim d = DateArg(v)
            Select Case PartName(part)
                Case "Y" : Return CLng(d.Year)
                Case "M" : Return CLng(d.Month)
                Case "H" : Return CLng(d.Hour)
                Case "N" : Return CLng(d.Minute)
                Case "S" : Return CLng(d.Second)
                ' Sunday is always 1 here, as under SQL Server's default DATEFIRST of 7. SQL
                ' Server's result changes with SET DATEFIRST.
                Case "W" : Return CLng(d.DayOfWeek) + 1
                Case "DY" : Return CLng(d.DayOfYear)
                Case "WK" : Return CLng(Inv.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday))
            End Select
            Return CLng(d.Day)
        End Function

        Private Function DateAddFn(part As Object, n As Object, v As Object) As Object
            If IsNull(v) OrElse IsNull(n) Then Return DBNull.Value
            Dim d = DateArg(v)
            Dim k = CInt(Math.Truncate(ToDbl(n, "int")))
            Select Case PartName(part)
                Case "Y" : d = d.AddYears(k)
                Case "M" : d = d.AddMonths(k)
                Case "H" : d = d.AddHours(k)
                Case "N" : d = d.AddMinutes(k)
                Case "S" : d = d.AddSeconds(k)
                Case "WK" : d = d.AddDays(7 * k)
                Case Else : d = d.AddDays(k)
            End Select
            Return Bind(d)
        End Function

        Private Function DateDiffFn(part As Object, a As Object, b As Object) As Object
            If IsNull(a) OrElse IsNull(b) Then Return DBNull.Value
            Dim x = DateArg(a), y = DateArg(b)
            Select Case PartName(part)
                Case "Y" : Return CLng(y.Year - x.Year)
                Case "M" : Return CLng((y.Year - x.Year) * 12 + y.Month - x.Month)
                Case "H" : Return CLng(Math.Floor((y - x.Date).TotalHours) - Math.Floor((x - x.Date).TotalHours))
                Case "N" : Return CLng(Math.Floor((y - x.Date).TotalMinutes) - Math.Floor((x - x.Date).TotalMinutes))
                Case "S" : Return CLng(Math.Floor((y - x.Date).TotalSeconds) - Math.Floor((x - x.Date).TotalSeconds))
                Case "WK" : Return CLng(Math.Floor((y.Date.AddDays(-CInt(y.DayOfWeek)) - x.Date.AddDays(-CInt(x.DayOfWeek))).TotalDays / 7))
            End Select
            Return CLng((y.Date - x.Date).TotalDays)
        End Function

        ''' <summary>Normalises what is written into datetime and bit columns (SQLite keeps what it is given).</summary>
        Private Function Norm(kind As Object, v As Object) As Object
            If IsNull(v) Then Return DBNull.Value
            Try
                If CStr(kind) = "T" AndAlso TypeOf v Is String Then Return Bind(ToDate(v))
                If CStr(kind) = "B" AndAlso Not TypeOf v Is Byte() Then Return Bind(ToBool(v))
            Catch ex As SqlError
            End Try
            Return v
        End Function

    End Module

End Namespace
