' Stand-in for SQL Server: the server process. Listens on 127.0.0.1 at the port of settings.json (or --port N) and
' keeps its databases in the data folder of settings.json (or --data DIR); one thread per client connection.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.Json
Imports System.Threading

Namespace SqlServerStandIn

    Public Module Program

        Public Sub Main(args As String())
            Dim Port As Integer = 14330
            Dim DataFolder As String = "data"
            Dim SettingsFile As String = Path.Combine(AppContext.BaseDirectory, "settings.json")
            If File.Exists(SettingsFile) Then
                Using Settings As JsonDocument = JsonDocument.Parse(File.ReadAllText(SettingsFile), New JsonDocumentOptions With {.CommentHandling = JsonCommentHandling.Skip})
                    Dim Value As JsonElement
                    If Settings.RootElement.TryGetProperty("Port", Value) Then Port = Value.GetInt32()
                    If Settings.RootElement.TryGetProperty("DataFolder", Value) Then DataFolder = Path.Combine(AppContext.BaseDirectory, Value.GetString())
                End Using
            End If
            For i As Integer = 0 To args.Length - 2
                If args(i) = "--port" Then Port = CInt(args(i + 1))
                If args(i) = "--data" Then DataFolder = args(i + 1)
            Next
            DataFolder = Path.GetFullPath(DataFolder)
            Directory.CreateDirectory(DataFolder)

            Dim Engine As ISqlEngine = New SqlEngine()
            ' Binds only to the loopback address, with a default port of 14330, whereas a SQL
            ' Server default instance listens on TCP 1433 and accepts remote clients.
            Dim Listener As New TcpListener(IPAddress.Loopback, Port)
            Listener.Start()
            Console.WriteLine("listening on 127.0.0.1:" & Port)
            Console.Out.Flush()
            Do
                Dim Connection As New TdsConnection(Listener.AcceptTcpClient(), Engine, DataFolder)
                Dim Worker As New Thread(AddressOf Connection.Run) With {.IsBackground = True}
                Worker.Start()
            Loop
        End Sub

    End Module

End Namespace
