' Stand-in for the module's Windows service (not part of this project): reads the program's settings
' (AutorizaNET.exe.config), fills the framework's configuration as the program's start does, starts the
' engine CLS_MonitorBAL and runs until it is stopped: Ctrl+C, a line or the end of its standard input.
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
        [GLOBAL].CONFIG = New CLS_CONFIG With {.SystemConnectionString = Valores("ConnectionString"), .CONN_STRING_PASS = Valores("ConnectionStringPass")}
        [GLOBAL].gUsuario = CLS_USUARIO.GetUsuarioByLogin_(Valores("Login"))
        If [GLOBAL].gUsuario Is Nothing Then
            Console.Error.WriteLine("El usuario [{0}] no existe.", Valores("Login"))
            Return 1
        End If
        Dim Monitor As New CLS_MonitorBAL()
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
        Monitor.StartMonitor()
        Console.WriteLine("Monitor iniciado ({0}); Ctrl+C o Enter lo detiene.", Valores("Login"))
        Detener.WaitOne()
        Monitor.StopMonitor()
        Console.WriteLine("Monitor detenido.")
        Return 0
    End Function
End Module
