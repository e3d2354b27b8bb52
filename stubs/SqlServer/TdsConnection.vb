' Stand-in for SQL Server: one client connection speaking TDS 7.x (pre-login without encryption, LOGIN7, SQL batches,
' RPC calls, attention, the pool's reset flag). Requests go to the engine (Contracts.vb) and its results come back
' as TDS tokens (TdsTokens.vb).
Imports System.Collections.Generic
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Namespace SqlServerStandIn

    Public Class TdsConnection
        Private ReadOnly Client As TcpClient
        Private ReadOnly Net As NetworkStream
        Private ReadOnly Engine As ISqlEngine
        Private ReadOnly DataFolder As String
        Private Session As SqlSession
        Private Database As String = "master"
        Private PacketSize As Integer = 4096
        Private NewPacketSize As Integer = 4096

        Public Sub New(client As TcpClient, engine As ISqlEngine, dataFolder As String)
            Me.Client = client
            Net = client.GetStream()
            Me.Engine = engine
            Me.DataFolder = dataFolder
        End Sub

        ''' <summary>Serves requests until the client closes the connection.</summary>
        Public Sub Run()
            Try
                Do
                    Dim Type As Byte, Status As Byte
                    Dim Message As Byte() = ReadMessage(Type, Status)
                    Dim Answer As New TdsWriter
                    Try
                        If Session IsNot Nothing AndAlso (Status And &H18) <> 0 Then
                            ' RESETCONNECTION / RESETCONNECTIONSKIPTRAN: the pool's sp_reset_connection, a fresh session
                            Engine.CloseSession(Session)
                            Session = New SqlSession With {.Database = Database, .DataFolder = DataFolder}
                        End If
                        Select Case Type
                            Case &H12 : Answer.PreLogin()
                            Case &H10 : Login(Message, Answer)
                            Case &H1
                                Dim Start As Integer = BitConverter.ToInt32(Message, 0) ' ALL_HEADERS
                                Dim Sql As String = Encoding.Unicode.GetString(Message, Start, Message.Length - Start)
                                Answer.Results(Execute(Function() Engine.ExecuteBatch(Session, Sql)), Nothing, Nothing, False, False)
                            Case &H3 : Rpc(Message, Answer)
                            ' Only answers the attention with a DONE carrying the attention flag.
                            ' Each batch runs to completion before the next message is read, so
                            ' nothing is left to cancel, whereas SQL Server interrupts the running
                            ' request.
                            Case &H6 : Answer.Done(TdsWriter.DoneToken, &H20, 0, 0) ' attention: acknowledge
                            Case Else : Answer.Done(TdsWriter.DoneToken, 0, 0, 0)
                        End Select
                    Catch ex As Exception When Type <> &H12 AndAlso Type <> &H10
                        ' a request that can't be decoded or a result that can't be encoded: an error for the caller
                        Console.Error.WriteLine("TDS: " & ex.ToString())
                        Answer = New TdsWriter
                        Answer.Results(Failure(ex.Message), Nothing, Nothing, False, False)
                    End Try
                    Send(Answer.ToArray())
                    If Type = &H10 Then PacketSize = NewPacketSize
                Loop
            Catch ex As Exception
                If Not TypeOf ex Is IOException AndAlso Not TypeOf ex Is SocketException AndAlso Not TypeOf ex Is ObjectDisposedException Then
                    Console.Error.WriteLine("TDS: " & ex.ToString())
                End If
            Finally
                Try
                    If Session IsNot Nothing Then Engine.CloseSession(Session)
                Catch ex As Exception
                    Console.Error.WriteLine("TDS: " & ex.Message)
                End Try
                Client.Close()
            End Try
        End Sub

        ''' <summary>Reads the packets of one message (up to the one marked end of message); type and status of the first.</summary>
        Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
            Dim Body As New MemoryStream
            Dim Header(7) As Byte
            Dim First As Boolean = True
            Do
                Net.ReadExactly(Header, 0, 8)
                If First Then type = Header(0) : status = Header(1) : First = False
                Dim Length As Integer = ((CInt(Header(2)) << 8) Or Header(3)) - 8
                Dim Data(Length - 1) As Byte
                Net.ReadExactly(Data, 0, Length)
                Body.Write(Data, 0, Length)
                If (Header(1) And 1) = 1 Then Return Body.ToArray()
            Loop
        End Function

        ''' <summary>Sends a tabular result, split into packets of the negotiated size.</summary>
        Private Sub Send(data As Byte())
            Dim Offset As Integer = 0, PacketId As Integer = 1
            Do
                Dim Length As Integer = Math.Min(PacketSize - 8, data.Length - Offset)
                Dim Last As Boolean = Offset + Length >= data.Length
                Dim Packet(Length + 7) As Byte
                Packet(0) = 4
                Packet(1) = If(Last, CByte(1), CByte(0))
                Packet(2) = CByte((Length + 8) >> 8) : Packet(3) = CByte((Length + 8) And &HFF)
                ' Every connection reports SPID 51, where SQL Server gives each session its own.
                Packet(5) = 51 ' SPID
                Packet(6) = CByte(PacketId And &HFF)
                Buffer.BlockCopy(data, Offset, Packet, 8, Length)
                Net.Write(Packet, 0, Packet.Length)
                Offset += Length : PacketId += 1
                If Last Then Exit Do
            Loop
        End Sub

        ''' <summary>
        ''' The user name and password are never read, so every login succeeds, unlike SQL Server,
        ''' which checks credentials and refuses a bad login with error 18456.
        ''' </summary>
        Private Sub Login(message As Byte(), answer As TdsWriter)
            Dim Version As Byte() = {message(7), message(6), message(5), message(4)}
            Dim Requested As Integer = BitConverter.ToInt32(message, 8)
            Dim Text As Func(Of Integer, String) = Function(at) Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, at), 2 * BitConverter.ToUInt16(message, at + 2))
            If Text(68) <> "" Then Database = Text(68)
            Session = New SqlSession With {.Database = Database, .DataFolder = DataFolder}
            NewPacketSize = If(Requested = 0, 4096, Math.Max(512, Math.Min(32767, Requested)))
            answer.EnvChange(1, Database, "master")
            answer.Collation()
            answer.EnvChange(4, NewPacketSize.ToString(), PacketSize.ToString())
            answer.LoginAck(Version)
            answer.Done(TdsWriter.DoneToken, 0, 0, 0)
        End Sub

        ''' <summary>One or more RPC calls: a procedure by name or by ProcID (10 = sp_executesql), with their parameters.</summary>
        Private Sub Rpc(message As Byte(), answer As TdsWriter)
            Dim Reader As New TdsReader(message, BitConverter.ToInt32(message, 0))
            Do
                Dim NameLength As Integer = Reader.U16()
                Dim Name As String
                If NameLength = &HFFFF Then
                    Dim Id As Integer = Reader.U16()
                    ' Only ProcID 10 gets its name here; SQL Server also runs others, such as
                    ' sp_prepare (11) and sp_execute (12), which here reach the engine under a
                    ' name made from the number.
                    Name = If(Id = 10, "sp_executesql", "sp_procid" & Id)
                Else
                    Name = Reader.Text(NameLength)
                End If
                Reader.U16() ' option flags
                Dim Parameters As New List(Of SqlParameterValue), Types As New List(Of Type)
                While Reader.Pos < message.Length AndAlso message(Reader.Pos) <> &H80 AndAlso message(Reader.Pos) <> &HFF
                    Dim Parameter As New SqlParameterValue With {.Name = Reader.Text(Reader.U8())}
                    Parameter.IsOutput = (Reader.U8() And 1) = 1
                    Dim ClrType As Type = Nothing
                    Parameter.Value = Reader.Value(ClrType)
                    Parameters.Add(Parameter) : Types.Add(ClrType)
                End While
                Dim More As Boolean = Reader.Pos < message.Length
                If More Then Reader.U8() ' batch separator
                answer.Results(Execute(Function() Engine.ExecuteRpc(Session, Name, Parameters)), Parameters, Types, True, More)
            Loop While Reader.Pos < message.Length
        End Sub

        ''' <summary>Runs the engine; an exception it throws reaches the client as an error.</summary>
        Private Function Execute(run As Func(Of List(Of ResultItem))) As List(Of ResultItem)
            Try
                Return run()
            Catch ex As Exception
                Return Failure(ex.Message)
            End Try
        End Function

        Private Shared Function Failure(text As String) As List(Of ResultItem)
            Return New List(Of ResultItem) From {New ResultItem With {.Kind = ResultKind.Error, .Message = text}}
        End Function

    End Class

End Namespace
