Imports Xunit
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

''' <summary>
''' The background engine (CLS_MonitorBAL): documents enter a cycle and move through its stations. Each test runs the
''' passes the monitor runs (the BAL methods its jobs call) and records users' decisions through the procedures the inbox
''' calls (usp_AUTORIZACION/RECHAZO/TRANSFERENCIA_TELLME_KEY).
''' </summary>
<Collection("Database")>
Public Class MotorTests
    ''' <summary>
    ''' Each fact gets its own instance, and the helpers and the facts share this object for the
    ''' engine's passes.
    ''' </summary>
    Private ReadOnly Pendientes As New CLS_iCicloDocumentosPendientesBAL()

    ''' <summary>
    ''' Reads every row of a book's header table, ordered by NUM_DOC so row order is stable. Donde
    ''' goes into the WHERE clause as written, so callers quote text values themselves, as in
    ''' "Iniciales='JP'".
    ''' </summary>
    Private Shared Function Filas(Book As String, Optional Donde As String = "1=1") As DataTable
        Return New CLS_FuncionesDAL().ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE {1} ORDER BY NUM_DOC", New CLS_MAESTRA().GetHeaderTableName(Book), Donde), {}, {})
    End Function

    ''' <summary>The pending row of a document in the cycle (the only one it has).</summary>
    Private Shared Function Pendiente(Clave As String, DocumentoId As Integer) As DataRow
        ' Each cycle keeps its pending documents in a book named after its key, e.g.
        ' "iCicloDocumentosPendientes_MOTOR2". Requiring exactly one row makes a missing or
        ' duplicated pending row fail here, before the caller reads it.
        Dim Tabla As DataTable = Filas("iCicloDocumentosPendientes_" & Clave, "DocumentoId=" & DocumentoId)
        Assert.Equal(1, Tabla.Rows.Count)
        Return Tabla.Rows(0)
    End Function

    ''' <summary>
    ''' The log is filtered by the enum's integer value, because the Estatus column holds numbers.
    ''' </summary>
    Private Shared Function Bitacora(Clave As String, DocumentoId As Integer, Estatus As CLS_EnumInfo.EstatusDocumentoDigital) As DataTable
        Return Filas("iCicloBitacora_" & Clave, String.Format("DocumentoId={0} AND Estatus={1}", DocumentoId, CInt(Estatus)))
    End Function

    Private Sub Firmar(Clave As String, DocumentoId As Integer, Iniciales As String)
        ' The signature is addressed by the pending row's NUM_DOC, not by DocumentoId. The reply
        ' must carry a column named OK.
        Dim Respuesta As DataTable = Pendientes.ExecuteSignDocument(CStr(Pendiente(Clave, DocumentoId)("NUM_DOC")), Iniciales, "Visto bueno", Clave)
        Assert.True(Respuesta.Columns.Contains("OK"))
        ' Signing only records the decision; this pass is what moves the document, and the checks
        ' that follow each Firmar call expect it to have moved already.
        Pendientes.SignDocument()
    End Sub

    <Fact>
    Public Sub DocumentsOfTheBookAndNewOnesReachTheFirstStationSigners()
        ' The cycle is saved with the book's documents and taken to E1. A new document is then
        ' added to the book, after the cycle already exists.
        CicloDemo.EnPrimeraEstacion("MOTOR1")
        Dim Nuevo As Integer = Functions.InsertinBook("OrdenesCompra", New List(Of CLS_FieldValues) From {New CLS_FieldValues("Proveedor", "Aceros del Norte")})
        ' The new document is deleted in Finally, so it is removed even when an assertion fails.
        Try
            ' These are the same two passes that EnPrimeraEstacion runs, run again so that the
            ' newly added document enters the cycle.
            Call New CLS_iCicloIntemedioBAL().ValidateCycleDocument()
            Pendientes.SignDocument()
            Dim Tabla As DataTable = Filas("iCicloDocumentosPendientes_MOTOR1")
            ' Every document in the book, the imported ones and the new one, has exactly one
            ' pending row, so the two counts match.
            Assert.Equal(Filas("OrdenesCompra").Rows.Count, Tabla.Rows.Count)
            For Each Fila As DataRow In Tabla.Rows
                Assert.Equal("E1", Fila("ClaveEstacion"))
                ' JP is E1's first signer (OrdenEntregaInterno 1); ML, the second, receives
                ' nothing yet.
                Assert.Equal("JP", Fila("Iniciales"))
                Assert.Equal(CInt(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente), CInt(Fila("Estatus")))
            Next
            Assert.Equal(1, Filas("iCicloDocumentosPendientes_MOTOR1", "DocumentoId=" & Nuevo).Rows.Count)
            ' Once both passes have run, the intermediate table holds no rows for this cycle.
            Assert.Equal(0, Filas("iCicloIntermedio", "ClaveCiclo='MOTOR1'").Rows.Count)
            ' For the new document, the log shows the start station's generic user as signed and
            ' JP as pending.
            Assert.Equal(1, Bitacora("MOTOR1", Nuevo, CLS_EnumInfo.EstatusDocumentoDigital.Firmado).Select("Iniciales='U000_INICIO'").Length)
            Assert.Equal(1, Bitacora("MOTOR1", Nuevo, CLS_EnumInfo.EstatusDocumentoDigital.Pendiente).Select("Iniciales='JP'").Length)
        Finally
            ' The book keeps its five demo documents for the tests that import them.
            Call New CLS_FuncionesDAL().ExecuteDatatable(String.Format("DELETE FROM {0} WHERE NUM_DOC = @Folio", New CLS_MAESTRA().GetHeaderTableName("OrdenesCompra")), {"@Folio"}, {Nuevo})
        End Try
    End Sub

    <Fact>
    Public Sub AuthorizedDocumentMovesToTheNextStationAndAfterTheLastIsFinished()
        CicloDemo.EnPrimeraEstacion("MOTOR2")
        ' JP signs document 1 at E1, and it moves to E2, where RG comes before ADM.
        Firmar("MOTOR2", 1, "JP")
        Dim Fila As DataRow = Pendiente("MOTOR2", 1)
        Assert.Equal("E2", Fila("ClaveEstacion"))
        Assert.Equal("RG", Fila("Iniciales"))
        ' E2 is the last station before EST-FIN, so RG's signature takes the document out of the
        ' pending book and into the finished one under RG.
        Firmar("MOTOR2", 1, "RG")
        Assert.Equal(0, Filas("iCicloDocumentosPendientes_MOTOR2", "DocumentoId=1").Rows.Count)
        Assert.Equal(1, Filas("iCicloDocumentosFinalizados_MOTOR2", "DocumentoId=1 AND Iniciales='RG'").Rows.Count)
        ' Since Filas orders by NUM_DOC, the signed entries come out in signing order: start user,
        ' JP, RG.
        Assert.Equal({"U000_INICIO", "JP", "RG"}, Bitacora("MOTOR2", 1, CLS_EnumInfo.EstatusDocumentoDigital.Firmado).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Iniciales"))).ToArray())
        Assert.Equal(1, Bitacora("MOTOR2", 1, CLS_EnumInfo.EstatusDocumentoDigital.Finalizado).Rows.Count)
        ' This pass fills InfoDocumento on the log rows. ISNULL counts both NULL and empty as
        ' missing, and afterwards none remain.
        Call New CLS_iCicloBitacoraBAL().UpdateInfoDocumentBitacora()
        Assert.Equal(0, Filas("iCicloBitacora_MOTOR2", "ISNULL(InfoDocumento,'')=''").Rows.Count)
    End Sub

    <Fact>
    Public Sub ChainedStationSendsTheDocumentWhereItsChainPoints()
        ' "Cambiar siguiente estación": EST-INICIO leads to E2, so E1 is skipped.
        CicloDemo.EnPrimeraEstacion("MOTOR6", Sub(Demo)
                                                  ' Ajuste runs before Guardar, so this change is
                                                  ' saved with the cycle. Estaciones(0) is EST-INICIO
                                                  ' because the constructor adds the stations in
                                                  ' order.
                                                  Demo.Estaciones(0).CambiarOrden = True
                                                  Demo.Estaciones(0).SiguienteEstacion = "E2"
                                              End Sub)
        ' Right after import, the document's only pending row is already at E2 with RG.
        Dim Fila As DataRow = Pendiente("MOTOR6", 1)
        Assert.Equal("E2", Fila("ClaveEstacion"))
        Assert.Equal("RG", Fila("Iniciales"))
        Firmar("MOTOR6", 1, "RG")
        ' Here a single signature at E2 is enough to finish the document.
        Assert.Equal(1, Filas("iCicloDocumentosFinalizados_MOTOR6", "DocumentoId=1 AND Iniciales='RG'").Rows.Count)
    End Sub

    <Fact>
    Public Sub RejectedDocumentLeavesTheCycleRejectedOnceItsEarlierSignerIsInformed()
        CicloDemo.EnPrimeraEstacion("MOTOR3")
        ' JP signs first, so when RG rejects document 2 at E2 it already has an earlier signer.
        Firmar("MOTOR3", 2, "JP")
        Dim Respuesta As DataTable = New CLS_iCicloDocumentosRechazadosBAL().ExecuteDocumentRejection(CStr(Pendiente("MOTOR3", 2)("NUM_DOC")), "RG", "No procede", "MOTOR3")
        Assert.True(Respuesta.Columns.Contains("OK"))
        ' This pass turns RG's rejection into a notice for JP: the pending row goes back to JP,
        ' with InicialesRechazo set to RG and the status set to RevisarRechazo.
        Pendientes.RejectPendingDocument()
        Dim Aviso As DataRow = Pendiente("MOTOR3", 2)
        Assert.Equal("JP", Aviso("Iniciales"))
        Assert.Equal("RG", Aviso("InicialesRechazo"))
        Assert.Equal(CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo), CInt(Aviso("Estatus")))
        ' This table carries the notice row's folio with an empty status, shaped as the inbox
        ' passes it. ConfirmRejectionDocument reports success through Correcto, which it receives
        ' by reference.
        Dim Vista As New DataTable()
        Vista.Columns.Add("Folio", GetType(Integer))
        Vista.Columns.Add("Estatus")
        Vista.Rows.Add(Aviso("NUM_DOC"), "")
        Dim Correcto As Boolean
        Call New Procesos.CLS_Buzon().ConfirmRejectionDocument(Correcto, 0, CStr(Aviso("NUM_DOC")), "MOTOR3", Vista)
        Assert.True(Correcto)
        ' Only after JP confirms does this pass remove the pending row and write the rejected row
        ' under JP with status 10.
        Pendientes.ConfirmRejectCyclesDocument()
        Assert.Equal(0, Filas("iCicloDocumentosPendientes_MOTOR3", "DocumentoId=2").Rows.Count)
        Assert.Equal(1, Filas("iCicloDocumentosRechazados_MOTOR3", "DocumentoId=2 AND Iniciales='JP' AND Estatus=10").Rows.Count)
        ' The log keeps both steps: one Rechazado row and one EnteradoRechazo row.
        Assert.Equal(1, Bitacora("MOTOR3", 2, CLS_EnumInfo.EstatusDocumentoDigital.Rechazado).Rows.Count)
        Assert.Equal(1, Bitacora("MOTOR3", 2, CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo).Rows.Count)
    End Sub

    ''' <summary>
    ''' Records one signer's signature on the row addressed to that signer, without running the move
    ''' pass, so several signatures can pile up before a single pass. Rows(0) throws if that signer
    ''' has no pending row for the document.
    ''' </summary>
    Private Sub FirmarComo(Clave As String, DocumentoId As Integer, Iniciales As String)
        Dim Fila As DataRow = Filas("iCicloDocumentosPendientes_" & Clave, String.Format("DocumentoId={0} AND Iniciales='{1}'", DocumentoId, Iniciales)).Rows(0)
        Assert.True(Pendientes.ExecuteSignDocument(CStr(Fila("NUM_DOC")), Iniciales, "Visto bueno", Clave).Columns.Contains("OK"))
    End Sub

    <Fact>
    Public Sub InAnOrderedStationTheFirstGroupOfTheNextOrderReceivesTheSignedDocument()
        ' E1 follows order: JP's group first, then GE1B (ADM) and GE1C (RG), both at order 2.
        CicloDemo.EnPrimeraEstacion("MOTOR7", Sub(Demo)
                                                  SegundoGrupo(Demo)
                                                  ' GE1C is added after GE1B with the same order 2, so
                                                  ' two groups share the next order.
                                                  Demo.Grupos.Add(New CLS_iCicloConfigGruposFirmantesInfo With {.ClaveGrupo = "GE1C", .ClaveCiclo = Demo.Clave, .ClaveEstacion = "E1", .Nombre = "Grupo E1 C", .OrdenEntrega = 2})
                                                  Demo.Usuarios.Add(New CLS_iCicloConfigUsuariosFirmantesInfo With {.ClaveGrupo = "GE1C", .ClaveCiclo = Demo.Clave, .ClaveEstacion = "E1", .Iniciales = "RG", .UsuarioGrupo = "RGARCIA", .OrdenEntregaInterno = 1})
                                              End Sub)
        Firmar("MOTOR7", 1, "JP")
        Dim Siguiente As DataRow = Pendiente("MOTOR7", 1)
        ' Of the two order-2 groups, only GE1B, the one added first, receives the document after
        ' JP signs.
        Assert.Equal("ADM", Siguiente("Iniciales"))
        Assert.Equal("GE1B", Siguiente("ClaveGrupo"))
        Assert.Equal(2, CInt(Siguiente("OrdenEntrega")))
        ' JP's signature stays in the signed book under E1 even though the document remains at
        ' that station.
        Assert.Equal(1, Filas("iCicloDocumentosFirmados_MOTOR7", "DocumentoId=1 AND ClaveEstacion='E1'").Rows.Count)
        Firmar("MOTOR7", 1, "ADM")
        ' ADM's signature completes E1 without GE1C signing, and the document moves on to E2.
        Assert.Equal("E2", Pendiente("MOTOR7", 1)("ClaveEstacion"))
    End Sub

    <Fact>
    Public Sub AnUnorderedStationCountsEachDocumentsOwnSignaturesOnceAndMovesItAtTheMinimum()
        ' E1 without order needs two signatures: GE1 (JP), GE1B (ADM) and GE1C (RG) at order 1, GE1D (ML) at order 2.
        CicloDemo.EnPrimeraEstacion("MOTOR8", Sub(Demo)
                                                  ' Estaciones(1) is E1. Turning off order means its
                                                  ' groups are not served one after another.
                                                  Demo.Estaciones(1).SeguirOrden = False
                                                  Demo.Estaciones(1).FirmasMinimas = 2
                                                  For Each Grupo In {New With {.Clave = "GE1B", .Orden = 1, .Iniciales = "ADM", .Login = "ADMIN"},
                                                                     New With {.Clave = "GE1C", .Orden = 1, .Iniciales = "RG", .Login = "RGARCIA"},
                                                                     New With {.Clave = "GE1D", .Orden = 2, .Iniciales = "ML", .Login = "MLOPEZ"}}
                                                      Demo.Grupos.Add(New CLS_iCicloConfigGruposFirmantesInfo With {.ClaveGrupo = Grupo.Clave, .ClaveCiclo = Demo.Clave, .ClaveEstacion = "E1", .Nombre = Grupo.Clave, .OrdenEntrega = Grupo.Orden})
                                                      Demo.Usuarios.Add(New CLS_iCicloConfigUsuariosFirmantesInfo With {.ClaveGrupo = Grupo.Clave, .ClaveCiclo = Demo.Clave, .ClaveEstacion = "E1", .Iniciales = Grupo.Iniciales, .UsuarioGrupo = Grupo.Login, .OrdenEntregaInterno = 1})
                                                  Next
                                              End Sub)
        ' Each of the four signers signs document 1 once. The loop needs a pending row for every
        ' one of them, including ML in the order-2 group, because FirmarComo reads Rows(0).
        For Each Iniciales As String In {"JP", "ADM", "RG", "ML"}
            FirmarComo("MOTOR8", 1, Iniciales)
        Next
        ' Document 2 gets only JP's signature, one short of the minimum of two.
        FirmarComo("MOTOR8", 2, "JP")
        ' A single pass settles both documents.
        Pendientes.SignDocument()
        ' Document 1 moves on with each of its four signatures saved once.
        Assert.Equal(1, Filas("iCicloDocumentosPendientes_MOTOR8", "DocumentoId=1 AND ClaveEstacion='E2'").Rows.Count)
        ' The initials are sorted because Filas orders by NUM_DOC. Four distinct initials show
        ' that each signature was saved once, with no duplicates.
        Assert.Equal({"ADM", "JP", "ML", "RG"}, Filas("iCicloDocumentosFirmados_MOTOR8", "DocumentoId=1 AND ClaveEstacion='E1'").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Iniciales"))).OrderBy(Function(i) i).ToArray())
        ' Document 2 has one signature of two: it waits for the other groups.
        Assert.Equal(0, Filas("iCicloDocumentosPendientes_MOTOR8", "DocumentoId=2 AND ClaveEstacion='E2'").Rows.Count)
        ' Document 2 stays at E1 with three unsigned rows left, one each for ADM, RG and ML.
        Assert.Equal(3, Filas("iCicloDocumentosPendientes_MOTOR8", "DocumentoId=2 AND ClaveEstacion='E1' AND ISNULL(Firmado,0)=0").Rows.Count)
    End Sub

    ''' <summary>E1 gets a second group (order 2, ADM) after JP's group, and a time limit of two days.</summary>
    Private Shared Sub SegundoGrupo(Demo As CicloDemo)
        Demo.Grupos.Add(New CLS_iCicloConfigGruposFirmantesInfo With {.ClaveGrupo = "GE1B", .ClaveCiclo = Demo.Clave, .ClaveEstacion = "E1", .Nombre = "Grupo E1 B", .OrdenEntrega = 2})
        Demo.Usuarios.Add(New CLS_iCicloConfigUsuariosFirmantesInfo With {.ClaveGrupo = "GE1B", .ClaveCiclo = Demo.Clave, .ClaveEstacion = "E1", .Iniciales = "ADM", .UsuarioGrupo = "ADM", .OrdenEntregaInterno = 1})
        ' Estaciones(1) is E1; the limit is what ScaleSignDocument measures the backdated
        ' FechaEntrega against.
        Demo.Estaciones(1).TiempoLimite = 2
    End Sub

    <Fact>
    Public Sub TransferredDocumentReachesTheUserItWasSentTo()
        ' JP transfers document 3 to ADM in GE1B. If the reply lacks OK, the assertion message
        ' shows the reply's first row.
        CicloDemo.EnPrimeraEstacion("MOTOR4", AddressOf SegundoGrupo)
        Dim Respuesta As DataTable = New CLS_iCicloDocumentosTransferidosBAL().ExecuteTransferDocument(CStr(Pendiente("MOTOR4", 3)("NUM_DOC")), "JP", "Para su revisión", "E1", "GE1B", "ADM", "MOTOR4")
        Assert.True(Respuesta.Columns.Contains("OK"), String.Join("|", Respuesta.Rows(0).ItemArray))
        ' This pass carries out the transfer: the pending row moves to ADM in GE1B and is
        ' Pendiente again.
        Pendientes.TransferPendingDocuments()
        Dim Fila As DataRow = Pendiente("MOTOR4", 3)
        Assert.Equal("ADM", Fila("Iniciales"))
        Assert.Equal("GE1B", Fila("ClaveGrupo"))
        Assert.Equal(CInt(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente), CInt(Fila("Estatus")))
        Assert.Equal(1, Filas("iCicloDocumentosTransferidos_MOTOR4", "DocumentoId=3 AND Iniciales='JP'").Rows.Count)
        ' The transfer shows in the transferred book under JP and as one Transfiriendo log row.
        Assert.Equal(1, Bitacora("MOTOR4", 3, CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo).Rows.Count)
    End Sub

    <Fact>
    Public Sub DocumentLeftPastItsStationTimeIsEscalatedToTheNextGroup()
        ' Both cycles are set up in the same test, and one ScaleSignDocument call, which takes no
        ' cycle key, is checked against both.
        CicloDemo.EnPrimeraEstacion("MOTOR5", AddressOf SegundoGrupo)
        ' In MOTOR9 the second group has order 3, so no group follows JP's right after it.
        CicloDemo.EnPrimeraEstacion("MOTOR9", Sub(Demo)
                                                  SegundoGrupo(Demo)
                                                  Demo.Grupos.Last().OrdenEntrega = 3
                                              End Sub)
        For Each Clave As String In {"MOTOR5", "MOTOR9"}
            Dim Tabla As String = New CLS_MAESTRA().GetHeaderTableName("iCicloDocumentosPendientes_" & Clave)
            ' Document 4 is backdated ten days in each cycle, past E1's two-day limit. Document 5
            ' keeps its date and serves as the comparison.
            Call New CLS_FuncionesDAL().ExecuteDatatable(String.Format("UPDATE {0} SET FechaEntrega = @Fecha WHERE DocumentoId = 4", Tabla), {"@Fecha"}, {Date.Now.AddDays(-10)})
        Next
        Pendientes.ScaleSignDocument()
        ' In MOTOR9 the second group has order 3, so the document stays with JP and no escalation
        ' is written.
        Assert.Equal("JP", Pendiente("MOTOR9", 4)("Iniciales"))
        Assert.Equal(0, Filas("iCicloDocumentosEscalados_MOTOR9").Rows.Count)
        Dim Fila As DataRow = Pendiente("MOTOR5", 4)
        ' In MOTOR5 the late document goes to GE1B, the group at the next order, and is recorded
        ' as escalated.
        Assert.Equal("ADM", Fila("Iniciales"))
        Assert.Equal("GE1B", Fila("ClaveGrupo"))
        ' Document 5 was not backdated, so it stays with JP.
        Assert.Equal("JP", Pendiente("MOTOR5", 5)("Iniciales"))
        Assert.Equal(1, Filas("iCicloDocumentosEscalados_MOTOR5", "DocumentoId=4").Rows.Count)
        Assert.Equal(1, Bitacora("MOTOR5", 4, CLS_EnumInfo.EstatusDocumentoDigital.Escalado).Rows.Count)
    End Sub

    <Fact>
    Public Sub InAnUnorderedStationALateDocumentPassesToTheGroupsNextUserEachTime()
        ' E1 without order, two days to sign; its group has JP, ML and RG in that order.
        CicloDemo.EnPrimeraEstacion("MOTOR10", Sub(Demo)
                                                   Demo.Estaciones(1).SeguirOrden = False
                                                   Demo.Estaciones(1).TiempoLimite = 2
                                                   ' "GE1" is the group that CicloDemo built for E1
                                                   ' ("G" followed by the station key). RG becomes its
                                                   ' third user after JP (1) and ML (2).
                                                   Demo.Usuarios.Add(New CLS_iCicloConfigUsuariosFirmantesInfo With {.ClaveGrupo = "GE1", .ClaveCiclo = Demo.Clave, .ClaveEstacion = "E1", .Iniciales = "RG", .UsuarioGrupo = "RGARCIA", .OrdenEntregaInterno = 3})
                                               End Sub)
        Dim Tabla As String = New CLS_MAESTRA().GetHeaderTableName("iCicloDocumentosPendientes_MOTOR10")
        ' The date is pushed back again before every pass, so each pass finds the document late.
        ' The expected holder follows the group's order: ML after the first pass, RG after the
        ' second.
        For Each Siguiente As String In {"ML", "RG"}
            Call New CLS_FuncionesDAL().ExecuteDatatable(String.Format("UPDATE {0} SET FechaEntrega = @Fecha WHERE DocumentoId = 4", Tabla), {"@Fecha"}, {Date.Now.AddDays(-10)})
            Pendientes.ScaleSignDocument()
            Assert.Equal(Siguiente, Pendiente("MOTOR10", 4)("Iniciales"))
        Next
    End Sub
End Class
