Imports Xunit
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Buzon

''' <summary>
''' The inbox (CAAC, CAAH) and the history (CAAE) through the classes their forms call: CLS_Buzon and the Documentos*
''' BALs, as the user whose login is given; between users' decisions the engine's passes move the documents.
''' </summary>
<Collection("Database")>
Public Class BuzonTests
    ''' <summary>
    ''' xUnit builds a fresh instance of the class for each test, so every test gets its own engine
    ''' object. Its passes (SignDocument, RejectPendingDocument, TransferPendingDocuments and so on)
    ''' are called between one user's action and the next so that the recorded decisions actually
    ''' move the documents.
    ''' </summary>
    Private ReadOnly Pendientes As New CLS_iCicloDocumentosPendientesBAL()

    ''' <summary>Runs Accion as the ERP user Login, as the program does when its settings name that login.</summary>
    Private Shared Sub Como(Login As String, Accion As Action)
        ' The current global user is kept so that the Finally block can put it back even when an
        ' assertion inside Accion throws. Without this, a failing test would leave later tests
        ' running as the wrong user. The Database collection runs its tests one after another, so
        ' no two tests change gUsuario at the same time.
        Dim Anterior As CLS_USUARIO = [GLOBAL].gUsuario
        [GLOBAL].gUsuario = CLS_USUARIO.GetUsuarioByLogin_(Login)
        Try
            Accion()
        Finally
            [GLOBAL].gUsuario = Anterior
        End Try
    End Sub

    ''' <summary>The inbox's DataSet of the cycle (one table per section) as the current user sees it.</summary>
    Private Shared Function Buzon(Clave As String, BookId As Integer, Optional Supervisor As Boolean = False) As DataSet
        Dim Correcto As Boolean
        ' LoadDigitalDocuments reports failure through the ByRef Correcto flag rather than by
        ' throwing, so the flag is asserted here. With Supervisor False only the current holder's
        ' documents come back, which is why MLOPEZ sees none in the first test while ADMIN with
        ' Supervisor True sees all five.
        Dim Documentos As DataSet = New CLS_Buzon().LoadDigitalDocuments(Correcto, Clave, BookId, Supervisor)
        Assert.True(Correcto)
        Return Documentos
    End Function

    Private Shared Function Folio(Documentos As DataSet, DocumentoId As Integer) As String
        ' The folio, not the DocumentoId, is what the CLS_Buzon actions take as the document's
        ' identity. Indexing (0) throws if the document is not in the user's DP table, so this
        ' helper also fails the test when the document is not pending for that user.
        Return CStr(Documentos.Tables("DP").Select("DocumentoId=" & DocumentoId)(0)("Folio"))
    End Function

    Private Shared Function Bitacora(Clave As String, DocumentoId As Integer) As DataRow()
        Dim Correcto As Boolean
        ' DocumentHistory takes the id as a string and returns the log as a table. The rows are
        ' copied into an array so that Assert.Contains can test predicates over them.
        Dim Historia As DataTable = New CLS_Buzon().DocumentHistory(Correcto, Clave, CStr(DocumentoId))
        Assert.True(Correcto)
        Return Historia.Rows.Cast(Of DataRow).ToArray()
    End Function

    <Fact>
    Public Sub InboxShowsTheUsersCyclesSectionsAndCounts()
        Dim Demo As CicloDemo = CicloDemo.EnPrimeraEstacion("BUZ1")
        Como("JPEREZ", Sub()
                           Dim Resumen As DataTable = New CLS_iCicloAutorizacionesBAL().GetResumenTotalGeneral(False)
                           ' The summary holds a single type C row for the cycle and a DP row
                           ' whose TOTAL counts the pending documents, five for the demo cycle.
                           Assert.Equal(1, Resumen.Select("CLAVE_CICLO='BUZ1' AND TIPO='C'").Length)
                           Assert.Equal(5, CInt(Resumen.Select("CLAVE_CICLO='BUZ1' AND TIPO='DP'")(0)("TOTAL")))
                           Dim Documentos As DataSet = Buzon("BUZ1", Demo.BookId)
                           ' The sections come back as six tables in this exact order, with DP
                           ' holding the pending documents.
                           Assert.Equal({"DP", "DF", "DR", "DFN", "DE", "DT"}, Documentos.Tables.Cast(Of DataTable).Select(Function(t) t.TableName).ToArray())
                           Assert.Equal(5, Documentos.Tables("DP").Rows.Count)
                           Dim Correcto As Boolean
                           Assert.Equal(5, New CLS_Buzon().LoadSection(Correcto, Documentos, CLS_EnumInfo.Seccion.Todos).Rows.Count)
                       End Sub)
        ' MLOPEZ is a signer of the same cycle but does not hold these documents yet, so its DP
        ' section is empty.
        Como("MLOPEZ", Sub() Assert.Equal(0, Buzon("BUZ1", Demo.BookId).Tables("DP").Rows.Count))
    End Sub

    <Fact>
    Public Sub AuthorizeRejectAndAcknowledgeTheRejectionAreRecordedWithTheirComments()
        Dim Demo As CicloDemo = CicloDemo.EnPrimeraEstacion("BUZ2")
        Dim Correcto As Boolean
        Como("JPEREZ", Sub()
                           Dim Documentos As DataSet = Buzon("BUZ2", Demo.BookId)
                           ' SignDocument only marks the row and returns the updated DP table. The
                           ' document does not move until the engine pass that follows.
                           Dim DP As DataTable = New CLS_Buzon().SignDocument(Correcto, Folio(Documentos, 1), "BUZ2", Documentos.Tables("DP"), "Precio correcto")
                           Assert.True(Correcto)
                           Assert.True(CBool(DP.Select("DocumentoId=1")(0)("Firmado")))
                       End Sub)
        ' The engine pass carries JPEREZ's signature forward, so the document reaches RGARCIA at
        ' the next station.
        Pendientes.SignDocument()
        Como("RGARCIA", Sub()
                            Dim Documentos As DataSet = Buzon("BUZ2", Demo.BookId)
                            Call New CLS_Buzon().RejectedDocument(Correcto, Folio(Documentos, 1), "BUZ2", Documentos.Tables("DP"), "Falta cotización")
                            Assert.True(Correcto)
                        End Sub)
        ' This pass sends the rejected document back to JPEREZ, who must then acknowledge it.
        Pendientes.RejectPendingDocument()
        Como("JPEREZ", Sub()
                           Dim Documentos As DataSet = Buzon("BUZ2", Demo.BookId)
                           Dim Fila As DataRow = Documentos.Tables("DP").Select("DocumentoId=1")(0)
                           ' StringEstatus turns the enum value into the text stored in the
                           ' Estatus column, so the comparison is text against text.
                           Assert.Equal(New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL().StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RechazadoPorRevisar), CStr(Fila("Estatus")))
                           Call New CLS_Buzon().ConfirmRejectionDocument(Correcto, Demo.BookId, CStr(Fila("Folio")), "BUZ2", Documentos.Tables("DP"))
                           Assert.True(Correcto)
                       End Sub)
        ' The acknowledgement only takes effect after this pass, and the history is read after it.
        Pendientes.ConfirmRejectCyclesDocument()
        Dim Historia As DataRow() = Bitacora("BUZ2", 1)
        ' ItemArray.Contains matches any column, so the comment and the signer's initials may sit
        ' in any columns of the same log row.
        Assert.Contains(Historia, Function(r) r.ItemArray.Contains("Precio correcto") AndAlso r.ItemArray.Contains("JP"))
        Assert.Contains(Historia, Function(r) r.ItemArray.Contains("Falta cotización") AndAlso r.ItemArray.Contains("RG"))
        Como("JPEREZ", Sub()
                           ' The history is filtered on the reception date for the current year
                           ' and month, the period in which the demo cycle was just created.
                           Dim Ciclos As DataTable = New CLS_Buzon().CycleHistory(Correcto, Date.Now.Year, Date.Now.Month, CLS_EnumInfo.TipoFecha.Fecha_Recepcion, "BUZ2", "", "", CLS_EnumInfo.CargarEstructura.Con_Elementos)
                           Assert.True(Correcto)
                           Assert.NotEmpty(Ciclos.Select("DocumentoId=1"))
                       End Sub)
    End Sub

    <Fact>
    Public Sub TransferredDocumentIsAuthorizedByItsReceiver()
        Dim Demo As CicloDemo = CicloDemo.EnPrimeraEstacion("BUZ3")
        Dim Correcto As Boolean
        Como("JPEREZ", Sub()
                           Dim Documentos As DataSet = Buzon("BUZ3", Demo.BookId)
                           Dim Proceso As New CLS_Buzon()
                           ' Following the order of groups, a document can't go to another user of its own group.
                           Proceso.TransferDocumentTo(Correcto, "JPEREZ", "MLOPEZ", "ML", "GE1", Folio(Documentos, 2), "BUZ3", Documentos.Tables("DP"), "Revísalo tú", "E1")
                           Assert.False(Correcto)
                           ' ErrorList collects the messages on the instance, and String.Concat
                           ' joins them so a single Contains can search them all.
                           Assert.Contains("MISMO GRUPO", String.Concat(Proceso.ErrorList))
                           ' A new instance is used so that the errors from the refused transfer
                           ' do not carry over into the next attempt.
                           Proceso = New CLS_Buzon()
                           ' The arguments are sender, receiver login, receiver initials, receiver
                           ' group, folio, cycle, table, comment and target station E2.
                           Proceso.TransferDocumentTo(Correcto, "JPEREZ", "RGARCIA", "RG", "GE2", Folio(Documentos, 2), "BUZ3", Documentos.Tables("DP"), "Revísalo tú", "E2")
                           Assert.True(Correcto)
                       End Sub)
        Pendientes.TransferPendingDocuments()
        Como("RGARCIA", Sub()
                           Dim Documentos As DataSet = Buzon("BUZ3", Demo.BookId)
                           ' After the pass, RGARCIA's pending list holds exactly document 2 and
                           ' nothing else.
                           Assert.Equal({2}, Documentos.Tables("DP").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DocumentoId"))).ToArray())
                           Call New CLS_Buzon().SignDocument(Correcto, Folio(Documentos, 2), "BUZ3", Documentos.Tables("DP"), "Recibido y autorizado")
                           Assert.True(Correcto)
                       End Sub)
        Pendientes.SignDocument()
        Dim Historia As DataRow() = Bitacora("BUZ3", 2)
        Assert.Contains(Historia, Function(r) r.ItemArray.Contains("Revísalo tú"))
        Assert.Contains(Historia, Function(r) r.ItemArray.Contains("Recibido y autorizado") AndAlso r.ItemArray.Contains("RG"))
    End Sub

    <Fact>
    Public Sub ViewingMarksTheDocumentSeenAndOnlyItsHolderMaySignIt()
        Dim Demo As CicloDemo = CicloDemo.EnPrimeraEstacion("BUZ4")
        Dim Correcto As Boolean
        Como("JPEREZ", Sub()
                           Dim Documentos As DataSet = Buzon("BUZ4", Demo.BookId)
                           ' ViewDocument takes the folio as an integer, so the demo folios must
                           ' be numeric strings.
                           Call New CLS_Buzon().ViewDocument(Correcto, Demo.BookId, CInt(Folio(Documentos, 3)), "BUZ4", Documentos.Tables("DP"))
                           Assert.True(Correcto)
                           ' The inbox is reloaded so the test confirms that the Visto flag was
                           ' stored, not only set on the local table.
                           Assert.True(CBool(Buzon("BUZ4", Demo.BookId).Tables("DP").Select("DocumentoId=3")(0)("Visto")))
                           ' The engine is called directly with ML's initials on a document that
                           ' JPEREZ holds. A response without an OK column means the signature was
                           ' refused.
                           Dim Respuesta As DataTable = Pendientes.ExecuteSignDocument(Folio(Documentos, 3), "ML", "Sin turno", "BUZ4")
                           Assert.False(Respuesta.Columns.Contains("OK"))
                       End Sub)
    End Sub

    <Fact>
    Public Sub AttachedFileIsListedReadAndDeleted()
        Dim Demo As CicloDemo = CicloDemo.EnPrimeraEstacion("BUZ5")
        Dim Archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "cotizacion_buz5.txt")
        ' WriteAllText writes UTF-8 without a byte order mark, so decoding the stored bytes with
        ' UTF8.GetString returns exactly this text.
        IO.File.WriteAllText(Archivo, "Cotización 123")
        Dim Adjuntos As New CLS_iCicloDocumentosAdjuntosBAL()
        ' Each cycle stores its attachments in its own table, named with the cycle key as a
        ' suffix.
        Dim Tabla As String = "iCicloDocumentosAdjuntos_BUZ5"
        Como("JPEREZ", Sub()
                           Adjuntos.Save(New CLS_iCicloDocumentosAdjuntosInfo With {.DocumentoId = 4, .FileFullName = Archivo, .FileName = "cotizacion_buz5", .FileSize = "14 bytes", .FileType = ".txt", .Description = "Cotización"}, Tabla)
                       End Sub)
        ' LoadDocuments is given the document id and cycle key, not the table name. The Folio
        ' column of each row is the attachment id that GetDocumentFileFromDb and Delete take.
        Dim Lista As DataTable = Adjuntos.LoadDocuments(4, "BUZ5")
        Assert.Equal(1, Lista.Rows.Count)
        Dim Id As Integer = CInt(Lista.Rows(0)("Folio"))
        Assert.Equal("Cotización 123", Text.Encoding.UTF8.GetString(Adjuntos.GetDocumentFileFromDb(Id, Tabla)))
        Adjuntos.Delete(Id, Tabla)
        Assert.Equal(0, Adjuntos.LoadDocuments(4, "BUZ5").Rows.Count)
    End Sub

    <Fact>
    Public Sub SupervisorSeesEveryUsersDocumentsOfItsCycle()
        Dim Demo As CicloDemo = CicloDemo.EnPrimeraEstacion("BUZ6")
        Como("ADMIN", Sub()
                          ' With Supervisor True the inbox shows all five documents, whoever holds
                          ' them.
                          Assert.Equal(5, Buzon("BUZ6", Demo.BookId, Supervisor:=True).Tables("DP").Rows.Count)
                          Assert.NotEmpty(New CLS_iCicloAutorizacionesBAL().GetResumenTotalGeneral(True).Select("CLAVE_CICLO='BUZ6'"))
                      End Sub)
        ' The supervisor summary of the same cycle is empty for an ordinary signer.
        Como("MLOPEZ", Sub() Assert.Empty(New CLS_iCicloAutorizacionesBAL().GetResumenTotalGeneral(True).Select("CLAVE_CICLO='BUZ6'")))
    End Sub

    <Fact>
    Public Sub JointSignatureIsAcknowledgedByTheOtherGroupsSigner()
        ' E1 without order: JP's group and ML's own group both receive the documents, one signature closes the station.
        Dim Demo As CicloDemo = CicloDemo.EnPrimeraEstacion("BUZ7", Sub(d)
                                                 d.Estaciones.First(Function(e) e.Clave = "E1").SeguirOrden = False
                                                 ' A second group is added at E1 alongside JPEREZ's
                                                 ' group.
                                                 d.Grupos.Add(New CLS_iCicloConfigGruposFirmantesInfo With {.ClaveGrupo = "GE1B", .ClaveCiclo = "BUZ7", .ClaveEstacion = "E1", .Nombre = "Grupo E1 B", .OrdenEntrega = 1})
                                                 ' Moving ML into the new group puts JP and ML in
                                                 ' different groups of the same station.
                                                 d.Usuarios.First(Function(u) u.Iniciales = "ML").ClaveGrupo = "GE1B"
                                             End Sub)
        Dim Correcto As Boolean
        Como("JPEREZ", Sub()
                           Dim Documentos As DataSet = Buzon("BUZ7", Demo.BookId)
                           Call New CLS_Buzon().SignDocument(Correcto, Folio(Documentos, 1), "BUZ7", Documentos.Tables("DP"), "Conforme")
                       End Sub)
        Pendientes.SignDocument()
        Como("MLOPEZ", Sub()
                           Dim Documentos As DataSet = Buzon("BUZ7", Demo.BookId)
                           Dim Fila As DataRow = Documentos.Tables("DP").Select("DocumentoId=1")(0)
                           ' After JP's signature and the pass, ML's copy waits as RevisarFirma
                           ' and is flagged as a joint signature.
                           Assert.Equal(New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL().StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma), CStr(Fila("Estatus")))
                           Assert.True(CBool(Fila("FirmaMancomunada")))
                           Call New CLS_Buzon().ConfirmSignDocument(Correcto, Demo.BookId, CStr(Fila("Folio")), "BUZ7", Documentos.Tables("DP"))
                           Assert.True(Correcto)
                       End Sub)
    End Sub
    <Fact>
    Public Sub CommentDialogsShowTheirButtonsInsideAtTheirSizeAndResized()
        ' RejectDocumentForm fits in an array of SignDocumentForm, so both dialogs expose the same
        ' panel and button members checked below.
        For Each Dialogo As Firmar.SignDocumentForm In {New Firmar.SignDocumentForm(), New Rechazar.RejectDocumentForm()}
            Using Dialogo
                Dialogo.Show()
                ' A value of 0 checks the designed size. A value of 200 grows the dialog by 200 in
                ' width and 100 in height, since 200 \ 2 is integer division.
                For Each Crecer As Integer In {0, 200}
                    Dialogo.Size = New Drawing.Size(Dialogo.Width + Crecer, Dialogo.Height + Crecer \ 2)
                    ' DoEvents lets layout run before the button bounds are read.
                    Application.DoEvents()
                    For Each Boton As Control In {Dialogo.SimpleButtonAceptar, Dialogo.SimpleButtonCancelar}
                        ' Bounds is in the coordinates of the button's parent and is compared
                        ' directly with the panel's client rectangle, so the check assumes the
                        ' buttons are children of ClientPanel. The message names the dialog,
                        ' button and bounds for diagnosis.
                        Assert.True(Dialogo.ClientPanel.ClientRectangle.Contains(Boton.Bounds), Dialogo.Name & " " & Boton.Text & " " & Boton.Bounds.ToString())
                    Next
                Next
            End Using
        Next
    End Sub
End Class
