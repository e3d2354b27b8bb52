' Stand-in for the module's Windows service (not part of this project): reads the program's settings
' (AutorizaNET.exe.config), fills the framework's configuration as the program's start does, starts the
' engine CLS_MonitorBAL and runs until it is stopped: Ctrl+C, a line or the end of its standard input.
' The service is installed once the module's tables exist (CAAF after CAAA): until the check of the tables has
' registered them, the host waits and leaves the database, and its first-use preparation, to the program.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading
Imports System.Xml.Linq
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Monitor

Module ServiceHost
    ''' <summary>ServiceHost.exe [AutorizaNET.exe.config]</summary>
    Function Main(Args As String()) As Integer
        Dim Archivo As String = If(Args.Length > 0, Args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AutorizaNET.exe.config"))
        Dim Valores = XDocument.Load(Archivo).Descendants("setting").ToDictionary(Function(s) s.Attribute("name").Value, Function(s) s.Element("value").Value)
        Dim Detener As New ManualResetEvent(False)
        AddHandler Console.CancelKeyPress, Sub(s, e)
                                               e.Cancel = True
                                               Detener.Set()
                                           End Sub
        Dim Entrada As New Thread(Sub()
                                      Console.In.ReadLine()
                                      Detener.Set()
                                  End Sub) With {.IsBackground = True}
        Entrada.Start()
        If Not TablasDelModulo(Valores("ConnectionString")) Then
            Console.WriteLine("Esperando las tablas del módulo (opción CAAA, Verificacion de Tablas)...")
            Do
                If Detener.WaitOne(2000) Then Return 0
            Loop Until TablasDelModulo(Valores("ConnectionString"))
        End If
        [GLOBAL].CONFIG = New CLS_CONFIG With {.SystemConnectionString = Valores("ConnectionString"), .CONN_STRING_PASS = Valores("ConnectionStringPass")}
        [GLOBAL].gUsuario = CLS_USUARIO.GetUsuarioByLogin_(Valores("Login"))
        If [GLOBAL].gUsuario Is Nothing Then
            Console.Error.WriteLine("El usuario [{0}] no existe.", Valores("Login"))
            Return 1
        End If
        Dim Monitor As New CLS_MonitorBAL()
        Monitor.StartMonitor()
        Console.WriteLine("Monitor iniciado ({0}); Ctrl+C o Enter lo detiene.", Valores("Login"))
        Detener.WaitOne()
        Monitor.StopMonitor()
        ' StopMonitor starts no new pass; the passes already running (on the thread pool) end before the process does.
        Dim Libres, Maximo, Puertos As Integer
        For i As Integer = 1 To 300
            ThreadPool.GetAvailableThreads(Libres, Puertos)
            ThreadPool.GetMaxThreads(Maximo, Puertos)
            If Libres = Maximo Then Exit For
            Thread.Sleep(100)
        Next
        Console.WriteLine("Monitor detenido.")
        Return 0
    End Function

    ''' <summary>Whether the check of the module's tables has registered the last of its books (a new database has no registry yet).</summary>
    Private Function TablasDelModulo(Cs As String) As Boolean
        Try
            Using Conexion As New SqlConnection(Cs), Comando As New SqlCommand("SELECT COUNT(*) FROM DBCONF_BLOQ WHERE DES_BLOQ = @Book AND ESTATUS = 'A'", Conexion)
                Comando.Parameters.AddWithValue("@Book", LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.CLS_CalendarioLaboralDAL.BookName)
                Conexion.Open()
                Return CInt(Comando.ExecuteScalar()) > 0
            End Using
        Catch ex As SqlException
            Return False
        End Try
    End Function
End Module
