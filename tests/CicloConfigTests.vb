Imports Xunit
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms

''' <summary>
''' The jobs of the cycle configuration (option CAAB, CycleConfigForm) and the diagram (CAAI), through the classes the
''' forms call, as CycleConfigForm calls them (CLS_CicloAutorizacion without a form: its strResult tells the outcome).
''' </summary>
<Collection("Database")>
Public Class CicloConfigTests
    ''' <summary>
    ''' Guardar and strResult must return exactly this string for an operation to count as
    ''' successful.
    ''' </summary>
    Private Const Ok As String = "0|true|OK|||||||"

    ''' <summary>The demo cycle with a rule E1 → EST-FIN on Importe and an end-of-cycle process, saved as Finish does.</summary>
    Private Shared Function Guardado(Clave As String) As CicloDemo
        ' The demo cycle is built in memory first, and it is saved only at the end of this helper.
        Dim Demo As New CicloDemo(Clave)
        ' The rule's single detail row repeats FilterString field by field: the field Importe, the
        ' operator < and the value 10000.
        Demo.Reglas.Add(New CLS_iCicloReglasInfo With {.Clave = "RIMPORTE", .ClaveCiclo = Clave, .ClaveEstacion = "E1", .ClaveEstacionDestino = "EST-FIN",
                        .FilterString = "Importe < 10000", .FilterDescrip = "Importe < 10000", .Detalle = New List(Of CLS_iCicloReglasDETInfo) From {
                        New CLS_iCicloReglasDETInfo With {.ClaveFiltro = "FIMPORTE", .ClaveRegla = "RIMPORTE", .dbFieldName = "Importe", .dbDescFieldName = "Importe",
                                                          .dbFieldNameType = "Numero", .OperadorComparacion = "<", .DefaultValue = "10000"}}})
        ' The end-of-cycle process has empty parameters and no detail rows.
        Demo.Procesos.Add(New CLS_iCicloProcesosInfo With {.ClaveProceso = "PFINAL", .ClaveCiclo = Clave, .Nombre = "Aviso final", .Autorizar = True, .ProcesoAutorizar = 1,
                          .ParametrosAutorizar = "", .Detalle = New List(Of CLS_iCicloProcesosDETInfo)})
        ' Every later check relies on this save having succeeded, so its result string is asserted
        ' first.
        Assert.Equal(Ok, Demo.Guardar())
        Return Demo
    End Function

    Private Shared Function Existe(Objeto As String) As Boolean
        ' OBJECT_ID returns NULL when no database object has that name, which arrives here as
        ' DBNull.
        Return New CLS_FuncionesDAL().ExecuteDatatable("SELECT OBJECT_ID(@o) AS Id", {"@o"}, {Objeto}).Rows(0)("Id") IsNot DBNull.Value
    End Function

    Private Shared Function Proceso() As CLS_CicloAutorizacion
        ' The form is only created, never shown; it supplies the process object that
        ' CLS_CicloAutorizacion works through.
        Return New CLS_CicloAutorizacion(New CycleConfigForm().GetProcess())
    End Function

    <Fact>
    Public Sub FinishSavesTheCycleItsProceduresAndTriggerAndTheListShowsIt()
        Dim Demo = Guardado("CONF1")
        Dim Lista As DataTable = New CLS_iCicloAutorizacionesBAL().GetCycleList()
        Assert.Single(Lista.Select("Clave = 'CONF1'"))
        Assert.Equal(4, New CLS_iCicloConfigEstacionesBAL().GetStationsList("CONF1").Count)
        ' ListRulesStation takes the station list and collects the rules of all of them. There
        ' must be exactly one, pointing at EST-FIN.
        Dim Reglas = New CLS_iCicloReglasBAL().ListRulesStation(New CLS_iCicloConfigEstacionesBAL().GetStationsList("CONF1"))
        Assert.Equal("EST-FIN", Reglas.Single().ClaveEstacionDestino)
        Assert.Equal("PFINAL", New CLS_iCicloProcesosBAL().GetListProcessObject2("CONF1").Single().ClaveProceso)
        ' Saving generates one procedure per cycle for each of authorization, rejection and
        ' transfer, named with the cycle key as a suffix.
        For Each Procedimiento In {"usp_AUTORIZACION_TELLME_CONF1", "usp_RECHAZO_TELLME_CONF1", "usp_TRANSFERENCIA_TELLME_CONF1"}
            Assert.True(Existe(Procedimiento), Procedimiento)
        Next
        ' A non-empty header table name shows that the cycle's pending-documents table was
        ' registered.
        Assert.False(String.IsNullOrEmpty(New CLS_MAESTRA().GetHeaderTableName("iCicloDocumentosPendientes_CONF1")))
        Assert.True(New CLS_iCicloAutorizacionesBAL().ValidateTrigger(Demo.BookId, "CONF1"))
    End Sub

    <Fact>
    Public Sub ModifySavesTheChangesOverTheSameCycle()
        Guardado("CONF2")
        Dim Bal As New CLS_iCicloAutorizacionesBAL()
        ' The demo is rebuilt under the same key and given the stored ids, so that Guardar updates
        ' the existing rows instead of inserting new ones.
        Dim Demo As New CicloDemo("CONF2")
        Dim Id As Integer = Bal.GetEntityObjectByClaveCiclo("CONF2").Id
        Demo.Ciclo.Id = Id
        Demo.Ciclo.Nombre = "Compras modificado"
        Dim Estaciones = New CLS_iCicloConfigEstacionesBAL().GetStationsList("CONF2")
        For Each Estacion In Demo.Estaciones
            ' Single throws if a station key is missing or repeated among the stored stations.
            Estacion.Id = Estaciones.Single(Function(x) x.Clave = Estacion.Clave).Id
        Next
        Assert.Equal(Ok, Demo.Guardar())
        Assert.Equal("Compras modificado", Bal.GetEntityObjectByClaveCiclo("CONF2").Nombre)
        ' The id is unchanged and there are still four stations, so the update did not duplicate
        ' the cycle or its stations.
        Assert.Equal(Id, Bal.GetEntityObjectByClaveCiclo("CONF2").Id)
        Assert.Equal(4, New CLS_iCicloConfigEstacionesBAL().GetStationsList("CONF2").Count)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheCycleItsStationsAndBooks()
        Guardado("CONF3")
        Dim Eliminar = Proceso()
        Eliminar.StarDeleteCycle("CONF3")
        Assert.Equal(Ok, Eliminar.strResult)
        ' An unknown key yields an object whose Id is 0.
        Assert.Equal(0, New CLS_iCicloAutorizacionesBAL().GetEntityObjectByClaveCiclo("CONF3").Id)
        Assert.Empty(New CLS_iCicloConfigEstacionesBAL().GetStationsList("CONF3"))
        ' An empty header table name shows that the cycle's pending-documents table is no longer
        ' registered.
        Assert.True(String.IsNullOrEmpty(New CLS_MAESTRA().GetHeaderTableName("iCicloDocumentosPendientes_CONF3")))
    End Sub

    <Fact>
    Public Sub ImportBringsTheBookDocumentsIntoTheCycleOnce()
        Guardado("CONF4")
        Dim Importar = Proceso()
        Importar.FirstLoadCycle("CONF4", CLS_EnumInfo.TipoEjecucion.Manual)
        Assert.Equal(Ok, Importar.strResult)
        ' Importing marks the cycle as executed.
        Assert.True(New CLS_iCicloAutorizacionesBAL().GetEntityObjectByClaveCiclo("CONF4").Ejecutado)
        Dim Intermedio As String = New CLS_MAESTRA().GetHeaderTableName("iCicloIntermedio")
        ' A table name cannot be a query parameter, so the resolved name is formatted into the SQL
        ' while the cycle key stays parameterized.
        Dim Contar = Function() New CLS_FuncionesDAL().ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE ClaveCiclo = @c", Intermedio), {"@c"}, {"CONF4"}).Rows.Count
        Assert.Equal(5, Contar())
        Importar.FirstLoadCycle("CONF4", CLS_EnumInfo.TipoEjecucion.Manual)
        ' A second import leaves the count at five, so documents already brought in are not added
        ' again.
        Assert.Equal(5, Contar())
    End Sub

    <Fact>
    Public Sub DetailsListStationsGroupsAndUsers()
        Guardado("CONF5")
        Dim Detalle As DataSet = New CLS_iCicloAutorizacionesBAL().GetDetailCycle("CONF5")
        Assert.Equal(4, Detalle.Tables("Estaciones").Rows.Count)
        ' E1 has exactly one signer group.
        Assert.Single(Detalle.Tables("Grupos").Select("ClaveEstacion = 'E1'"))
        ' The signers of E1 and E2; INICIO and FIN list no groups.
        Assert.Equal({"ADM", "JP", "ML", "RG"}, Detalle.Tables("Usuarios").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Iniciales"))).OrderBy(Function(i) i).ToArray())
    End Sub

    <Fact>
    Public Sub DiagramHasOneRectanglePerStationAndTheArrowsOfOrderAndRules()
        Guardado("CONF6")
        Dim Diagrama = LORVAVEX.MINETRA.Satelites.AutorizaNET.MOD_General.GetDiagram("CONF6", "Compras CONF6")
        ' Each of the four stations is drawn as one shape.
        Assert.Equal(4, Diagrama.Items.OfType(Of DevExpress.XtraDiagram.DiagramShape)().Count())
        ' The next-station arrows (INICIO→E1→E2→FIN) and the rule E1→FIN with its filter as text.
        Dim Flechas = Diagrama.Items.OfType(Of DevExpress.XtraDiagram.DiagramConnector)().ToList()
        ' The next-station arrows carry no text, and at least three are expected.
        Assert.True(Flechas.Where(Function(f) f.Content = "").Count() >= 3)
        ' Exactly one arrow carries text: the rule's filter.
        Assert.Single(Flechas, Function(f) f.Content = "Importe < 10000")
        ' With diagramado.txt beside the program, arrows join the rectangles: E1, set to go on to EST-FIN, leaves from its own.
        Dim Cambio As New CicloDemo("CONF8")
        Cambio.Estaciones(1).CambiarOrden = True
        Cambio.Estaciones(1).SiguienteEstacion = "EST-FIN"
        Assert.Equal(Ok, Cambio.Guardar())
        Dim Archivo As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "diagramado.txt")
        ' The file is empty because only its presence changes how the diagram is drawn. The
        ' Finally block deletes it so that other diagram calls are unaffected.
        IO.File.WriteAllText(Archivo, "")
        Try
            Dim Uniones = LORVAVEX.MINETRA.Satelites.AutorizaNET.MOD_General.GetDiagram("CONF8", "Compras CONF8").Items.OfType(Of DevExpress.XtraDiagram.DiagramConnector)()
            ' Shape content reads "Estación " followed by the station key.
            Assert.Contains(Uniones, Function(f) f.BeginItem.Content = "Estación E1" AndAlso f.EndItem.Content = "Estación EST-FIN")
        Finally
            IO.File.Delete(Archivo)
        End Try
    End Sub

    <Fact>
    Public Sub RuleDialogChecksEachRowsKeyAndOperator()
        Dim Demo As CicloDemo = Guardado("CONF9")
        ' The saved rule opened to change it: its row keeps a key of its own, and a row added after it needs an operator.
        Dim Regla As CLS_iCicloReglasInfo = Demo.Reglas(0)
        Regla.Detalle(0).IdDET = 1
        ' AccionCiclo Actualizar opens the dialog on the existing rule rather than a new one.
        Using Cambio As New RuleConfigForm With {.AccionCiclo = CLS_EnumInfo.AccionesCiclo.Actualizar, .NuevaRegla = Regla, .ClaveCiclo = "CONF9", .ClaveEstacion = "E1", .BookName = "OrdenesCompra", .ListaEstacionesInfo = Demo.Estaciones}
            Cambio.Show()
            ' The grid column is found through its Tag, which holds the DevExpress column, matched
            ' by FieldName rather than by a fixed position.
            Dim Clave As Integer = Cambio.GridControlDET.Columns.Cast(Of DataGridViewColumn)().First(Function(c) TypeOf c.Tag Is DevExpress.XtraGrid.Columns.GridColumn AndAlso CType(c.Tag, DevExpress.XtraGrid.Columns.GridColumn).FieldName = "ClaveFiltro").Index
            Cambio.GridViewDET.FocusedRowHandle = 0
            Cambio.GridControlDET.Rows(0).Cells(Clave).Value = "FMONTO1"
            ' The cell edit is written through to the rule's first detail row.
            Assert.Equal("FMONTO1", Regla.Detalle(0).ClaveFiltro)
            ' Changing the key of the saved row raises no column error.
            Assert.False(Cambio.GridViewDET.HasColumnErrors)
            Cambio.LookUpEditEstaciones.EditValue = "EST-FIN"
            ' Nuevo appends a second detail row, which is then filled directly on the rule.
            Cambio.SimpleButtonNuevo.PerformClick()
            With Regla.Detalle(1)
                .ClaveFiltro = "FPROVEE" : .dbFieldName = "Proveedor" : .dbDescFieldName = "Proveedor" : .dbFieldNameType = "Texto"
                ' For this row, Aceptar is expected to report that no operator has been selected.
                .OperadorComparacion = "Igual a" : .DefaultValue = "Aceros del Norte"
            End With
            ' Seen collects the message texts that the assertion searches.
            Using Watcher As New DialogWatcher()
                Cambio.SimpleButtonAceptar.PerformClick()
                Assert.Contains(Watcher.Seen, Function(s) s.Contains("No se ha seleccionado un operador."))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SignerDialogRefusesAUserTheGroupAlreadyHas()
        Dim Guardados As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo) From {
            New CLS_iCicloConfigUsuariosFirmantesInfo With {.ClaveCiclo = "CONF10", .ClaveEstacion = "E1", .ClaveGrupo = "GE1", .Iniciales = "JP", .UsuarioGrupo = "JPEREZ", .OrdenEntregaInterno = 1}}
        Using Dialogo As New NewSignerUserForm With {.ClaveCiclo = "CONF10", .ClaveEstacion = "E1", .ClaveGrupo = "GE1", .SeguirOrden = CLS_EnumInfo.SeguirOrden.NO, .ListaUsuariosInfo = Guardados}
            Dialogo.Show()
            Using Watcher As New DialogWatcher()
                ' ML is accepted first, and then JP, who already belongs to GE1, is chosen.
                Dialogo.CodeLookUpEdit.EditValue = "ML"
                Dialogo.CodeLookUpEdit.EditValue = "JP"
                Assert.Contains(Watcher.Seen, Function(s) s.Contains("El usuario JPEREZ ya pertenece"))
            End Using
            ' The refused user is kept out of the temporary list, so only ML remains.
            Assert.Equal({"ML"}, Dialogo.ListaUsuariosTMPInfo.Select(Function(u) u.Iniciales).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CaaiWithoutKeyOrWithAnUnknownKeySaysSo()
        ' One run passes only the option and the other an unknown key. The If below picks the
        ' matching message by argument count.
        For Each Args In {({"CAAI"}), ({"CAAI", "NOEXISTE"})}
            Using Watcher As New DialogWatcher()
                LORVAVEX.MINETRA.Satelites.AutorizaNET.MOD_Main.Main(Args)
                Assert.Contains(Watcher.Seen, Function(s) s.Contains(If(Args.Length = 1, "No se recibió la clave del ciclo.", "No se encontró información del ciclo con clave [NOEXISTE].")))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub KeyChecksRefuseAKeyInUse()
        Guardado("CONF7")
        Dim Ciclos As New CLS_iCicloAutorizacionesBAL()
        ' The id passed is the cycle allowed to own the key. With 0, as for a new cycle, a key
        ' already in use is refused, while the cycle's own id or an unused key is accepted.
        Assert.False(Ciclos.ValidateStationKey("CONF7", 0))
        Assert.True(Ciclos.ValidateStationKey("CONF7", Ciclos.GetEntityObjectByClaveCiclo("CONF7").Id))
        Assert.True(Ciclos.ValidateStationKey("CONF7X", 0))
        Assert.False(New CLS_iCicloReglasBAL().ValidateRuleKey("RIMPORTE", "E1", "CONF7"))
        Assert.True(New CLS_iCicloReglasBAL().ValidateRuleKey("ROTRA1", "E1", "CONF7"))
        ' A condition key is in use only under its own cycle's rule, although another cycle has a station E1 too.
        Assert.Equal(Ok, New CicloDemo("CONF7B").Guardar())
        ' The same rule and condition keys are accepted under CONF7B because that cycle has no
        ' such rule.
        Assert.False(New CLS_iCicloReglasBAL().ValidateDetailKey("RIMPORTE", "FIMPORTE", "E1", "CONF7"))
        Assert.True(New CLS_iCicloReglasBAL().ValidateDetailKey("RIMPORTE", "FIMPORTE", "E1", "CONF7B"))
        Assert.False(New CLS_iCicloProcesosBAL().ValidateProcessKey("CONF7", "PFINAL"))
    End Sub

    <Fact>
    Public Sub AProcessSendsEachParameterWithTheDocumentField()
        ' The ERP's process "Cerrar orden de compra" (usp_CerrarOrden @Folio) at the end of the cycle, as the engine runs it.
        Dim Dal As New CLS_FuncionesDAL()
        Dim Tabla As String = New CLS_MAESTRA().GetHeaderTableName("OrdenesCompra")
        ' Leer reads one column of order OC-0004 from the book's header table.
        Dim Leer = Function(Columna As String) Dal.ExecuteDatatable(String.Format("SELECT {0} FROM {1} WHERE Folio = @f", Columna, Tabla), {"@f"}, {"OC-0004"}).Rows(0)(0)
        ' As the test name says, the parameter string pairs the procedure parameter @Folio with
        ' the document field Folio.
        Dim Proceso As New CLS_iCicloProcesosInfo With {.Autorizar = True, .ProcesoAutorizar = New CLS_FuncionesBAL().GetProcessByCode("CERRAROC").Id, .ParametrosAutorizar = "@Folio&Folio|"}
        Try
            Assert.True(New CLS_FuncionesBAL().ExecuteStoredProcedure(New CLS_iCicloAutorizacionesInfo With {.DocumentoDigital = "OrdenesCompra"}, Proceso, CInt(Leer("NUM_DOC")), True, False))
            ' Running the process sets the order's Estatus to Autorizada.
            Assert.Equal("Autorizada", CStr(Leer("Estatus")))
        Finally
            ' The order is put back to Pendiente so that reruns start from the same data.
            Dal.ExecuteDatatable(String.Format("UPDATE {0} SET Estatus = @e WHERE Folio = @f", Tabla), {"@e", "@f"}, {"Pendiente", "OC-0004"})
        End Try
    End Sub
End Class
