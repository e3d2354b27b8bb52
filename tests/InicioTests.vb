Imports Xunit
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET

''' <summary>The start (MOD_Main.Main) and the dispatch of the option keys (CLS_MenuOption.PerformOption).</summary>
<Collection("Database")>
Public Class InicioTests

    ''' <summary>
    ''' Runs the program's entry point with the given arguments while a DialogWatcher with no answer
    ''' closes every modal dialog. It returns the watcher's entries, each formatted "title: text",
    ''' so "XML: hola" means a dialog titled XML whose text begins with hola.
    ''' </summary>
    Private Shared Function Run(ParamArray Args As String()) As List(Of String)
        Using Watcher As New DialogWatcher()
            MOD_Main.Main(Args)
            Return Watcher.Seen
        End Using
    End Function

    <Fact>
    Public Sub XmlShowsItsFirstParameter()
        Dim Seen = Run("XML", "hola")
        Assert.Contains(Seen, Function(s) s.StartsWith("XML: hola"))
    End Sub

    <Fact>
    Public Sub PdfWithoutParameterShowsItsDefaultText()
        ' The key " pdf " has spaces and lower case, so the test expects keys to be trimmed and
        ' matched without regard to case before dispatch.
        Assert.Contains(Run(" pdf "), Function(s) s.StartsWith("PDF: PRUEBA PDF"))
    End Sub

    <Fact>
    Public Sub UnknownKeySaysItDoesNotExist()
        Assert.Contains(Run("ZZZ"), Function(s) s.Contains("AutorizaNET.EXE Opción seleccionada no existe."))
    End Sub

    <Fact>
    Public Sub CaadDoesNothing()
        ' The test passes only when no dialog names CheckAndPerformAppParams or reports a missing
        ' option.
        Dim Seen = Run("CAAD")
        Assert.DoesNotContain(Seen, Function(s) s.Contains("CheckAndPerformAppParams") OrElse s.Contains("no existe"))
    End Sub
End Class
