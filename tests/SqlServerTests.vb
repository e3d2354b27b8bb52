Imports Xunit
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones

''' <summary>The program's own data access reaching SQL Server (here its stand-in).</summary>
<Collection("Database")>
Public Class SqlServerTests

    <Fact>
    Public Sub FuncionesDalReadsAndChangesRowsWithParameters()
        Dim Dal As New CLS_FuncionesDAL()
        Dal.ExecuteNonQuery("IF OBJECT_ID('PruebaArchivos') IS NULL CREATE TABLE PruebaArchivos (Id INT, Nombre NVARCHAR(50), Datos IMAGE)", Nothing, Nothing)
        Dal.ExecuteNonQuery("INSERT INTO PruebaArchivos (Id, Nombre, Datos) VALUES (@Id, @Nombre, @Datos)", {"@Id", "@Nombre", "@Datos"}, {7, "uno.txt", New Byte() {1, 2, 3}})
        Assert.Equal(1, Dal.ExecuteNonQuery("UPDATE PruebaArchivos SET Nombre = @Nombre WHERE Id = @Id", {"@Nombre", "@Id"}, {"dos.txt", 7}))
        Dim Tabla As DataTable = Dal.ExecuteDatatable("SELECT Id, Nombre, Datos FROM PruebaArchivos WHERE NOMBRE = @Nombre", {"@Nombre"}, {"DOS.TXT"})
        Assert.Equal(1, Tabla.Rows.Count)
        Assert.Equal(7, Tabla.Rows(0)("Id"))
        Assert.Equal(New Byte() {1, 2, 3}, CType(Tabla.Rows(0)("Datos"), Byte()))
    End Sub

    <Fact>
    Public Sub FailingStatementSurfacesInTheDalMessage()
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() New CLS_iCicloDocumentosAdjuntosDAL().LoadDocuments(1, "usp_NoExiste"))
        Assert.StartsWith("CLS_iCicloDocumentosAdjuntosDAL.LoadDocuments:", ex.Message)
        Assert.Contains("usp_NoExiste", ex.Message)
    End Sub
End Class

<Collection("Database")>
Public Class ScriptTests

    <Fact>
    Public Sub GeneratedReportProcedureRunsWithItsCursorsAndReturnsRows()
        Dim Demo As New CicloDemo("SCRIPT1")
        Assert.Equal("0|true|OK|||||||", Demo.Guardar(Importar:=True))
        Call New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.CLS_iCicloIntemedioBAL().ValidateCycleDocument()
        Dim Resultado As Boolean
        Dim Buzon As New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos.CLS_Buzon()
        Dim Documentos As DataSet = Buzon.LoadDigitalDocuments(Resultado, "SCRIPT1", Demo.BookId, True)
        Assert.True(Resultado)
        Assert.Equal(5, Documentos.Tables("DP").Rows.Count)
    End Sub
End Class
