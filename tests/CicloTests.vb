Imports Xunit
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

''' <summary>Cycles and stations saved and read back through the Core's BAL classes.</summary>
<Collection("Database")>
Public Class CicloTests

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so this runs before every test here; Modulo keeps
    ''' a shared flag, so the table check repeats only until it once returns a count above zero.
    ''' </summary>
    Public Sub New()
        Modulo.AsegurarTablas()
    End Sub

    <Fact>
    Public Sub CycleAndStationAreSavedAndReadBack()
        Dim CicloBAL As New CLS_iCicloAutorizacionesBAL()
        ' Unlike CicloDemo, this cycle is saved without a BookId; the test only needs Save to hand
        ' back a positive id.
        Dim Id As Integer = CicloBAL.Save(New CLS_iCicloAutorizacionesInfo With {.Clave = "GUARDA1", .Nombre = "Ciclo guardado", .Descripcion = "Prueba",
                                                                                .DocumentoDigital = "OrdenesCompra", .Supervisor = "ADM", .ActualizarCada = 5})
        Assert.True(Id > 0)
        ' The key is saved as "GUARDA1" but read as "guarda1", so the test expects key lookup to
        ' ignore case.
        Dim Ciclo = CicloBAL.GetEntityObjectByClaveCiclo("guarda1")
        Assert.Equal("Ciclo guardado", Ciclo.Nombre)
        Assert.Equal("ADM", Ciclo.Supervisor)
        Assert.False(CicloBAL.ValidateStationKey("GUARDA1", 0))

        Dim EstacionBAL As New CLS_iCicloConfigEstacionesBAL()
        ' The station belongs to the cycle through ClaveCicloEstacion, which must equal the
        ' cycle's key for the read below to find it.
        Assert.True(EstacionBAL.Save(New CLS_iCicloConfigEstacionesInfo With {.Clave = "REVISION", .ClaveCicloEstacion = "GUARDA1", .Nombre = "Revisión",
                                                                              .OrdenEstacion = 2, .FirmasMinimas = 1}) > 0)
        Dim Estacion = EstacionBAL.GetEntityObjectByCodeCycleAndCodeStation("GUARDA1", "REVISION")
        Assert.Equal("Revisión", Estacion.Nombre)
        Assert.Equal(2, Estacion.OrdenEstacion)
    End Sub
End Class
