Imports System.IO
Imports System.IO.Pipes
Imports System.Text.RegularExpressions
Imports Xunit
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Clases
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

''' <summary>The options CAAA, CHKAUTO and X as the program runs them.</summary>
<Collection("Database")>
Public Class OpcionesTests
    Private ReadOnly Fixture As SqlServerFixture

    Public Sub New(Fixture As SqlServerFixture)
        Me.Fixture = Fixture
    End Sub

    Private Shared Function Run(Key As String, Optional Answer As Func(Of Form, String) = Nothing) As List(Of String)
        Using Watcher As New DialogWatcher(Answer)
            Call New CLS_MenuOption(Key).PerformOption()
            Return Watcher.Seen
        End Using
    End Function

    <Fact>
    Public Sub CaaaAsksForConfirmationAndSaysWhenTheCheckIsDone()
        Dim Seen = Run("CAAA", Function(f) If(f.Text = "Pregunta", "Yes", Nothing))
        Assert.Contains(Seen, Function(s) s.StartsWith("Pregunta: Con este proceso verificará la estructura de las tablas"))
        Assert.Contains(Seen, Function(s) s.StartsWith("Informacion: Proceso terminado."))
    End Sub

    <Fact>
    Public Sub ChkautoWritesItsProgressToThePipeConnectionServerAndEndsWithZero()
        ' A scratch copy of the built program whose settings point at the fixture's database.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "autorizanet-chkauto-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        For Each Archivo In Directory.GetFiles(Path.Combine(SqlServerFixture.RepositoryRoot(), "LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms", "bin", SqlServerFixture.Configuration(), "net48"))
            File.Copy(Archivo, Path.Combine(Folder, Path.GetFileName(Archivo)))
        Next
        Dim Config As String = Path.Combine(Folder, "AutorizaNET.exe.config")
        File.WriteAllText(Config, Regex.Replace(File.ReadAllText(Config), "127\.0\.0\.1,\d+", "127.0.0.1," & Fixture.Port))
        ' Mono keeps the pipe "ConnectionServer" as the socket <temp folder>/CoreFxPipe_ConnectionServer: the child's
        ' temp folder is this test's own, so that no other run meets it.
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Folder, "AutorizaNET.exe") & """ CHKAUTO") With {.UseShellExecute = False}
        Info.EnvironmentVariables("TMPDIR") = Folder
        Using Pipe As New NamedPipeServerStream(Path.Combine(Folder, "CoreFxPipe_ConnectionServer"), PipeDirection.In)
            Using Child As Process = Process.Start(Info)
                Try
                    Assert.True(Pipe.WaitForConnectionAsync().Wait(120000), "CHKAUTO did not connect to the pipe")
                    Dim Mensajes As String = New StreamReader(Pipe, Text.Encoding.ASCII).ReadToEnd()
                    Assert.True(Child.WaitForExit(60000))
                    Assert.Equal(0, Child.ExitCode)
                    Assert.StartsWith("[PROGRESS]", Mensajes)
                    Assert.EndsWith("[PROGRESS]100", Mensajes)
                    Assert.DoesNotContain("[ERROR]", Mensajes)
                Finally
                    If Not Child.HasExited Then Child.Kill()
                End Try
            End Using
        End Using
        Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub XConfirmsTheReviewedSignaturesOfEveryFinishedCycle()
        ' Whatever cycles the database holds before, X runs without an error.
        Modulo.AsegurarTablas()
        Assert.Empty(Run("X").Where(Function(s) s.Contains("CheckAndPerformAppParams")))

        Dim Demo As New CicloDemo("CONFIRMA1")
        Demo.Ciclo.Finalizado = True
        Demo.Guardar()
        Dim TablaPendientes As String = "iCicloDocumentosPendientes_CONFIRMA1", TablaFirmados As String = "iCicloDocumentosFirmados_CONFIRMA1"
        ' JP acknowledged (EnteradoFirma) a document he signed; the signature waits for review (RevisarFirma).
        Dim Folio As Integer = New CLS_iCicloDocumentosPendientesBAL().Save(New CLS_iCicloDocumentosPendientesInfo With {
            .ClaveCicloEstacion = "CONFIRMA1", .ClaveEstacion = "E1", .ClaveGrupo = "GE1", .BookId = Demo.BookId, .DocumentoId = 1, .Iniciales = "JP",
            .UsuarioFirmante = "JP", .FechaEntrega = Now, .Estatus = CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma}, TablaPendientes)
        Call New CLS_iCicloDocumentosFirmadosBAL().Save(New CLS_iCicloDocumentosFirmadosInfo With {
            .ClaveCicloEstacion = "CONFIRMA1", .ClaveEstacion = "E1", .ClaveGrupo = "GE1", .BookId = Demo.BookId, .DocumentoId = 1, .Iniciales = "JP",
            .Estatus = CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma}, TablaFirmados)

        Assert.Equal(Folio, New CLS_iCicloDocumentosPendientesBAL().GetEntityObject(Folio, TablaPendientes).Id)
        Assert.Empty(Run("X").Where(Function(s) s.Contains("CheckAndPerformAppParams")))
        Assert.Equal(0, New CLS_iCicloDocumentosPendientesBAL().GetEntityObject(Folio, TablaPendientes).Id)
        Assert.NotNull(New CLS_iCicloDocumentosFirmadosBAL().GetEntityObject("CONFIRMA1", "E1", "GE1", Demo.BookId, 1, "JP", CLS_EnumInfo.EstatusDocumentoDigital.Firmado, TablaFirmados))
    End Sub
End Class
