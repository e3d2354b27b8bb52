Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer

''' <summary>What several tests need from the program before they start.</summary>
Public Module Modulo
    Private TablasListas As Boolean

    ''' <summary>Runs the check of the module's tables (option CAAA) once per test run.</summary>
    Public Sub AsegurarTablas()
        If TablasListas Then Return
        If New CHK_CicloFirmas().ExecuteAssemblyBookStructure() > 0 Then TablasListas = True
    End Sub
End Module
