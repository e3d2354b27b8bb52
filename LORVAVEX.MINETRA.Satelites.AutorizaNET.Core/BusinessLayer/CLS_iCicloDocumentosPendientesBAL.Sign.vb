' Runs one background pass that signs the pending documents of each qualifying signing cycle and
' moves each document on to another group, another station or the finished state. SignDocument
' walks the cycles, then each cycle's enabled stations in OrdenEstacion order. A station that
' follows order is handled group by group in OrdenEntrega order. Any other station is handled
' document by document, and its signatures are counted against a minimum. Reads and writes go
' through business objects into per-cycle tables whose names end in the cycle's Clave, and most
' writes are paired with a log (bitacora) entry. Option Strict Off lets the DataRow values and
' date fields below convert implicitly.
Option Strict Off
Imports System.Data
Imports LORVAVEX.PROCNASA.Classes
Imports Minetra_BAL = LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace BusinessLayer
Partial Public Class CLS_iCicloDocumentosPendientesBAL

    ''' <summary>
    ''' Metodo de firmado de documentos en el backprocess
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SignDocument()
        ' Everything below runs inside one Try. A failure on any cycle, station or document stops
        ' the whole pass at that point. Writes already made for earlier documents are not reversed
        ' by this method, and the Catch at the end rethrows with the method name prepended.
        Try
            ' The business objects are created once per call and shared by every loop below. Calls
            ' that touch a per-cycle table take the table name as an argument rather than holding
            ' it in the object.
            Dim oWorkFlow As New CLS_iCicloAutorizacionesBAL
            'objetos de negocio 
            Dim oStationsBAL As New CLS_iCicloConfigEstacionesBAL
            Dim oGroupsBAL As New CLS_iCicloConfigGruposFirmantesBAL
            Dim oUsersBAL As New CLS_iCicloConfigUsuariosFirmantesBAL
            Dim oPendientesBAL As New CLS_iCicloDocumentosPendientesBAL
            Dim oFirmadosBAL As New CLS_iCicloDocumentosFirmadosBAL
            Dim oIntermedioBAL As New CLS_iCicloIntemedioBAL
            Dim oBitacoraBAL As New CLS_iCicloBitacoraBAL
            Dim oFinalizadosBAL As New CLS_iCicloDocumentosFinalizadosBAL
            ' oRulesBAL is only asked for the rules of one station at a time. The rest of the
            ' routing decision is made here from each rule's ClaveEstacionDestino.
            Dim oRulesBAL As New CLS_iCicloReglasBAL
            Dim otrProcessBAL As New CLS_iCicloProcesosBAL
            Dim oFunctions As New Funciones.CLS_FuncionesBAL
            ' oStationProcessBAL supplies the processes attached to one station, and otrProcessBAL
            ' those attached to the whole cycle. Both lists are filtered to TipoProceso
            ' Actualizacion before anything runs.
            Dim oStationProcessBAL As New CLS_iCicloProcesosEstacionesBAL
            'objetos de entidad
            Dim oInfoBitacora As CLS_iCicloBitacoraInfo
            ' oInfoBitacora is reassigned by each log write. In the unordered branch its
            ' Iniciales, UsuarioFirmante, ClaveEstacion and ClaveGrupo are read back to build the
            ' document that leaves the station, so the order of log writes decides those values.
            Dim oInfoStation As CLS_iCicloConfigEstacionesInfo

            'objetos colecciones
            Dim oListOfStationsEnabled As New List(Of CLS_iCicloConfigEstacionesInfo)
            Dim oListWorkFlow As List(Of CLS_iCicloAutorizacionesInfo)
            Dim oListRules As List(Of CLS_iCicloReglasInfo)
            Dim oListProcess As New List(Of CLS_iCicloProcesosInfo)
            Dim oListStationProcess As List(Of CLS_iCicloProcesosEstacionesInfo)
            ' lstoListStationsEnabled holds the enabled stations of the current cycle. It is the
            ' list searched for the chained station, the next station by order and the station
            ' flagged EstacionFinal.
            Dim lstoListStationsEnabled As List(Of CLS_iCicloConfigEstacionesInfo)

            'varaibles
            Dim strIniciales = ""
            Dim strUsuario = ""
            ' These names start empty and are rebuilt for each cycle before any table is read or
            ' written.
            Dim strPendientesName = ""
            Dim strFirmadosName = ""
            Dim strCancelName = ""
            Dim strBitacoraName = ""
            Dim strFinalizadosName = ""

            'objetos para guardado fisico
            Dim eFirmado As CLS_iCicloDocumentosFirmadosInfo
            ' eFinalizado is built from the document being finished and is passed on to the
            ' cycle-level stored procedures through its DocumentoId.
            Dim eFinalizado As CLS_iCicloDocumentosFinalizadosInfo

            ' FechaFirma carries a signing time into the finished record and its log entry, always
            ' formatted as yyyy-MM-dd H:mm:ss. A signature at 9:05:07 keeps the single-digit hour
            ' 9, while minutes and seconds always have two digits.
            Dim FechaFirma As DateTime

            Dim NewCyStationPending As CLS_iCicloDocumentosPendientesInfo
            ' ListNewCyStationPending receives what ValidateRuleToDocument returns and is only
            ' tested for content; the records actually saved come from AssignNewPending.
            Dim ListNewCyStationPending As List(Of CLS_iCicloDocumentosPendientesInfo)
            ' StationFirst is the highest OrdenEstacion of the cycle minus one. Comparing a
            ' station's order with it decides whether the station finishes a document or routes it
            ' on.
            Dim StationFirst As Integer = 0
            ' FlagCycle records, in the unordered branch, that a rule already routed or finished
            ' the document, so the default next-station assignment is skipped.
            Dim FlagCycle As Boolean = False
            ' ClaveEstacionDestino is declared once for the whole call and is overwritten each
            ' time a rule-driven finish names the final station.
            Dim ClaveEstacionDestino As String = ""

            ' All workflow cycles are loaded once at the start. The list is not re-read during the
            ' pass.
            oListWorkFlow = oWorkFlow.GetEntityObjectList
            ' When the shared global user is empty, it is filled with a fixed initials and login
            ' pair. gUsuario is process-wide state, so this assignment stays in place after the
            ' call and other code reading it sees the same object.
            If LORVAVEX.PROCNASA.GLOBAL.gUsuario Is Nothing Then
                LORVAVEX.PROCNASA.GLOBAL.gUsuario = New CLS_USUARIO
                LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales = "LORVAVEX"
                LORVAVEX.PROCNASA.GLOBAL.gUsuario.Login = "LORVAVEX"
            End If
            ' A Nothing or empty cycle list ends the pass without touching any table.
            If oListWorkFlow IsNot Nothing AndAlso oListWorkFlow.Count > 0 Then

                For Each eCycle In oListWorkFlow

                    ' Only cycles with Pausado False and Finalizado True enter the signing logic.
                    ' Any other cycle is skipped entirely, including its stations and pending
                    ' documents.
                    If (Not eCycle.Pausado And eCycle.Finalizado) Then
                        '*************************primera busqueda de estaciones*************************
                        lstoListStationsEnabled = oStationsBAL.GetStationsList(eCycle.Clave)

                        ' Example: for a cycle whose Clave is C7, the pending table becomes
                        ' iCicloDocumentosPendientes_C7 and the log table becomes
                        ' iCicloBitacora_C7. Every Save, Delete2 and lookup below that takes one
                        ' of these names works only on that cycle's tables.
                        strPendientesName = String.Format("{0}_{1}", "iCicloDocumentosPendientes", eCycle.Clave)
                        strFirmadosName = String.Format("{0}_{1}", "iCicloDocumentosFirmados", eCycle.Clave)
                        strCancelName = String.Format("{0}_{1}", "iCicloDocumentosCancelados", eCycle.Clave)
                        strBitacoraName = String.Format("{0}_{1}", "iCicloBitacora", eCycle.Clave)
                        strFinalizadosName = String.Format("{0}_{1}", "iCicloDocumentosFinalizados", eCycle.Clave)

                        ' A cycle with no enabled stations does nothing. With no stations there is
                        ' no next station to route to and no final station to name in the log.
                        If lstoListStationsEnabled IsNot Nothing AndAlso lstoListStationsEnabled.Count > 0 Then

                            ' The list is known to be non-empty here, so FirstOrDefault returns a
                            ' station. Example: orders 1, 2, 3 and 4 give StationFirst = 3. In the
                            ' followed-order branch, stations 1 and 2 route documents on and
                            ' stations 3 and 4 finish them. In the unordered branch only station 3
                            ' finishes, and the others route.
                            StationFirst = lstoListStationsEnabled.OrderByDescending(Function(x) x.OrdenEstacion).FirstOrDefault().OrdenEstacion - 1

                            ' Stations are visited in ascending OrdenEstacion. Each station's
                            ' pending data is read when that station is reached, after earlier
                            ' stations in this pass have already written their results.
                            For Each stationF In lstoListStationsEnabled.OrderBy(Function(x) x.OrdenEstacion)
                                'listado de grupos por estacion para el ciclo de firmado
                                Dim lstGroups = oGroupsBAL.ListGroupsSignatories(stationF.Clave, eCycle.Clave)
                                'Si hay un grupo en la estación revisar el primer no firmado
                                If lstGroups IsNot Nothing AndAlso lstGroups.Count > 0 Then

                                    ' groupFirmante is the highest OrdenEntrega among the
                                    ' station's groups. Example: groups at orders 1, 2 and 3 give
                                    ' groupFirmante 3. Pendings at orders 1 and 2 are handed to
                                    ' the next group within the station, and a pending at order 3
                                    ' is routed on or finished.
                                    Dim groupFirmante As Integer = CInt(lstGroups.OrderByDescending(Function(x) x.OrdenEntrega).FirstOrDefault().OrdenEntrega)

                                    ' When SeguirOrden is True, groups are handled one after
                                    ' another by OrdenEntrega. When it is False, the Else branch
                                    ' counts signatures per document against a minimum instead.
                                    If stationF.SeguirOrden Then

                                        ' Groups are walked in ascending OrdenEntrega. For each
                                        ' group, only its pendings with status EnProceso in this
                                        ' cycle's pending table are taken.
                                        For Each group In lstGroups.OrderBy(Function(x) x.OrdenEntrega)

                                            'obtenemos los info de pendientes a firmar
                                            Dim oListPedientesAFirmar = GetListEntityObjectDP(eCycle.Clave, stationF.Clave, group.ClaveGrupo, CLS_EnumInfo.EstatusDocumentoDigital.EnProceso, strPendientesName)

                                            ' A group with no EnProceso pending is passed over;
                                            ' nothing is signed or routed for it.
                                            If oListPedientesAFirmar IsNot Nothing AndAlso oListPedientesAFirmar.Count > 0 Then
                                                'obtenemos los grupos firmante de cada estacion
                                                ' This is the first group at the next delivery order, found as the
                                                ' escalation finds it (ExistOnMoved: OrdenEntrega + 1).
                                                Dim ListGruposFirmantes = lstGroups.FindAll(AddressOf group.ExistOnMoved).Take(1).ToList()
                                                'obtenemos los usuarios de firma
                                                Dim LstUserFirm = oUsersBAL.SigningUsersList(ListGruposFirmantes)
                                                ' Each pending is fully processed before the next
                                                ' one: signed, its successor written and the
                                                ' original deleted. A failure partway through leaves
                                                ' earlier documents already moved.
                                                For Each PendienteAFirmar In oListPedientesAFirmar

                                                    ' Clearing these fields per document keeps a user
                                                    ' picked for the previous pending from carrying over
                                                    ' to this one.
                                                    strIniciales = ""
                                                    strUsuario = ""
                                                    ' A pending whose OrdenEntrega is below
                                                    ' groupFirmante is signed once. Then a new
                                                    ' Pendiente record is written at the same station
                                                    ' for the first user of the next group, as
                                                    ' AssignNewPending does for the first group, and the
                                                    ' original is deleted. Continue For skips routing, so
                                                    ' the document does not leave this station in this pass.
                                                    If PendienteAFirmar.OrdenEntrega < groupFirmante Then

                                                        'Convert to Entity class
                                                        eFirmado = oFirmadosBAL.ConvertToEntityObject(PendienteAFirmar, False, False, False)
                                                        'Save register
                                                        oFirmadosBAL.Save(eFirmado, strFirmadosName)
                                                        'save in bitacora
                                                        oInfoBitacora = oFirmadosBAL.ConvertSignToBitacora(eFirmado)
                                                        ' The log entry takes its action time from the
                                                        ' signed record, so the log and the signed table
                                                        ' show the same instant.
                                                        oInfoBitacora.FechaAccion = eFirmado.FechaFirma
                                                        oInfoBitacora.Supervisor = False
                                                        ' GenerateTitle2 builds InfoDocumento from the log
                                                        ' entry's cycle key, BookId and DocumentoId. The
                                                        ' same three values are used for each log write in
                                                        ' this method.
                                                        oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                        If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                        'Fin firmado

                                                        ' obtenemos el primer grupo firmante por cada estacion
                                                        For Each gof In ListGruposFirmantes.OrderBy(Function(x) x.OrdenEntrega)

                                                            ' NewCyStationPending and ListNewPendiente are
                                                            ' recreated for each target group, so the inner save
                                                            ' loop writes exactly the one record built for that
                                                            ' group.
                                                            NewCyStationPending = New CLS_iCicloDocumentosPendientesInfo
                                                            Dim ListNewPendiente As New List(Of CLS_iCicloDocumentosPendientesInfo)
                                                            'Seleccionamos las iniciales
                                                            strIniciales = LstUserFirm.FindAll(Function(x) x.ClaveGrupo = gof.ClaveGrupo).FirstOrDefault().Iniciales
                                                            strUsuario = LstUserFirm.FindAll(Function(x) x.ClaveGrupo = gof.ClaveGrupo).FirstOrDefault().UsuarioGrupo


                                                            'inicio de envio a la siguiente estacion

                                                            NewCyStationPending = LoadNewPendiente(PendienteAFirmar, strIniciales, gof.OrdenEntrega, strUsuario, PendienteAFirmar.ClaveEstacion, gof.ClaveGrupo, CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)
                                                            ' LoadNewPendiente receives the signed pending, the
                                                            ' chosen user, the target group's OrdenEntrega and
                                                            ' ClaveGrupo, the unchanged ClaveEstacion and the
                                                            ' Pendiente status. The document therefore stays at
                                                            ' this station under the next group.
                                                            ListNewPendiente.Add(NewCyStationPending)
                                                            'insert records on iCicloDocumentosPendientes  
                                                            For Each NCS In ListNewPendiente
                                                                ' Each new pending is saved to this cycle's pending
                                                                ' table and then logged, with its FechaEntrega as
                                                                ' the action time.
                                                                oPendientesBAL.Save(NCS, strPendientesName)
                                                                oInfoBitacora = oPendientesBAL.ConvertPendingToBitacora(NCS)
                                                                oInfoBitacora.FechaAccion = NCS.FechaEntrega
                                                                oInfoBitacora.Supervisor = False
                                                                oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                                If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                            Next

                                                            'fin de envio a la siguiente estacion

                                                        Next

                                                        'delete record on iCicloDocumentoPendientes for sing on iCicloDocumentosFirmados
                                                        oPendientesBAL.Delete2(PendienteAFirmar.Id, strPendientesName)


                                                        Continue For

                                                    End If

                                                    ' The routing list and flag are created per pending,
                                                    ' so the routing result of one document never
                                                    ' carries into the next.
                                                    Dim NewPendiente2 As New CLS_iCicloDocumentosPendientesInfo
                                                    Dim ListNewPendiente2 As New List(Of CLS_iCicloDocumentosPendientesInfo)
                                                    ' ValidateReglas2 turns True once a rule with a
                                                    ' configured destination station has produced
                                                    ' results for this document. That suppresses the
                                                    ' default assignment to NextCycleStation.
                                                    Dim ValidateReglas2 As Boolean = False
                                                    'busqueda del elemento actual en la estacion para saber el siguiente


                                                    Dim NextCycleStation = lstoListStationsEnabled.FindAll(Function(x) x.CambiarOrden AndAlso x.SiguienteEstacion = stationF.Clave).FirstOrDefault()
                                                    ' The next station is chosen in three steps. First
                                                    ' comes a station with CambiarOrden set whose
                                                    ' SiguienteEstacion points at this station. If this
                                                    ' station has CambiarOrden itself, that result is
                                                    ' replaced by the station named in its own
                                                    ' SiguienteEstacion, even if that lookup finds
                                                    ' nothing. Otherwise the lowest OrdenEstacion above
                                                    ' the current one fills the gap. Example: current
                                                    ' station 2 with no chains among stations 1 to 3
                                                    ' gives station 3.
                                                    If stationF.CambiarOrden Then
                                                        NextCycleStation = lstoListStationsEnabled.FindAll(Function(x) x.Clave = stationF.SiguienteEstacion).FirstOrDefault()
                                                    End If
                                                    'sin estacion encadenada, la siguiente estacion del ciclo por su orden
                                                    If NextCycleStation Is Nothing Then NextCycleStation = lstoListStationsEnabled.FindAll(Function(x) x.OrdenEstacion > stationF.OrdenEstacion).OrderBy(Function(x) x.OrdenEstacion).FirstOrDefault()

                                                    'validamos reglas en la estacion actual
                                                    oListOfStationsEnabled = New List(Of CLS_iCicloConfigEstacionesInfo)
                                                    ' A fresh one-element list is built each time, so
                                                    ' only the current station's rules are fetched and
                                                    ' rules of a previously handled station are not
                                                    ' included.
                                                    oListOfStationsEnabled.Add(stationF)
                                                    oListRules = oRulesBAL.ListRulesStation(oListOfStationsEnabled)

                                                    ' Stations below StationFirst sign the document and
                                                    ' route it. Stations at or above StationFirst sign
                                                    ' it and finish it in the Else branch.
                                                    If stationF.OrdenEstacion < StationFirst Then

                                                        'firmado

                                                        eFirmado = oFirmadosBAL.ConvertToEntityObject(PendienteAFirmar, False, False, False)
                                                        'Save register
                                                        oFirmadosBAL.Save(eFirmado, strFirmadosName)
                                                        ' FechaFirma keeps this signing time. If a rule
                                                        ' leads to a final station, the finished record and
                                                        ' its log entry then carry the same time as the
                                                        ' signature.
                                                        FechaFirma = eFirmado.FechaFirma
                                                        'save in bitacora
                                                        oInfoBitacora = oFirmadosBAL.ConvertSignToBitacora(eFirmado)
                                                        oInfoBitacora.FechaAccion = eFirmado.FechaFirma
                                                        oInfoBitacora.Supervisor = False
                                                        oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                        If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                        'Fin firmado

                                                        If (oListRules IsNot Nothing AndAlso oListRules.Count > 0) Then


                                                            ' Rules are tried in the order returned. The first
                                                            ' rule whose destination station exists in this
                                                            ' cycle and whose validation yields records decides
                                                            ' the outcome, and later rules are not evaluated.
                                                            For Each oRuleInfo As CLS_iCicloReglasInfo In oListRules
                                                                'validar la configuracion de la estacion destino
                                                                oInfoStation = oStationsBAL.GetEntityObjectByCodeCycleAndCodeStation(eCycle.Clave, oRuleInfo.ClaveEstacionDestino)
                                                                ' A rule whose destination station is not configured
                                                                ' for this cycle is ignored, and the next rule is
                                                                ' tried.
                                                                If (oInfoStation IsNot Nothing) Then
                                                                    'se valida la regla con el documento
                                                                    ListNewCyStationPending = ValidateRuleToDocument(eCycle, oRuleInfo,
                                                                                                                       PendienteAFirmar)

                                                                    ' The returned list is only tested for content. The
                                                                    ' records saved later are the ones AssignNewPending
                                                                    ' adds to ListNewPendiente2, not this list.
                                                                    If (ListNewCyStationPending IsNot Nothing AndAlso ListNewCyStationPending.Count > 0) Then
                                                                        'Verifica si la estacion destino es final en el ciclo de firmado
                                                                        If oInfoStation.EstacionFinal = False Then


                                                                            ' AssignNewPending fills ListNewPendiente2 for the
                                                                            ' rule's destination station. Nothing is saved yet;
                                                                            ' the writes happen after the rule loop.
                                                                            AssignNewPending(eCycle, oInfoStation, PendienteAFirmar, ListNewPendiente2)


                                                                            'fin de envio a la siguiente estacion

                                                                            'cycle finisihed 
                                                                        Else

                                                                            'finalizamos el ciclo
                                                                            EndDocumentCycle(PendienteAFirmar.ClaveCicloEstacion, PendienteAFirmar.DocumentoId, PendienteAFirmar.BookId)


                                                                            'insert reccord on iciclodocumentosfinalizados
                                                                            eFinalizado = oFinalizadosBAL.ConvertToEntityObject(PendienteAFirmar)
                                                                            ' The finished record's FechaEntrega is the signing
                                                                            ' time kept in FechaFirma, with the H:mm:ss pattern,
                                                                            ' so 09:05:07 is stored as 9:05:07.
                                                                            eFinalizado.FechaEntrega = FechaFirma.ToString("yyyy-MM-dd H:mm:ss")
                                                                            'saving record on table 
                                                                            oFinalizadosBAL.Save(eFinalizado, strFinalizadosName)
                                                                            'save into bitacora
                                                                            oInfoBitacora = oFinalizadosBAL.ConvertToBitacora(eFinalizado)
                                                                            ' The first log entry for the finish carries the
                                                                            ' signer's details. The statements that follow reuse
                                                                            ' the same object for a second entry.
                                                                            If oInfoBitacora IsNot Nothing Then
                                                                                oInfoBitacora.FechaAccion = FechaFirma.ToString("yyyy-MM-dd H:mm:ss")
                                                                                oInfoBitacora.Supervisor = False
                                                                                oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                                                oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                                                'añadimos elemento a la bitacoa
                                                                                ClaveEstacionDestino = lstoListStationsEnabled.FindAll(Function(x) x.EstacionFinal).FirstOrDefault().Clave
                                                                                'actualizar registro
                                                                                oInfoBitacora.AIniciales = ""
                                                                                ' The second entry clears the user and group fields
                                                                                ' and takes the first station flagged EstacionFinal
                                                                                ' as its ClaveEstacion. If no enabled station has
                                                                                ' that flag, the lookup just above returns Nothing
                                                                                ' and reading Clave throws.
                                                                                oInfoBitacora.Iniciales = ""
                                                                                oInfoBitacora.UsuarioFirmante = ""
                                                                                oInfoBitacora.UsuarioRechazo = ""
                                                                                oInfoBitacora.ClaveEstacion = ClaveEstacionDestino
                                                                                oInfoBitacora.ClaveGrupo = ""
                                                                                oInfoBitacora.Estatus = 0
                                                                                ' Estatus and Id are both reset to 0 before the same
                                                                                ' object is passed to Save a second time.
                                                                                oInfoBitacora.Id = 0
                                                                                oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                                            End If

                                                                            ' FinalizeDocumentCycle receives the finished entity
                                                                            ' only after the finished record and its log entries
                                                                            ' have been written.
                                                                            FinalizeDocumentCycle(eFinalizado)

                                                                            ' Cycle-level processes are fetched for each
                                                                            ' finished document. Only those of type
                                                                            ' Actualizacion run, each given the finished
                                                                            ' DocumentoId and the flags True and False.
                                                                            oListProcess = otrProcessBAL.GetListProcessObject2(eCycle.Clave)
                                                                            If (oListProcess IsNot Nothing AndAlso oListProcess.Count > 0) Then
                                                                                For Each pro In oListProcess
                                                                                    If pro.TipoProceso = CLS_EnumInfo.TipoProceso.Actualizacion Then
                                                                                        oFunctions.ExecuteStoredProcedure(eCycle, pro, eFinalizado.DocumentoId, True, False)
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                        End If
                                                                        ' Setting the flag and leaving the loop makes the
                                                                        ' first matching rule final for this document.
                                                                        ValidateReglas2 = True
                                                                        Exit For

                                                                    End If

                                                                End If
                                                            Next ' fin de busqueda de reglas

                                                            ' When no rule produced records, including when
                                                            ' every rule's destination was missing, the document
                                                            ' falls back to the station chosen before the rule
                                                            ' check.
                                                            If ValidateReglas2 = False Then

                                                                AssignNewPending(eCycle, NextCycleStation, PendienteAFirmar, ListNewPendiente2)

                                                            End If

                                                        Else

                                                            ' A station without rules always routes to
                                                            ' NextCycleStation.
                                                            AssignNewPending(eCycle, NextCycleStation, PendienteAFirmar, ListNewPendiente2)


                                                        End If

                                                        'insert records on iCicloDocumentosPendientes  
                                                        For Each NCS In ListNewPendiente2
                                                            ' The records gathered by AssignNewPending are saved
                                                            ' and logged before the original pending is deleted.
                                                            ' In the rule-driven finish, nothing is added to
                                                            ' ListNewPendiente2, so only the deletion takes
                                                            ' effect.
                                                            oPendientesBAL.Save(NCS, strPendientesName)
                                                            oInfoBitacora = oPendientesBAL.ConvertPendingToBitacora(NCS)
                                                            oInfoBitacora.FechaAccion = NCS.FechaEntrega
                                                            oInfoBitacora.Supervisor = False
                                                            oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                            If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                        Next

                                                        'delete record on iCicloDocumentoPendientes for sing on iCicloDocumentosFirmados
                                                        oPendientesBAL.Delete2(PendienteAFirmar.Id, strPendientesName)

                                                        ' Station-level Actualizacion processes run after
                                                        ' the document has left this station, whether it was
                                                        ' routed or finished through a rule.
                                                        oListStationProcess = oStationProcessBAL.GetListProcessObjectByStation(eCycle.Clave, stationF.Clave)
                                                        If (oListStationProcess IsNot Nothing AndAlso oListStationProcess.Count > 0) Then
                                                            For Each pro In oListStationProcess
                                                                If pro.TipoProceso = CLS_EnumInfo.TipoProceso.Actualizacion Then
                                                                    oFunctions.ExecuteStoredProcedureByStation(eCycle, pro, PendienteAFirmar.DocumentoId, True, False)
                                                                End If
                                                            Next
                                                        End If

                                                    Else

                                                        'signn document
                                                        FechaFirma = Date.Now
                                                        ' This is the only ConvertToEntityObject call in the
                                                        ' method whose first flag is True. It is used when a
                                                        ' station at or above StationFirst finishes the
                                                        ' document at once.
                                                        eFirmado = oFirmadosBAL.ConvertToEntityObject(PendienteAFirmar, True, False, False)
                                                        'Save register
                                                        oFirmadosBAL.Save(eFirmado, strFirmadosName)
                                                        'save in bitacora
                                                        oInfoBitacora = oFirmadosBAL.ConvertSignToBitacora(eFirmado)
                                                        oInfoBitacora.FechaAccion = eFirmado.FechaFirma
                                                        oInfoBitacora.Supervisor = False
                                                        oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                        If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                        'Fin firmado

                                                        FechaFirma = eFirmado.FechaFirma


                                                        'delete record
                                                        oPendientesBAL.Delete2(PendienteAFirmar.Id, strPendientesName)

                                                        'finalize cycle

                                                        'ending document cycle
                                                        EndDocumentCycle(PendienteAFirmar.ClaveCicloEstacion, PendienteAFirmar.DocumentoId, PendienteAFirmar.BookId)

                                                        'insert reccord on iciclodocumentosfinalizados
                                                        eFinalizado = oFinalizadosBAL.ConvertToEntityObject(PendienteAFirmar)
                                                        ' FechaEntrega takes the signed record's FechaFirma,
                                                        ' copied into FechaFirma just above, with the same
                                                        ' yyyy-MM-dd H:mm:ss pattern.
                                                        eFinalizado.FechaEntrega = FechaFirma.ToString("yyyy-MM-dd H:mm:ss")
                                                        'saving record on table 
                                                        oFinalizadosBAL.Save(eFinalizado, strFinalizadosName)
                                                        'save into bitacora
                                                        oInfoBitacora = oFinalizadosBAL.ConvertToBitacora(eFinalizado)
                                                        oInfoBitacora.FechaAccion = FechaFirma.ToString("yyyy-MM-dd H:mm:ss")

                                                        ' Inside this block the finish is logged twice: once
                                                        ' with the signer's details, and once more with
                                                        ' cleared user fields under the final station's key.
                                                        If oInfoBitacora IsNot Nothing Then
                                                            oInfoBitacora.Supervisor = False
                                                            oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                            oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                            'añadimos elemento a la bitacoa
                                                            Dim clvActual As String = lstoListStationsEnabled.FindAll(Function(x) x.EstacionFinal).FirstOrDefault().Clave
                                                            'actualizar registro
                                                            oInfoBitacora.AIniciales = ""
                                                            oInfoBitacora.Iniciales = ""
                                                            oInfoBitacora.UsuarioFirmante = ""
                                                            oInfoBitacora.UsuarioRechazo = ""
                                                            oInfoBitacora.ClaveEstacion = clvActual
                                                            oInfoBitacora.ClaveGrupo = ""
                                                            oInfoBitacora.Estatus = 0
                                                            oInfoBitacora.Id = 0
                                                            ' As in the rule-driven finish, this second save
                                                            ' uses Estatus 0, Id 0 and the key of the first
                                                            ' EstacionFinal station.
                                                            oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                        End If

                                                        FinalizeDocumentCycle(eFinalizado)


                                                        ' Only cycle-level Actualizacion processes run here.
                                                        ' The station-level list used in the routing path is
                                                        ' not consulted when the document finishes at this
                                                        ' station.
                                                        oListProcess = otrProcessBAL.GetListProcessObject2(eCycle.Clave)
                                                        If (oListProcess IsNot Nothing AndAlso oListProcess.Count > 0) Then
                                                            For Each pro In oListProcess
                                                                If pro.TipoProceso = CLS_EnumInfo.TipoProceso.Actualizacion Then
                                                                    oFunctions.ExecuteStoredProcedure(eCycle, pro, eFinalizado.DocumentoId, True, False)

                                                                End If
                                                            Next
                                                        End If

                                                    End If
                                                Next
                                            Else


                                            End If 'fin de busqueda de pendientes a firmar

                                        Next 'obtenemos el primer grupo firmante

                                    Else ' sin inconformidad estacion de firmantes sin orden

                                        ' OrdenDeEntrega is a DataTable with one row per delivery
                                        ' order of the station, read through its Orden column. Its
                                        ' row count is the default signature minimum.
                                        Dim OrdenDeEntrega = oGroupsBAL.GetOrdenEntregaByCycleAndStation(eCycle.Clave, stationF.Clave)
                                        'info pendientes
                                        Dim oInfoPendiente = oPendientesBAL.GetListEntityObjectDPSingle(eCycle.Clave, stationF.Clave, strPendientesName)
                                        'info firmados
                                        Dim oInfoFirmado = oFirmadosBAL.GetListEntityObjectDPSingle(eCycle.Clave, stationF.Clave, strFirmadosName)
                                        'obtener listado de pendientes
                                        Dim lstoListPendientes = GetListEntityObjectDPByCyCleAndStation(eCycle.Clave, stationF.Clave, strPendientesName)
                                        'listado de firmados
                                        Dim lstoListFirmados = oFirmadosBAL.GetListEntityObjectDPByCyCleAndStation(eCycle.Clave, stationF.Clave, strFirmadosName)

                                        ' counterPending counts the signatures for the document
                                        ' row being handled and is reset at the start of each row.
                                        Dim counterPending = 0
                                        Dim SignMinimun = 0
                                        ' Example: FirmasMinimas 2 requires two counted
                                        ' signatures. FirmasMinimas 0 on a station with three
                                        ' delivery orders requires three.
                                        If stationF.FirmasMinimas > 0 Then
                                            SignMinimun = stationF.FirmasMinimas
                                        Else
                                            SignMinimun = OrdenDeEntrega.Rows.Count
                                        End If

                                        'sign existing
                                        If (oInfoPendiente IsNot Nothing AndAlso oInfoPendiente.Rows.Count > 0) Then
                                            ' IsSecond limits the counting of earlier independent
                                            ' signatures to the first group of each delivery order
                                            ' when no explicit minimum is set. It is reset at the
                                            ' start of every order.
                                            Dim IsSecond As Boolean
                                            ' Each row is one pending document at the station.
                                            ' Every group of every delivery order is checked for
                                            ' it before deciding whether it moves on.
                                            For Each rG As DataRow In oInfoPendiente.Rows
                                                ' Each document counts its own signatures.
                                                counterPending = 0

                                                ' Delivery orders are walked in the row order of the
                                                ' DataTable. Orden is converted with CInt to fetch
                                                ' the groups of that order.
                                                For Each rEG As DataRow In OrdenDeEntrega.Rows
                                                    IsSecond = False
                                                    Dim groupsF = oGroupsBAL.GetEntityObject(eCycle.Clave, stationF.Clave, CInt(rEG.Item("Orden")))
                                                    ' A delivery order that returns no groups adds
                                                    ' nothing to the count.
                                                    If (groupsF IsNot Nothing AndAlso groupsF.Count > 0) Then
                                                        For Each GF In groupsF

                                                            ' Fresh lists per group mean that, when the signed
                                                            ' list is empty, listFirmadosNotMan stays an empty
                                                            ' list and each signing below adds to the count.
                                                            Dim listPendientes = New List(Of CLS_iCicloDocumentosPendientesInfo)
                                                            Dim listFirmado As New List(Of CLS_iCicloDocumentosFirmadosInfo)
                                                            Dim listFirmadosNotMan As New List(Of CLS_iCicloDocumentosFirmadosInfo)

                                                            'buscamos Pendinte a firmar
                                                            If (lstoListPendientes IsNot Nothing AndAlso lstoListPendientes.Count > 0) Then
                                                                ' With Option Strict Off, comparing the typed
                                                                ' properties with the DataRow items is done
                                                                ' late-bound. A row value that cannot be compared
                                                                ' raises an exception.
                                                                listPendientes = lstoListPendientes.FindAll(Function(x) x.DocumentoId = rG.Item("DocumentoId") AndAlso
                                                                                                                        x.BookId = rG.Item("BookId") AndAlso
                                                                                                                        x.ClaveCicloEstacion = rG.Item("ClaveCicloEstacion") AndAlso
                                                                                                                       x.ClaveEstacion = rG.Item("ClaveEstacion") AndAlso
                                                                                                                       x.ClaveGrupo = GF.ClaveGrupo)
                                                            End If

                                                            'buscamos si tiene firmas independientes
                                                            If (lstoListFirmados IsNot Nothing AndAlso lstoListFirmados.Count > 0) Then
                                                                ' Only entries with FirmaMancomunada False count as
                                                                ' earlier independent signatures for this document
                                                                ' and group.
                                                                listFirmado = lstoListFirmados.FindAll(Function(x) x.DocumentoId = rG.Item("DocumentoId") AndAlso
                                                                                                                   x.BookId = rG.Item("BookId") AndAlso
                                                                                                                   x.ClaveCicloEstacion = rG.Item("ClaveCicloEstacion") AndAlso
                                                                                                                  x.ClaveEstacion = rG.Item("ClaveEstacion") AndAlso
                                                                                                                  x.ClaveGrupo = GF.ClaveGrupo AndAlso
                                                                                                                  x.FirmaMancomunada = False)


                                                                ' Example: delivery order 1 has groups A and B, each
                                                                ' holding one earlier independent signature. With
                                                                ' FirmasMinimas 2 both add, giving 2. With
                                                                ' FirmasMinimas 0 only A, the first group visited,
                                                                ' adds, giving 1.
                                                                If stationF.FirmasMinimas > 0 Then
                                                                    If listFirmado IsNot Nothing AndAlso listFirmado.Count > 0 Then
                                                                        counterPending = counterPending + listFirmado.Count
                                                                    End If
                                                                Else
                                                                    If Not IsSecond Then
                                                                        If listFirmado IsNot Nothing AndAlso listFirmado.Count > 0 Then
                                                                            counterPending = counterPending + listFirmado.Count
                                                                        End If
                                                                        ' IsSecond turns True after the first group is
                                                                        ' inspected even if it had no signature. When
                                                                        ' FirmasMinimas is 0, later groups of the same order
                                                                        ' are therefore never counted.
                                                                        IsSecond = True
                                                                    End If
                                                                End If

                                                            End If

                                                            ' Only a group that still has a pending for this
                                                            ' document signs now. Groups without one only
                                                            ' contributed through the count above.
                                                            If listPendientes.Count > 0 Then

                                                                For Each ListP In listPendientes

                                                                    ' listFirmadosNotMan collects entries with
                                                                    ' FirmaMancomunada True for this document and group.
                                                                    ' Its size decides whether the signing below adds to
                                                                    ' the count.
                                                                    If lstoListFirmados IsNot Nothing AndAlso lstoListFirmados.Count > 0 Then


                                                                        listFirmadosNotMan = lstoListFirmados.FindAll(Function(x) x.DocumentoId = rG.Item("DocumentoId") AndAlso
                                                                               x.BookId = rG.Item("BookId") AndAlso
                                                                               x.ClaveCicloEstacion = rG.Item("ClaveCicloEstacion") AndAlso
                                                                               x.ClaveEstacion = rG.Item("ClaveEstacion") AndAlso
                                                                               x.ClaveGrupo = GF.ClaveGrupo AndAlso
                                                                               x.FirmaMancomunada = True)

                                                                    End If

                                                                    ' FechaFirmaN is taken once per signed pending. It
                                                                    ' is reused as the date of any joint signatures
                                                                    ' recorded for other groups below.
                                                                    Dim FechaFirmaN As DateTime = Date.Now
                                                                    eFirmado = oFirmadosBAL.ConvertToEntityObject(ListP, False, False, False)
                                                                    'Save register
                                                                    oFirmadosBAL.Save(eFirmado, strFirmadosName)
                                                                    ' FechaFirma is updated so that a finish later in
                                                                    ' this document's handling uses this signing time
                                                                    ' for FechaEntrega.
                                                                    FechaFirma = FechaFirmaN
                                                                    'save in bitacora
                                                                    oInfoBitacora = oFirmadosBAL.ConvertSignToBitacora(eFirmado)
                                                                    oInfoBitacora.FechaAccion = eFirmado.FechaFirma
                                                                    oInfoBitacora.Supervisor = False
                                                                    oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                                    If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                                    'Fin firmado
                                                                    'delete record
                                                                    oPendientesBAL.Delete2(ListP.Id, strPendientesName)
                                                                    ' The pending just signed adds one to the count only
                                                                    ' if no FirmaMancomunada entry exists for this
                                                                    ' document and group. Example: minimum 2 and one
                                                                    ' earlier independent signature counted; this
                                                                    ' signing adds 1, counterPending reaches 2, and the
                                                                    ' block below runs.
                                                                    If listFirmadosNotMan IsNot Nothing AndAlso listFirmadosNotMan.Count = 0 Then
                                                                        counterPending = counterPending + 1
                                                                    End If


                                                                    'contador de firmados
                                                                    If counterPending >= SignMinimun Then
                                                                        ' The check sits inside the per-pending loop, so it
                                                                        ' runs again after each later signing once the
                                                                        ' minimum is met. It closes out every other group of
                                                                        ' the same delivery order for this document.
                                                                        For Each groupS In groupsF
                                                                            If groupS.ClaveGrupo <> GF.ClaveGrupo Then
                                                                                ' ValidateDocumentPending returns a positive Id when
                                                                                ' the other group still has a pending for this
                                                                                ' document. Zero or less leads to the
                                                                                ' joint-signature path.
                                                                                Dim Documento = ValidateDocumentPending(rG.Item("BookId"), rG.Item("DocumentoId"), rG.Item("ClaveCicloEstacion"), rG.Item("ClaveEstacion"),
                                                                    groupS.ClaveGrupo, strPendientesName)
                                                                                If Documento > 0 Then
                                                                                    ' The other group's pending is reloaded by Id from
                                                                                    ' the table rather than taken from
                                                                                    ' lstoListPendientes. It is then signed, logged and
                                                                                    ' deleted like a normal signature.
                                                                                    Dim ePendienteS = oPendientesBAL.GetEntityObject(Documento, strPendientesName)
                                                                                    Dim eFirmadoS = oFirmadosBAL.ConvertToEntityObject(ePendienteS, False, False, False)
                                                                                    'Save register
                                                                                    oFirmadosBAL.Save(eFirmadoS, strFirmadosName)
                                                                                    'save in bitacora
                                                                                    oInfoBitacora = oFirmadosBAL.ConvertSignToBitacora(eFirmadoS)
                                                                                    ' The log entry uses the signed record's FechaFirma
                                                                                    ' as its action time, as for the main signature.
                                                                                    oInfoBitacora.FechaAccion = eFirmadoS.FechaFirma
                                                                                    oInfoBitacora.Supervisor = False
                                                                                    oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                                                    If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                                                    oPendientesBAL.Delete2(ePendienteS.Id, strPendientesName)
                                                                                    ' Signed here, so its own group's turn below does not sign it again.
                                                                                    lstoListPendientes.RemoveAll(Function(x) x.Id = ePendienteS.Id)
                                                                                Else

                                                                                    'validamos no firmado manc.

                                                                                    Dim NoMancomunadoShq = GetListEntityObjectDP2(rG.Item("ClaveCicloEstacion"), rG.Item("ClaveEstacion"), groupS.ClaveGrupo, rG.Item("BookId"), rG.Item("DocumentoId"), strPendientesName)

                                                                                    ' GetListEntityObjectDP2 returns one entity or
                                                                                    ' Nothing. A joint signature is recorded for that
                                                                                    ' group only when an entity is returned.
                                                                                    If NoMancomunadoShq IsNot Nothing Then

                                                                                        ' The entity is marked signed, dated FechaFirmaN and
                                                                                        ' given an encrypted signature over DocumentoId,
                                                                                        ' Iniciales, ClaveCicloEstacion and that date joined
                                                                                        ' by |. Estatus 4 and FirmaMancomunada True are set
                                                                                        ' on both it and its signed copy.
                                                                                        NoMancomunadoShq.Firmado = True
                                                                                        NoMancomunadoShq.FechaFirma = FechaFirmaN.ToString("yyyy-MM-dd H:mm:ss")
                                                                                        NoMancomunadoShq.FirmaEncriptada = Minetra_BAL.CLS_Encryption.Encrypt(String.Format("{0}|{1}|{2}|{3}", NoMancomunadoShq.DocumentoId, NoMancomunadoShq.Iniciales, NoMancomunadoShq.ClaveCicloEstacion, FechaFirmaN.ToString("yyyy-MM-dd H:mm:ss")))
                                                                                        NoMancomunadoShq.Estatus = 4
                                                                                        NoMancomunadoShq.FirmaSuperior = False
                                                                                        NoMancomunadoShq.FirmaMancomunada = True

                                                                                        ' The conversion's last flag is True only on the
                                                                                        ' joint paths. The copy's flags and Estatus are then
                                                                                        ' set explicitly, so the saved signed record carries
                                                                                        ' them whatever the conversion copied.
                                                                                        Dim eFirmadoS = oFirmadosBAL.ConvertToEntityObject(NoMancomunadoShq, False, False, True)
                                                                                        eFirmadoS.FirmaMancomunada = True
                                                                                        eFirmadoS.FirmaSuperior = False
                                                                                        eFirmadoS.Estatus = 4

                                                                                        oFirmadosBAL.Save(eFirmadoS, strFirmadosName)

                                                                                        'save in bitacora
                                                                                        oInfoBitacora = oFirmadosBAL.ConvertSignToBitacora(eFirmadoS)
                                                                                        oInfoBitacora.FechaAccion = eFirmadoS.FechaFirma
                                                                                        oInfoBitacora.Supervisor = False
                                                                                        oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                                                        If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                                                        oPendientesBAL.Save(NoMancomunadoShq, "")
                                                                                        oInfoBitacora = oPendientesBAL.ConvertPendingToBitacora(NoMancomunadoShq)

                                                                                        ' The updated pending is logged with its
                                                                                        ' FechaEntrega as the action time. The signed record
                                                                                        ' was logged just before with its FechaFirma.
                                                                                        oInfoBitacora.FechaAccion = NoMancomunadoShq.FechaEntrega
                                                                                        oInfoBitacora.Supervisor = False
                                                                                        oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                                                        If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                                                    End If


                                                                                End If
                                                                            Else

                                                                                ' For the group that just signed,
                                                                                ' ValidateDocumentPending2 is called without a group
                                                                                ' and returns the pendings for this document at this
                                                                                ' station. Each returned pending is turned into a
                                                                                ' joint signature.
                                                                                Dim lstoPendiente = ValidateDocumentPending2(rG.Item("BookId"), rG.Item("DocumentoId"), rG.Item("ClaveCicloEstacion"), rG.Item("ClaveEstacion"), strPendientesName)
                                                                                If (lstoPendiente IsNot Nothing AndAlso lstoPendiente.Count > 0) Then
                                                                                    For Each iPendiente In lstoPendiente
                                                                                        ' These fields use the same date, encryption input
                                                                                        ' and status values as the other joint path, so both
                                                                                        ' produce matching records.
                                                                                        iPendiente.Firmado = True
                                                                                        iPendiente.FechaFirma = FechaFirmaN.ToString("yyyy-MM-dd H:mm:ss")
                                                                                        iPendiente.FirmaEncriptada = Minetra_BAL.CLS_Encryption.Encrypt(String.Format("{0}|{1}|{2}|{3}", iPendiente.DocumentoId, iPendiente.Iniciales, iPendiente.ClaveCicloEstacion, FechaFirmaN.ToString("yyyy-MM-dd H:mm:ss")))
                                                                                        iPendiente.Estatus = 4
                                                                                        iPendiente.FirmaSuperior = False
                                                                                        iPendiente.FirmaMancomunada = True

                                                                                        ' This path saves the signed record without a log
                                                                                        ' entry of its own. Only the pending update below is
                                                                                        ' logged.
                                                                                        Dim eFirmadoS = oFirmadosBAL.ConvertToEntityObject(iPendiente, False, False, True)
                                                                                        eFirmadoS.FirmaMancomunada = True
                                                                                        eFirmadoS.FirmaSuperior = False
                                                                                        eFirmadoS.Estatus = 4

                                                                                        oFirmadosBAL.Save(eFirmadoS, strFirmadosName)

                                                                                        oPendientesBAL.Save(iPendiente, "")
                                                                                        oInfoBitacora = oPendientesBAL.ConvertPendingToBitacora(iPendiente)

                                                                                        oInfoBitacora.FechaAccion = iPendiente.FechaEntrega
                                                                                        oInfoBitacora.Supervisor = False
                                                                                        oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                                                        If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                                                    Next
                                                                                End If
                                                                            End If


                                                                        Next
                                                                    End If

                                                                Next ' next pendiente
                                                            End If

                                                        Next ' next group firmante
                                                    End If
                                                Next ' next Orden de entrega

                                                ' The document moves on once the counter reaches
                                                ' SignMinimun, as the signing block above does.
                                                If counterPending >= SignMinimun Then

                                                    ' eP represents the document as it leaves the
                                                    ' station. Its keys come from the document row and
                                                    ' the cycle; user, station and group come from the
                                                    ' last log entry written.
                                                    Dim eP As New CLS_iCicloDocumentosPendientesInfo
                                                    eP = New CLS_iCicloDocumentosPendientesInfo
                                                    Dim ListP As New List(Of CLS_iCicloDocumentosPendientesInfo)
                                                    eP.BookId = CInt(rG.Item("BookId"))
                                                    eP.DocumentoId = CInt(rG.Item("DocumentoId"))
                                                    eP.ClaveCicloEstacion = eCycle.Clave
                                                    ' oInfoBitacora here is whichever log object was
                                                    ' assigned last in this call. If no log write has
                                                    ' happened yet, it is Nothing and reading Iniciales
                                                    ' throws into the outer Catch.
                                                    eP.Iniciales = oInfoBitacora.Iniciales
                                                    eP.UsuarioFirmante = oInfoBitacora.UsuarioFirmante
                                                    eP.ClaveEstacion = oInfoBitacora.ClaveEstacion
                                                    eP.ClaveGrupo = oInfoBitacora.ClaveGrupo

                                                    ' Only the station exactly one below the highest
                                                    ' OrdenEstacion finishes documents here. Every other
                                                    ' station, the highest one included, routes them.
                                                    If stationF.OrdenEstacion = StationFirst Then
                                                        'finalize cycle

                                                        'ending document cycle
                                                        EndDocumentCycle(eP.ClaveCicloEstacion, eP.DocumentoId, eP.BookId)


                                                        'insert reccord on iciclodocumentosfinalizados
                                                        eFinalizado = oFinalizadosBAL.ConvertToEntityObject(eP)
                                                        ' FechaFirma is the time of the most recent signing
                                                        ' anywhere in this call. That is this document's
                                                        ' last signing when it was signed in this pass.
                                                        eFinalizado.FechaEntrega = FechaFirma.ToString("yyyy-MM-dd H:mm:ss")
                                                        'saving record on table 
                                                        oFinalizadosBAL.Save(eFinalizado, strFinalizadosName)
                                                        'save into bitacora
                                                        oInfoBitacora = oFinalizadosBAL.ConvertToBitacora(eFinalizado)
                                                        oInfoBitacora.FechaAccion = FechaFirma.ToString("yyyy-MM-dd H:mm:ss")
                                                        If oInfoBitacora IsNot Nothing Then
                                                            oInfoBitacora.Supervisor = False
                                                            oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                            oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)


                                                            'añadimos elemento a la bitacoa
                                                            Dim clvActual As String = lstoListStationsEnabled.FindAll(Function(x) x.EstacionFinal).FirstOrDefault().Clave
                                                            'actualizar registro
                                                            oInfoBitacora.AIniciales = ""
                                                            ' As in the other finishing paths, a second log
                                                            ' entry is saved with cleared user fields, the final
                                                            ' station's key, Estatus 0 and Id 0.
                                                            oInfoBitacora.Iniciales = ""
                                                            oInfoBitacora.UsuarioFirmante = ""
                                                            oInfoBitacora.UsuarioRechazo = ""
                                                            oInfoBitacora.ClaveEstacion = clvActual
                                                            oInfoBitacora.ClaveGrupo = ""
                                                            oInfoBitacora.Estatus = 0
                                                            oInfoBitacora.Id = 0
                                                            oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                        End If
                                                        ' FinalizeDocumentCycle and the cycle processes run
                                                        ' even when the finished log entry was Nothing,
                                                        ' because they sit outside that If.
                                                        FinalizeDocumentCycle(eFinalizado)


                                                        oListProcess = otrProcessBAL.GetListProcessObject2(eCycle.Clave)
                                                        If (oListProcess IsNot Nothing AndAlso oListProcess.Count > 0) Then
                                                            For Each pro In oListProcess
                                                                If pro.TipoProceso = CLS_EnumInfo.TipoProceso.Actualizacion Then
                                                                    oFunctions.ExecuteStoredProcedure(eCycle, pro, eFinalizado.DocumentoId, True, False)

                                                                End If
                                                            Next
                                                        End If


                                                    Else
                                                        ' FlagCycle is reset per document, so a rule match
                                                        ' for the previous document cannot suppress this
                                                        ' one's default routing.
                                                        FlagCycle = False
                                                        Dim ListNewCyStationPendingSig As List(Of CLS_iCicloDocumentosPendientesInfo)

                                                        'busqueda del elemento actual en la estacion para saber el siguiente

                                                        Dim NextCycleStation = lstoListStationsEnabled.FindAll(Function(x) x.CambiarOrden AndAlso x.SiguienteEstacion = stationF.Clave).FirstOrDefault()

                                                        'buscamos grupos firmantes con el orden de entrega 1

                                                        Dim fistgroup = lstGroups.FindAll(Function(x) x.OrdenEntrega = 1).FirstOrDefault()

                                                        ' Because of the filter above, any station found has
                                                        ' CambiarOrden True. The lookup by this station's
                                                        ' SiguienteEstacion therefore always runs; without a
                                                        ' chain the station that follows by OrdenEstacion is used.
                                                        If NextCycleStation Is Nothing OrElse NextCycleStation.CambiarOrden Then
                                                            ' se hace nuevamente la busqueda de la siguiente estacion en base a la clave del proceso de orden de cambio
                                                            NextCycleStation = lstoListStationsEnabled.FindAll(Function(x) x.Clave = stationF.SiguienteEstacion).FirstOrDefault()
                                                        End If
                                                        ' With no chained station and no higher
                                                        ' OrdenEstacion, NextCycleStation stays Nothing. The
                                                        ' group lookup below reads its Clave and then throws
                                                        ' into the outer Catch.
                                                        If NextCycleStation Is Nothing Then NextCycleStation = lstoListStationsEnabled.FindAll(Function(x) x.OrdenEstacion > stationF.OrdenEstacion).OrderBy(Function(x) x.OrdenEstacion).FirstOrDefault()

                                                        'inicio de envio a la siguiente estacion

                                                        lstGroups = oGroupsBAL.ListGroupsSignatories(NextCycleStation.Clave, eCycle.Clave)
                                                        'obtenemos los usuarios de firma que pertenescan 
                                                        Dim ListUserSignature = oUsersBAL.SigningUsersList(lstGroups)
                                                        ' lstGroups is reassigned to the next station's
                                                        ' groups. fistgroup is that station's group with
                                                        ' OrdenEntrega 1, or Nothing if there is none.
                                                        fistgroup = lstGroups.FindAll(Function(x) x.OrdenEntrega = 1).FirstOrDefault()

                                                        'validamos reglas en la estacion
                                                        oListOfStationsEnabled = New List(Of CLS_iCicloConfigEstacionesInfo)
                                                        ' The rules are still those of the current station,
                                                        ' not of the next station just looked up.
                                                        oListOfStationsEnabled.Add(stationF)
                                                        oListRules = oRulesBAL.ListRulesStation(oListOfStationsEnabled)

                                                        If (oListRules IsNot Nothing AndAlso oListRules.Count > 0) Then

                                                            ' This is the same first-match rule loop as in the
                                                            ' ordered branch, applied to eP instead of a stored
                                                            ' pending.
                                                            For Each oRuleInfo As CLS_iCicloReglasInfo In oListRules
                                                                'validar la configuracion de la estacion destino
                                                                oInfoStation = oStationsBAL.GetEntityObjectByCodeCycleAndCodeStation(eCycle.Clave, oRuleInfo.ClaveEstacionDestino)
                                                                If (oInfoStation IsNot Nothing) Then
                                                                    'se valida la regla con el documento
                                                                    ListNewCyStationPendingSig = ValidateRuleToDocument(eCycle, oRuleInfo,
                                                                                                                       eP)

                                                                    If (ListNewCyStationPendingSig IsNot Nothing AndAlso ListNewCyStationPendingSig.Count > 0) Then
                                                                        'Verifica si la estacion destino es final en el ciclo de firmado
                                                                        If oInfoStation.EstacionFinal = False Then


                                                                            ' AssignNewPending adds the routed records to ListP.
                                                                            ' They are saved after the rule loop.
                                                                            AssignNewPending(eCycle, oInfoStation, eP, ListP)

                                                                            'fin de envio a la siguiente estacion

                                                                            'cycle finisihed 
                                                                        Else

                                                                            'finalizamos el ciclo
                                                                            EndDocumentCycle(eP.ClaveCicloEstacion, eP.DocumentoId, eP.BookId)


                                                                            'insert reccord on iciclodocumentosfinalizados
                                                                            eFinalizado = oFinalizadosBAL.ConvertToEntityObject(eP)
                                                                            ' FechaEntrega and the log's action time both come
                                                                            ' from FechaFirma, so the two show the same moment.
                                                                            eFinalizado.FechaEntrega = FechaFirma.ToString("yyyy-MM-dd H:mm:ss")
                                                                            'saving record on table 
                                                                            oFinalizadosBAL.Save(eFinalizado, strFinalizadosName)
                                                                            'save into bitacora
                                                                            oInfoBitacora = oFinalizadosBAL.ConvertToBitacora(eFinalizado)
                                                                            oInfoBitacora.FechaAccion = FechaFirma.ToString("yyyy-MM-dd H:mm:ss")

                                                                            If oInfoBitacora IsNot Nothing Then
                                                                                oInfoBitacora.Supervisor = False
                                                                                oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                                                oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)

                                                                                'añadimos elemento a la bitacoa
                                                                                Dim eClaveEstacionDestino As String = lstoListStationsEnabled.FindAll(Function(x) x.EstacionFinal).FirstOrDefault().Clave
                                                                                'actualizar registro
                                                                                oInfoBitacora.AIniciales = ""
                                                                                oInfoBitacora.Iniciales = ""
                                                                                oInfoBitacora.UsuarioFirmante = ""
                                                                                oInfoBitacora.UsuarioRechazo = ""
                                                                                oInfoBitacora.ClaveEstacion = eClaveEstacionDestino
                                                                                oInfoBitacora.ClaveGrupo = ""
                                                                                oInfoBitacora.Estatus = 0
                                                                                oInfoBitacora.Id = 0
                                                                                ' The second log entry for this finish names the
                                                                                ' first EstacionFinal station, with cleared user
                                                                                ' fields, Estatus 0 and Id 0.
                                                                                oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                                            End If


                                                                            FinalizeDocumentCycle(eFinalizado)

                                                                            oListProcess = otrProcessBAL.GetListProcessObject2(eCycle.Clave)
                                                                            If (oListProcess IsNot Nothing AndAlso oListProcess.Count > 0) Then
                                                                                For Each pro In oListProcess
                                                                                    If pro.TipoProceso = CLS_EnumInfo.TipoProceso.Actualizacion Then
                                                                                        oFunctions.ExecuteStoredProcedure(eCycle, pro, eFinalizado.DocumentoId, True, False)
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                        End If
                                                                        ' FlagCycle True together with Exit For makes this
                                                                        ' rule final and skips the default assignment after
                                                                        ' the loop.
                                                                        FlagCycle = True
                                                                        Exit For

                                                                    End If

                                                                End If


                                                            Next

                                                            If FlagCycle = False Then
                                                                ' Without a matching rule, the document goes to
                                                                ' NextCycleStation, which was resolved before the
                                                                ' rule check.
                                                                AssignNewPending(eCycle, NextCycleStation, eP, ListP)
                                                            End If

                                                        Else
                                                            AssignNewPending(eCycle, NextCycleStation, eP, ListP)
                                                        End If


                                                        'insert records on iCicloDocumentosPendientes  
                                                        For Each NCS In ListP
                                                            ' ListP's records are saved and logged. No pending
                                                            ' is deleted here, because each group's pending was
                                                            ' deleted when it was signed above.
                                                            oPendientesBAL.Save(NCS, strPendientesName)
                                                            oInfoBitacora = oPendientesBAL.ConvertPendingToBitacora(NCS)
                                                            oInfoBitacora.FechaAccion = NCS.FechaEntrega
                                                            oInfoBitacora.Supervisor = False
                                                            oInfoBitacora.InfoDocumento = oFunctions.GenerateTitle2(oInfoBitacora.ClaveCicloEstacion, oInfoBitacora.BookId, oInfoBitacora.DocumentoId)
                                                            If oInfoBitacora IsNot Nothing Then oBitacoraBAL.Save(oInfoBitacora, strBitacoraName)
                                                        Next

                                                        ' Station-level Actualizacion processes run with
                                                        ' eP's DocumentoId after the routed records are
                                                        ' saved. They do not run when the document finishes
                                                        ' at this station.
                                                        oListStationProcess = oStationProcessBAL.GetListProcessObjectByStation(eCycle.Clave, stationF.Clave)
                                                        If (oListStationProcess IsNot Nothing AndAlso oListStationProcess.Count > 0) Then
                                                            For Each pro In oListStationProcess
                                                                If pro.TipoProceso = CLS_EnumInfo.TipoProceso.Actualizacion Then
                                                                    oFunctions.ExecuteStoredProcedureByStation(eCycle, pro, eP.DocumentoId, True, False)

                                                                End If
                                                            Next
                                                        End If

                                                    End If

                                                End If

                                            Next

                                        End If

                                    End If

                                Else

                                End If 'Grupos firmantes

                            Next

                        End If

                    End If


                Next ' end for each CICLO

            End If

        Catch ex As Exception
            ' Only the message is carried over, prefixed with the class and method name. The
            ' original exception is not attached as InnerException, so its type and stack trace do
            ' not reach the caller.
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.SignDocument: {0}", ex.Message))
        End Try
    End Sub
End Class
End Namespace
