Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) on a free port with a fresh data folder, and points the program's
''' settings and the framework's configuration at it, as the start does.
''' </summary>
Public Class SqlServerFixture
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly DataFolder As String
    Private ReadOnly Server As Process

    Public Sub New()
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Port = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
        DataFolder = Path.Combine(Path.GetTempPath(), "autorizanet-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(DataFolder)
        Dim Dll As String = Path.Combine(RepositoryRoot(), "stubs", "SqlServer", "bin", Configuration(), "net10.0", "SqlServerStandIn.dll")
        Dim Info As New ProcessStartInfo("dotnet", String.Format("""{0}"" --port {1} --data ""{2}""", Dll, Port, DataFolder)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Server = Process.Start(Info)
        Dim Line As String = Server.StandardOutput.ReadLine()
        While Line IsNot Nothing AndAlso Not Line.Contains("listening")
            Line = Server.StandardOutput.ReadLine()
        End While
        If Line Is Nothing Then Throw New Exception("SQL Server stand-in did not start: " & Server.StandardError.ReadToEnd())
        ' Keeps reading what the stand-in prints, so that it never blocks on a full pipe.
        Threading.Tasks.Task.Run(Function() Server.StandardOutput.ReadToEnd())
        Threading.Tasks.Task.Run(Function() Server.StandardError.ReadToEnd())
        LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.MySettings.Default("ConnectionString") = ConnectionString("ERP")
        LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.MySettings.Default("ConnectionStringPass") = ConnectionString("ERP_PASS")
        LORVAVEX.MINETRA.Satelites.AutorizaNET.MOD_Main.Configure(ConnectionString("ERP"), ConnectionString("ERP_PASS"), "ADMIN")
        ' As at the start, whose menu asks MOD_General whether the service is installed before the tables are checked.
        LORVAVEX.MINETRA.Satelites.AutorizaNET.MOD_General.IsServiceInstalled(LORVAVEX.MINETRA.Satelites.AutorizaNET.MOD_General.ServiceName)
    End Sub

    Public Function ConnectionString(Database As String) As String
        Return String.Format("Data Source=127.0.0.1,{0};Initial Catalog={1};User ID=sa;Password=sa", Port, Database)
    End Function

    Public Shared Function Configuration() As String
        Return If(AppDomain.CurrentDomain.BaseDirectory.Contains(Path.DirectorySeparatorChar & "Release" & Path.DirectorySeparatorChar), "Release", "Debug")
    End Function

    Public Shared Function RepositoryRoot() As String
        Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(Folder, "AutorizaNET.slnx"))
            Folder = Path.GetDirectoryName(Folder)
        End While
        Return Folder
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not Server.HasExited Then Server.Kill()
            Server.WaitForExit(5000)
            Directory.Delete(DataFolder, True)
        Catch
        End Try
    End Sub
End Class

<CollectionDefinition("Database")>
Public Class DatabaseCollection
    Implements ICollectionFixture(Of SqlServerFixture)
End Class
