' Stand-in for SQL Server: the TDS tokens it writes (login answers, COLMETADATA/ROW, DONE, INFO/ERROR, RETURNSTATUS,
' RETURNVALUE) and the typed values it reads from RPC parameters (TYPE_INFO + value).
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Numerics
Imports System.Text

Namespace SqlServerStandIn

    ''' <summary>The TDS type of a column or of a returned parameter: its type code, its length (&amp;HFFFF = MAX) and scale.</summary>
    Friend Class TdsType
        Public Code As Byte
        Public Size As Integer
        Public Scale As Integer

        Private Shared ReadOnly Max96 As BigInteger = BigInteger.Pow(2, 96)

        ''' <summary>The TDS type for a .NET type, sized for the values it will carry.</summary>
        Public Shared Function [For](type As Type, values As IEnumerable(Of Object)) As TdsType
            Dim Present As List(Of Object) = values.Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull).ToList()
            If type Is Nothing OrElse type Is GetType(Object) Then type = If(Present.Count > 0, Present(0).GetType(), GetType(String))
            Select Case type
                ' Column types follow the .NET type of the values, not a declared SQL type: every
                ' small integer goes out as a 4-byte int, any string as nvarchar(4000) or
                ' nvarchar(max), and any DateTime as datetime, unlike SQL Server, which reports
                ' each column's declared type.
                Case GetType(Integer), GetType(Short), GetType(Byte), GetType(SByte), GetType(UShort) : Return New TdsType With {.Code = &H26, .Size = 4}
                Case GetType(Long), GetType(UInteger) : Return New TdsType With {.Code = &H26, .Size = 8}
                Case GetType(Double), GetType(Single) : Return New TdsType With {.Code = &H6D, .Size = 8}
                Case GetType(Boolean) : Return New TdsType With {.Code = &H68, .Size = 1}
                Case GetType(DateTime) : Return New TdsType With {.Code = &H6F, .Size = 8}
                Case GetType(Byte()) : Return New TdsType With {.Code = &HA5, .Size = &HFFFF}
                Case GetType(Decimal)
                    ' the largest scale of the values that still lets every value fit the 96 bits of a .NET Decimal
                    Dim Scale As Integer = Present.Select(Function(v) (Decimal.GetBits(Convert.ToDecimal(v))(3) >> 16) And &HFF).DefaultIfEmpty(0).Max()
                    While Scale > 0 AndAlso Present.Any(Function(v) BigInteger.Abs(Unscaled(Convert.ToDecimal(v), Scale)) >= Max96)
                        Scale -= 1
                    End While
                    Return New TdsType With {.Code = &H6A, .Size = 17, .Scale = Scale}
                Case Else
                    Dim Longest As Integer = Present.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture).Length).DefaultIfEmpty(0).Max()
                    Return New TdsType With {.Code = &HE7, .Size = If(Longest > 4000, &HFFFF, 8000)}
            End Select
        End Function

        ''' <summary>The value as an integer at the given scale (rounded), with its sign.</summary>
        Public Shared Function Unscaled(value As Decimal, scale As Integer) As BigInteger
            Dim Bits As Integer() = Decimal.GetBits(Math.Round(value, scale))
            Dim Mantissa As BigInteger = (New BigInteger(Bits(2) And &HFFFFFFFFL) << 64) + (New BigInteger(Bits(1) And &HFFFFFFFFL) << 32) + New BigInteger(Bits(0) And &HFFFFFFFFL)
            Mantissa *= BigInteger.Pow(10, scale - ((Bits(3) >> 16) And &HFF))
            Return If(Bits(3) < 0, -Mantissa, Mantissa)
        End Function
    End Class

    ''' <summary>Writes the tokens of one answer (little-endian, UCS-2 text).</summary>
    Friend Class TdsWriter
        Inherits BinaryWriter

        Public Const DoneToken As Byte = &HFD, DoneProcToken As Byte = &HFE, DoneInProcToken As Byte = &HFF
        ''' <summary>
        ''' Every nvarchar column and the login announce this one collation, where SQL Server
        ''' reports the collation of the database or column.
        ''' </summary>
        Private Shared ReadOnly CollationBytes As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' SQL_Latin1_General_CP1_CI_AS
        Private Shared ReadOnly BaseDate As New DateTime(1900, 1, 1)

        Public Sub New()
            MyBase.New(New MemoryStream(), Encoding.Unicode)
        End Sub

        Public Function ToArray() As Byte()
            Flush()
            Return CType(BaseStream, MemoryStream).ToArray()
        End Function

        Private Sub BText(text As String)
            If text.Length > 255 Then text = text.Substring(0, 255)
            Write(CByte(text.Length)) : Write(Encoding.Unicode.GetBytes(text))
        End Sub

        Private Sub UsText(text As String)
            Write(CUShort(text.Length)) : Write(Encoding.Unicode.GetBytes(text))
        End Sub

        ''' <summary>Writes a token with a USHORT length: the body is built by the caller.</summary>
        Private Sub Sized(token As Byte, body As Action(Of TdsWriter))
            Dim Inner As New TdsWriter
            body(Inner)
            Dim Bytes As Byte() = Inner.ToArray()
            Write(token) : Write(CUShort(Bytes.Length)) : Write(Bytes)
        End Sub

        ''' <summary>PRELOGIN answer: version 15.0, no encryption (ENCRYPT_NOT_SUP), no instance check, no MARS.</summary>
        Public Sub PreLogin()
            ' The reply ignores the client's pre-login options and always declines encryption,
            ' whereas SQL Server offers TLS and can require it.
            Dim Options As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
            Dim Offset As Integer = Options.Length * 5 + 1
            For i As Integer = 0 To Options.Length - 1
                Write(CByte(i)) : Write(CByte(Offset >> 8)) : Write(CByte(Offset And &HFF)) : Write(CByte(0)) : Write(CByte(Options(i).Length))
                Offset += Options(i).Length
            Next
            Write(CByte(&HFF))
            For Each o As Byte() In Options : Write(o) : Next
        End Sub

        Public Sub EnvChange(kind As Byte, newValue As String, oldValue As String)
            Sized(&HE3, Sub(w)
                            w.Write(kind) : w.BText(newValue) : w.BText(oldValue)
                        End Sub)
        End Sub

        Public Sub Collation()
            Sized(&HE3, Sub(w)
                            w.Write(CByte(7)) : w.Write(CByte(5)) : w.Write(CollationBytes) : w.Write(CByte(0))
                        End Sub)
        End Sub

        Public Sub LoginAck(tdsVersion As Byte())
            Sized(&HAD, Sub(w)
                            ' The client's own TDS version is echoed back as the agreed one, where
                            ' SQL Server answers with the version it supports.
                            w.Write(CByte(1)) : w.Write(tdsVersion) : w.BText("Microsoft SQL Server") : w.Write(New Byte() {15, 0, 7, &HD0})
                        End Sub)
        End Sub

        Public Sub Done(token As Byte, status As Integer, command As Integer, count As Long)
            Write(token) : Write(CUShort(status)) : Write(CUShort(command)) : Write(count)
        End Sub

        ''' <summary>ERROR (&amp;HAA, class 16) or INFO (&amp;HAB, class 0) token.</summary>
        Public Sub Message(token As Byte, number As Integer, text As String)
            text = If(text, "")
            If text.Length > 30000 Then text = text.Substring(0, 30000)
            Sized(token, Sub(w)
                             w.Write(number) : w.Write(CByte(1)) : w.Write(CByte(If(token = &HAA, 16, 0)))
                             w.UsText(text) : w.BText("AUTORIZANET") : w.BText("") : w.Write(1I)
                         End Sub)
        End Sub

        Public Sub TypeInfo(t As TdsType)
            Write(t.Code)
            Select Case t.Code
                ' Decimal precision is always given as 38 whatever the values, where SQL Server
                ' reports the column's declared precision.
                Case &H6A : Write(CByte(17)) : Write(CByte(38)) : Write(CByte(t.Scale))
                Case &HE7 : Write(CUShort(t.Size)) : Write(CollationBytes)
                Case &HA5 : Write(CUShort(t.Size))
                Case Else : Write(CByte(t.Size))
            End Select
        End Sub

        Public Sub Value(t As TdsType, v As Object)
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                If t.Size = &HFFFF Then
                    Write(ULong.MaxValue)
                ElseIf t.Code = &HE7 Then
                    Write(UShort.MaxValue)
                Else
                    Write(CByte(0))
                End If
                Return
            End If
            Select Case t.Code
                Case &H26
                    Write(CByte(t.Size))
                    If t.Size = 4 Then Write(Convert.ToInt32(v)) Else Write(Convert.ToInt64(v))
                Case &H68 : Write(CByte(1)) : Write(If(Convert.ToBoolean(v), CByte(1), CByte(0)))
                Case &H6D : Write(CByte(8)) : Write(Convert.ToDouble(v))
                Case &H6F
                    Dim d As DateTime = Convert.ToDateTime(v)
                    Dim Days As Integer = (d.Date - BaseDate).Days
                    Dim Ticks As Long = CLng(Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0)) ' 1/300 of a second
                    If Ticks >= 25920000 Then Days += 1 : Ticks = 0
                    Write(CByte(8)) : Write(Days) : Write(CUInt(Ticks))
                Case &H6A
                    Dim u As BigInteger = TdsType.Unscaled(Convert.ToDecimal(v), t.Scale)
                    Dim Magnitude(15) As Byte, Bytes As Byte() = BigInteger.Abs(u).ToByteArray()
                    Array.Copy(Bytes, Magnitude, Math.Min(16, Bytes.Length))
                    Write(CByte(17)) : Write(If(u.Sign < 0, CByte(0), CByte(1))) : Write(Magnitude)
                Case Else
                    Dim Bytes As Byte() = If(t.Code = &HA5, CType(v, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture)))
                    If t.Size = &HFFFF Then
                        Write(CULng(Bytes.Length))
                        If Bytes.Length > 0 Then Write(Bytes.Length) : Write(Bytes)
                        Write(0I)
                    Else
                        Write(CUShort(Bytes.Length)) : Write(Bytes)
                    End If
            End Select
        End Sub

        ''' <summary>Encodes the engine's results: result sets, counts, messages and errors, each closed by its DONE
        ''' (DONEINPROC inside an RPC); an RPC ends with RETURNSTATUS, RETURNVALUEs and DONEPROC.</summary>
        Public Sub Results(items As List(Of ResultItem), parameters As List(Of SqlParameterValue), types As List(Of Type), rpc As Boolean, more As Boolean)
            Dim Token As Byte = If(rpc, DoneInProcToken, DoneToken)
            Dim Status As Integer = 0
            Dim Outputs As New List(Of ResultItem)
            For Each Item As ResultItem In If(items, New List(Of ResultItem))
                Select Case Item.Kind
                    Case ResultKind.ResultSet
                        If Item.Columns Is Nothing OrElse Item.Columns.Count = 0 Then Continue For
                        Dim Rows As List(Of Object()) = If(Item.Rows, New List(Of Object()))
                        Dim ColumnTypes As New List(Of TdsType)
                        Write(CByte(&H81)) : Write(CUShort(Item.Columns.Count))
                        For c As Integer = 0 To Item.Columns.Count - 1
                            Dim Index As Integer = c
                            ColumnTypes.Add(TdsType.For(Item.Columns(c).DataType, Rows.Select(Function(r) r(Index))))
                            ' Every column is marked nullable with user type 0, unlike SQL Server,
                            ' which sets these from each column's definition.
                            Write(0UI) : Write(CUShort(1)) : TypeInfo(ColumnTypes(c)) : BText(If(Item.Columns(c).Name, ""))
                        Next
                        For Each Row As Object() In Rows
                            Write(CByte(&HD1))
                            For c As Integer = 0 To ColumnTypes.Count - 1 : Value(ColumnTypes(c), Row(c)) : Next
                        Next
                        Done(Token, &H11, &HC1, Rows.Count)
                    Case ResultKind.RowCount : Done(Token, &H11, &HC5, Item.Count)
                    Case ResultKind.Message : Message(&HAB, 0, Item.Message)
                    Case ResultKind.Error : Message(&HAA, Item.ErrorNumber, Item.Message) : Done(Token, &H3, 0, 0)
                    Case ResultKind.ReturnValue : Status = Convert.ToInt32(Item.Value)
                    Case ResultKind.OutputParameter : Outputs.Add(Item)
                End Select
            Next
            If Not rpc Then
                Done(DoneToken, 0, 0, 0)
                Return
            End If
            Write(CByte(&H79)) : Write(Status)
            For Each Output As ResultItem In Outputs
                Dim Bare As Func(Of String, String) = Function(n) If(n, "").TrimStart("@"c)
                Dim Ordinal As Integer = parameters.FindIndex(Function(p) String.Equals(Bare(p.Name), Bare(Output.Name), StringComparison.OrdinalIgnoreCase))
                Dim Name As String = If(Ordinal >= 0, parameters(Ordinal).Name, Output.Name)
                Dim t As TdsType = TdsType.For(If(Ordinal >= 0, types(Ordinal), Nothing), {Output.Value})
                Write(CByte(&HAC)) : Write(CUShort(Math.Max(Ordinal, 0))) : BText(Name) : Write(CByte(1))
                Write(0UI) : Write(CUShort(1)) : TypeInfo(t) : Value(t, Output.Value)
            Next
            Done(DoneProcToken, If(more, 1, 0), 0, 0)
        End Sub
    End Class

    ''' <summary>Reads an RPC request: text, and parameter values with their TYPE_INFO.</summary>
    Friend Class TdsReader
        Private ReadOnly Data As Byte()
        Public Pos As Integer

        Public Sub New(data As Byte(), start As Integer)
            Me.Data = data : Pos = start
        End Sub

        Public Function U8() As Byte
            Pos += 1
            Return Data(Pos - 1)
        End Function

        Public Function U16() As Integer
            Pos += 2
            Return BitConverter.ToUInt16(Data, Pos - 2)
        End Function

        Private Function I32() As Integer
            Pos += 4
            Return BitConverter.ToInt32(Data, Pos - 4)
        End Function

        Private Function Bytes(count As Integer) As Byte()
            Dim Result(count - 1) As Byte
            Buffer.BlockCopy(Data, Pos, Result, 0, count)
            Pos += count
            Return Result
        End Function

        Public Function Text(chars As Integer) As String
            Return Encoding.Unicode.GetString(Bytes(2 * chars))
        End Function

        ''' <summary>Reads a TYPE_INFO and its value; gives the .NET type the parameter was declared with.</summary>
        Public Function Value(ByRef clrType As Type) As Object
            Dim Code As Byte = U8()
            Dim Scale As Integer = 0, Size As Integer = 0
            Select Case Code
                Case &H1F : Return DBNull.Value
                Case &H30, &H32 : Size = 1
                Case &H34 : Size = 2
                Case &H38, &H3B, &H3A : Size = 4
                Case &H7F, &H3E, &H3D : Size = 8
                Case &H26, &H68, &H6D, &H6F : Size = U8()
                Case &H6A, &H6C : Size = U8() : U8() : Scale = U8()
                Case &H28 : Size = 3
                Case &H2A : Scale = U8()
                Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                    Size = U16()
                    ' The collation is skipped, and Decode reads every non-Unicode string as
                    ' Latin-1, where SQL Server converts with the code page of the collation sent.
                    If Code <> &HA5 AndAlso Code <> &HAD Then Pos += 5 ' collation
                    clrType = ClrTypeOf(Code, Size)
                    Dim Raw As Byte()
                    If Size = &HFFFF Then
                        Raw = Plp()
                    Else
                        Dim Length As Integer = U16()
                        Raw = If(Length = &HFFFF, Nothing, Bytes(Length))
                    End If
                    Return Decode(Code, Raw)
                Case &H23, &H63, &H22
                    I32()
                    If Code <> &H22 Then Pos += 5
                    clrType = ClrTypeOf(Code, 0)
                    Dim Length As Integer = I32()
                    Return Decode(Code, If(Length = -1, Nothing, Bytes(Length)))
                Case Else
                    ' Other types, such as uniqueidentifier (0x24), time (0x29), datetimeoffset
                    ' (0x2B) and xml (0xF1), are refused here, though SQL Server accepts them as
                    ' parameters.
                    Throw New NotSupportedException("Tipo de parámetro TDS no soportado: 0x" & Code.ToString("X2"))
            End Select
            clrType = ClrTypeOf(Code, Size)
            If Code = &H30 OrElse Code = &H32 OrElse Code = &H34 OrElse Code = &H38 OrElse Code = &H3B OrElse Code = &H3A OrElse Code = &H7F OrElse Code = &H3E OrElse Code = &H3D Then
                Return Scalar(Code, Bytes(Size), 0)
            End If
            Dim Len As Integer = U8()
            Return If(Len = 0, DBNull.Value, Scalar(Code, Bytes(Len), Scale))
        End Function

        Private Function Plp() As Byte()
            Dim Total As Long = BitConverter.ToInt64(Bytes(8), 0)
            If Total = -1 Then Return Nothing
            Dim Result As New MemoryStream
            Do
                Dim Chunk As Integer = I32()
                If Chunk = 0 Then Exit Do
                Result.Write(Data, Pos, Chunk) : Pos += Chunk
            Loop
            Return Result.ToArray()
        End Function

        Private Shared Function ClrTypeOf(code As Byte, size As Integer) As Type
            Select Case code
                Case &H30, &H34, &H38 : Return GetType(Integer)
                Case &H7F : Return GetType(Long)
                Case &H26 : Return If(size = 8, GetType(Long), GetType(Integer))
                Case &H32, &H68 : Return GetType(Boolean)
                Case &H3B, &H3E, &H6D : Return GetType(Double)
                Case &H3A, &H3D, &H6F, &H28, &H2A : Return GetType(DateTime)
                Case &H6A, &H6C : Return GetType(Decimal)
                Case &HA5, &HAD, &H22 : Return GetType(Byte())
                Case Else : Return GetType(String)
            End Select
        End Function

        Private Shared Function Decode(code As Byte, raw As Byte()) As Object
            If raw Is Nothing Then Return DBNull.Value
            Select Case code
                Case &HA5, &HAD, &H22 : Return raw
                Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(raw)
                Case Else : Return Encoding.Latin1.GetString(raw)
            End Select
        End Function

        Private Shared Function Scalar(code As Byte, b As Byte(), scale As Integer) As Object
            Select Case code
                Case &H30, &H34, &H38, &H7F, &H26
                    Select Case b.Length
                        Case 1 : Return CInt(b(0))
                        Case 2 : Return CInt(BitConverter.ToInt16(b, 0))
                        Case 4 : Return BitConverter.ToInt32(b, 0)
                        Case Else : Return BitConverter.ToInt64(b, 0)
                    End Select
                Case &H32, &H68 : Return b(0) <> 0
                Case &H3B, &H3E, &H6D : Return If(b.Length = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                Case &H3A, &H3D, &H6F
                    If b.Length = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                    Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddTicks(CLng(Math.Floor(BitConverter.ToUInt32(b, 4) * 10000000.0 / 300 + 0.5)))
                Case &H6A, &H6C
                    Dim Magnitude(15) As Byte
                    Array.Copy(b, 1, Magnitude, 0, b.Length - 1)
                    Return New Decimal(BitConverter.ToInt32(Magnitude, 0), BitConverter.ToInt32(Magnitude, 4), BitConverter.ToInt32(Magnitude, 8), b(0) = 0, CByte(scale))
                Case &H28 : Return DateTime.MinValue.AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
                Case Else ' &H2A datetime2: time in units of 10^-scale seconds, then the date
                    Dim Time As Long = 0
                    For i As Integer = b.Length - 4 To 0 Step -1 : Time = (Time << 8) Or b(i) : Next
                    Dim Days As Integer = b(b.Length - 3) Or (CInt(b(b.Length - 2)) << 8) Or (CInt(b(b.Length - 1)) << 16)
                    Return DateTime.MinValue.AddDays(Days).AddTicks(Time * CLng(Math.Pow(10, 7 - scale)))
            End Select
        End Function
    End Class

End Namespace
