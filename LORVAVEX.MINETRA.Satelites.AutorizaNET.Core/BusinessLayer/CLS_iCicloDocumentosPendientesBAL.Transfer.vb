' Moves documents with a pending transfer request, within each processed authorization cycle, to
' another signing group or station. For each cycle it builds per-cycle table names and reads the
' transfer requests. Two things pick the steps for each request: whether the target is in the same
' station, and each station's SeguirOrden and EjecProcxTrans flags. SignTransferGroup is called
' for skipped groups, TransfertoStation or a transfer row handles the move, and new pending rows
' are saved with matching log entries. The request row is then passed to Delete2. Everything runs
' inside one Try, so the first exception stops all remaining documents and cycles.
Imports System.Data.SqlClient
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA
Namespace BusinessLayer
    Partial Public Class CLS_iCicloDocumentosPendientesBAL

        ''' <summary>
        ''' Takes no arguments and returns nothing; its effects are rows saved to and passed to
        ''' Delete2 for the per-cycle pending, transfer and log tables, plus stored procedures run
        ''' for stations. It drives the document's other members TransfertoStation,
        ''' SignTransferGroup, LoadNewPendiente2, GetListEntityObjectDPByTranfer and
        ''' GetDocumentPending, and uses a second instance of this class for Save, Delete2,
        ''' GetEntityObject and ConvertPendingToBitacora.
        ''' </summary>
        Public Sub TransferPendingDocuments()
            Try
                Dim cls_iCicloAutorizacionesBAL As New CLS_iCicloAutorizacionesBAL
                Dim cls_iCicloConfigEstacionesBAL As New CLS_iCicloConfigEstacionesBAL
                Dim cls_iCicloConfigGruposFirmantesBAL As New CLS_iCicloConfigGruposFirmantesBAL
                ' A separate instance of this same class serves the save, delete, lookup and
                ' conversion calls, while the transfer helpers are called on the current instance.
                Dim cls_iCicloDocumentosPendientesBAL As New CLS_iCicloDocumentosPendientesBAL
                Dim cls_iCicloDocumentosFirmadosBAL As New CLS_iCicloDocumentosFirmadosBAL
                Dim cls_iCicloBitacoraBAL As New CLS_iCicloBitacoraBAL
                Dim cls_Funciones As New Funciones.CLS_FuncionesBAL
                Dim cls_iCicloConfigUsuariosFirmantesBAL As New CLS_iCicloConfigUsuariosFirmantesBAL
                Dim cls_iCicloProcesosEstacionesBAL As New CLS_iCicloProcesosEstacionesBAL
                ' The four table names are assigned again for each processed cycle before any use,
                ' so these starting values never reach a call.
                Dim tablePending As String = String.Empty
                Dim tableSigned As String = String.Empty
                Dim tableBitacora As String = ""
                Dim tableTransfer As String = String.Empty
                ' objInfo is shared across all requests and cycles. It holds the last log entry
                ' built and is passed to TransfertoStation and SignTransferGroup, so a value left
                ' by one request can still be present when the next request starts.
                Dim objInfo As CLS_iCicloBitacoraInfo = Nothing

                ' Reads every authorization cycle; a Nothing or empty list skips all processing.
                Dim listCicloAutorizaciones As List(Of CLS_iCicloAutorizacionesInfo) = cls_iCicloAutorizacionesBAL.GetEntityObjectList()
                ' When no user is set, a placeholder with initials and login LORVAVEX is stored in
                ' the global. It stays there for the rest of the process.
                If [GLOBAL].gUsuario Is Nothing Then
                    [GLOBAL].gUsuario = New CLS_USUARIO()
                    [GLOBAL].gUsuario.Iniciales = "LORVAVEX"
                    [GLOBAL].gUsuario.Login = "LORVAVEX"
                End If

                If listCicloAutorizaciones IsNot Nothing AndAlso listCicloAutorizaciones.Count > 0 Then
                    For Each cicloAuto As CLS_iCicloAutorizacionesInfo In listCicloAutorizaciones
                        ' A cycle is processed only when it is not paused and its Finalizado flag
                        ' is set; And evaluates both flags, with no short-circuit.
                        If Not cicloAuto.Pausado And cicloAuto.Finalizado Then
                            ' Each cycle has its own tables named from the enum member name and
                            ' the cycle key, e.g. key 12 gives iCicloDocumentosPendientes_12,
                            ' iCicloDocumentosFirmados_12 and so on.
                            tablePending = String.Format("{0}_{1}", CLS_EnumInfo.TablesSiiDoc.iCicloDocumentosPendientes.ToString(), cicloAuto.Clave)
                            tableSigned = String.Format("{0}_{1}", CLS_EnumInfo.TablesSiiDoc.iCicloDocumentosFirmados.ToString(), cicloAuto.Clave)
                            tableBitacora = String.Format("{0}_{1}", CLS_EnumInfo.TablesSiiDoc.iCicloBitacora.ToString(), cicloAuto.Clave)
                            tableTransfer = String.Format("{0}_{1}", CLS_EnumInfo.TablesSiiDoc.iCicloDocumentosTransferidos.ToString(), cicloAuto.Clave)
                            ' Pending rows carrying a transfer request are read from this cycle's
                            ' pending table.
                            Dim listDocumentosPendientesTransfer As List(Of CLS_iCicloDocumentosPendientesInfo) = GetListEntityObjectDPByTranfer(cicloAuto.Clave, tablePending)
                            If listDocumentosPendientesTransfer IsNot Nothing AndAlso listDocumentosPendientesTransfer.Count > 0 Then
                                For Each itmDocPendTransf In listDocumentosPendientesTransfer
                                    ' Captured before any branch runs, because the cross-station
                                    ' path later overwrites UsuarioFirmante on this same object;
                                    ' every new pending row records this original user as
                                    ' TransferidoPor.
                                    Dim transferedBy As String = itmDocPendTransf.UsuarioFirmante
                                    ' A request whose target station equals its current station
                                    ' only moves between groups. Otherwise the document crosses
                                    ' stations and the station-walking steps in the Else part
                                    ' apply.
                                    If itmDocPendTransf.ClaveEstacion = itmDocPendTransf.TransferidoAEstacion Then
                                        ' The station's SeguirOrden flag chooses between passing
                                        ' groups in OrdenEntrega order and writing a transfer row.
                                        ' The lookup result is read directly, so an unknown
                                        ' station throws and ends the run.
                                        If cls_iCicloConfigEstacionesBAL.GetEntityObjectByCodeCycleAndCodeStation(cicloAuto.Clave, itmDocPendTransf.ClaveEstacion).SeguirOrden Then
                                            Dim dateNow As Date = Date.Now
                                            'Get information about the new user transfer.
                                            Dim cls_iCicloConfigGruposFirmantesInfoNew As CLS_iCicloConfigGruposFirmantesInfo = cls_iCicloConfigGruposFirmantesBAL.GetEntityObject(itmDocPendTransf.ClaveCicloEstacion, itmDocPendTransf.ClaveEstacion, itmDocPendTransf.ClaveGrupo)
                                            Dim cls_iCicloConfigGruposFirmantesInfoTransfer As CLS_iCicloConfigGruposFirmantesInfo = cls_iCicloConfigGruposFirmantesBAL.GetEntityObject(itmDocPendTransf.ClaveCicloEstacion, itmDocPendTransf.ClaveEstacion, itmDocPendTransf.TransferidoAGrupo)
                                            Dim listCiclosConfigFirmantesNext = New List(Of CLS_iCicloConfigGruposFirmantesInfo)()
                                            ' Selects groups strictly between the current and the
                                            ' target group by OrdenEntrega. E.g. current 2 and
                                            ' target 5 select groups 3 and 4. If the target's
                                            ' order is not above the current one, the list is
                                            ' empty and no group is passed over.
                                            listCiclosConfigFirmantesNext = cls_iCicloConfigGruposFirmantesBAL.ListGroupsSignatories(itmDocPendTransf.ClaveEstacion, itmDocPendTransf.ClaveCicloEstacion).FindAll(Function(a) a.OrdenEntrega > cls_iCicloConfigGruposFirmantesInfoNew.OrdenEntrega AndAlso a.OrdenEntrega < cls_iCicloConfigGruposFirmantesInfoTransfer.OrdenEntrega)


                                            ' TransfertoStation is called before the skipped
                                            ' groups are handled and before the new pending row is
                                            ' written.
                                            TransfertoStation(itmDocPendTransf, objInfo, tableTransfer, tablePending, tableSigned, tableBitacora)

                                            If listCiclosConfigFirmantesNext IsNot Nothing AndAlso listCiclosConfigFirmantesNext.Count > 0 Then
                                                ' Each skipped group is handed to SignTransferGroup
                                                ' with the first user returned for that group, so
                                                ' the document reaches the target group with the
                                                ' groups in between already acted on.
                                                For Each itmCicloConfigFirmantes As CLS_iCicloConfigGruposFirmantesInfo In listCiclosConfigFirmantesNext
                                                    Dim CiclosConfigUsuariosFirmantes As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup(itmCicloConfigFirmantes).FirstOrDefault
                                                    SignTransferGroup(CiclosConfigUsuariosFirmantes, itmCicloConfigFirmantes, itmDocPendTransf, tablePending, tableSigned, tableBitacora, objInfo)
                                                Next
                                            End If

                                                ' The target group's first user becomes the next
                                                ' signer. If the group has no users, FirstOrDefault
                                                ' yields Nothing and the property reads below throw.
                                                Dim CiclosConfigUsuariosFirmantesNext As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup(cls_iCicloConfigGruposFirmantesInfoTransfer).FirstOrDefault
                                                Dim objPendingSessionNext As New CLS_iCicloDocumentosPendientesInfo()
                                                ' Builds the next pending row from the request for
                                                ' the target group's first user, at the target
                                                ' group's OrdenEntrega, with the request's own
                                                ' station and Pendiente status.
                                                objPendingSessionNext = LoadNewPendiente2(itmDocPendTransf,
                                                                                          CiclosConfigUsuariosFirmantesNext.Iniciales,
                                                                                          cls_iCicloConfigGruposFirmantesInfoTransfer.OrdenEntrega,
                                                                                          CiclosConfigUsuariosFirmantesNext.UsuarioGrupo,
                                                                                          itmDocPendTransf.ClaveEstacion,
                                                                                          CiclosConfigUsuariosFirmantesNext.ClaveGrupo,
                                                                                          CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)

                                                ' Signature fields are reset so the row starts
                                                ' unsigned. It is marked Transferido, with
                                                ' TransferidoPor set to the captured original user
                                                ' and FechaTransferido taken from the request.
                                                objPendingSessionNext.Firmado = False
                                                objPendingSessionNext.FirmaEncriptada = ""
                                                objPendingSessionNext.FechaFirma = Nothing
                                                objPendingSessionNext.FirmaMancomunada = False
                                                objPendingSessionNext.FirmaSuperior = False
                                                objPendingSessionNext.Transferido = True
                                                objPendingSessionNext.TransferidoA = ""
                                                objPendingSessionNext.TransferidoPor = transferedBy
                                                objPendingSessionNext.FechaTransferido = itmDocPendTransf.FechaTransferido
                                                ' The new row is passed to Save for the cycle's
                                                ' pending table; the request row goes to Delete2
                                                ' after the branches end.
                                                cls_iCicloDocumentosPendientesBAL.Save(objPendingSessionNext, tablePending)

                                                ' Each new pending row gets a matching log entry,
                                                ' dated with the row's FechaEntrega. It carries the
                                                ' request's supervisor and a title built from the
                                                ' cycle-station key, book id and document id.
                                                objInfo = cls_iCicloDocumentosPendientesBAL.ConvertPendingToBitacora(objPendingSessionNext)
                                                objInfo.FechaAccion = objPendingSessionNext.FechaEntrega
                                                objInfo.Supervisor = itmDocPendTransf.Supervisor
                                                objInfo.InfoDocumento = cls_Funciones.GenerateTitle2(objInfo.ClaveCicloEstacion, CInt(objInfo.BookId), CInt(objInfo.DocumentoId))
                                                If objInfo IsNot Nothing Then
                                                    cls_iCicloBitacoraBAL.Save(objInfo, tableBitacora)
                                                End If
                                        Else
                                            ' When the station does not enforce order, no group is
                                            ' passed over. Instead the request is copied into a
                                            ' row for the cycle's transfer table.
                                            Dim cls_iCicloDocumentosTransferidosBAL As New CLS_iCicloDocumentosTransferidosBAL

                                            ' The group read here is the document's current
                                            ' ClaveGrupo, not TransferidoAGrupo. The user chosen
                                            ' is the first of that group whose Firmante flag is
                                            ' set.
                                            Dim cls_iCicloConfigGruposFirmantesInfoTransfer As CLS_iCicloConfigGruposFirmantesInfo = cls_iCicloConfigGruposFirmantesBAL.GetEntityObject(itmDocPendTransf.ClaveCicloEstacion, itmDocPendTransf.ClaveEstacion, itmDocPendTransf.ClaveGrupo)
                                            Dim CiclosConfigUsuariosFirmantesTrans As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup(cls_iCicloConfigGruposFirmantesInfoTransfer).FindAll(Function(x) x.Firmante).FirstOrDefault
                                            ' The transfer row starts as unseen, with Visto False
                                            ' and no FechaVista, and keeps the request's
                                            ' supervisor.
                                            Dim objCicloDocTransferidos = cls_iCicloDocumentosTransferidosBAL.ConvertToEntityObject(itmDocPendTransf)
                                            objCicloDocTransferidos.Transferido = True
                                            objCicloDocTransferidos.Visto = False
                                            objCicloDocTransferidos.FechaVista = Nothing
                                            objCicloDocTransferidos.Supervisor = itmDocPendTransf.Supervisor
                                            cls_iCicloDocumentosTransferidosBAL.Save(objCicloDocTransferidos, tableTransfer)

                                            ' The transfer row itself is logged, dated with its
                                            ' FechaEntrega.
                                            objInfo = cls_iCicloDocumentosTransferidosBAL.ConvertToBitacora(objCicloDocTransferidos)
                                            objInfo.FechaAccion = objCicloDocTransferidos.FechaEntrega
                                            objInfo.Supervisor = itmDocPendTransf.Supervisor
                                            objInfo.InfoDocumento = cls_Funciones.GenerateTitle2(objInfo.ClaveCicloEstacion, CInt(objInfo.BookId), CInt(objInfo.DocumentoId))
                                            If objInfo IsNot Nothing Then
                                                cls_iCicloBitacoraBAL.Save(objInfo, tableBitacora)
                                            End If

                                            ' The request Id is passed to Delete2 here, before the
                                            ' replacement pending row is written. The same Id is
                                            ' passed to Delete2 again once the branch ends.
                                            cls_iCicloDocumentosPendientesBAL.Delete2(itmDocPendTransf.Id, tablePending)

                                            Dim objPendingSessionNext As New CLS_iCicloDocumentosPendientesInfo()
                                            ' The next pending row is for the Firmante user chosen
                                            ' above, at that group's OrdenEntrega, in the
                                            ' request's station. Unlike the ordered branch,
                                            ' TransferidoA is not cleared here.
                                            objPendingSessionNext = LoadNewPendiente2(itmDocPendTransf, CiclosConfigUsuariosFirmantesTrans.Iniciales, cls_iCicloConfigGruposFirmantesInfoTransfer.OrdenEntrega, CiclosConfigUsuariosFirmantesTrans.UsuarioGrupo, itmDocPendTransf.ClaveEstacion, CiclosConfigUsuariosFirmantesTrans.ClaveGrupo, CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)
                                            objPendingSessionNext.Firmado = False
                                            objPendingSessionNext.FirmaEncriptada = ""
                                            objPendingSessionNext.FechaFirma = Nothing
                                            objPendingSessionNext.FirmaMancomunada = False
                                            objPendingSessionNext.FirmaSuperior = False
                                            objPendingSessionNext.Transferido = True
                                            objPendingSessionNext.TransferidoPor = transferedBy
                                            objPendingSessionNext.FechaTransferido = itmDocPendTransf.FechaTransferido
                                            cls_iCicloDocumentosPendientesBAL.Save(objPendingSessionNext, tablePending)

                                            objInfo = cls_iCicloDocumentosPendientesBAL.ConvertPendingToBitacora(objPendingSessionNext)
                                            objInfo.FechaAccion = objPendingSessionNext.FechaEntrega
                                            objInfo.Supervisor = itmDocPendTransf.Supervisor
                                            objInfo.InfoDocumento = cls_Funciones.GenerateTitle2(objInfo.ClaveCicloEstacion, CInt(objInfo.BookId), CInt(objInfo.DocumentoId))
                                            If objInfo IsNot Nothing Then
                                                cls_iCicloBitacoraBAL.Save(objInfo, tableBitacora)
                                            End If

                                        End If

                                    Else
                                        Dim dateNow As Date = Date.Now
                                        ' Both station configs are needed. Their OrdenEstacion
                                        ' values bound the crossed stations, and their SeguirOrden
                                        ' and EjecProcxTrans flags choose the steps below. Either
                                        ' lookup yielding Nothing throws at its first property
                                        ' read.
                                        Dim cicloEstacionInfo As CLS_iCicloConfigEstacionesInfo = cls_iCicloConfigEstacionesBAL.GetEntityObjectByCodeCycleAndCodeStation(cicloAuto.Clave, itmDocPendTransf.ClaveEstacion)
                                        Dim newCicloEstacionInfo As CLS_iCicloConfigEstacionesInfo = cls_iCicloConfigEstacionesBAL.GetEntityObjectByCodeCycleAndCodeStation(cicloAuto.Clave, itmDocPendTransf.TransferidoAEstacion)

                                        'Get information about the new user transfer.
                                        Dim listCiclosConfigFirmantesNext As List(Of CLS_iCicloConfigGruposFirmantesInfo)
                                        Dim listPendientes As List(Of CLS_iCicloDocumentosPendientesInfo)

                                        ' The stations GetStationListforChange returns for the
                                        ' span between the two OrdenEstacion values. Their groups
                                        ' are all handled further down, before the target station.
                                        Dim listNewCicloEstacion = cls_iCicloConfigEstacionesBAL.GetStationListforChange(cicloAuto.Clave, cicloEstacionInfo.OrdenEstacion, newCicloEstacionInfo.OrdenEstacion)

                                        ' When the current station enforces order, only the groups
                                        ' after the document's current group remain to be passed
                                        ' within it.
                                        If cicloEstacionInfo.SeguirOrden Then
                                            Dim cls_iCicloConfigGruposFirmantesInfoNew As CLS_iCicloConfigGruposFirmantesInfo = cls_iCicloConfigGruposFirmantesBAL.GetEntityObject(itmDocPendTransf.ClaveCicloEstacion, itmDocPendTransf.ClaveEstacion, itmDocPendTransf.ClaveGrupo)
                                            ' Groups with a higher OrdenEntrega than the current
                                            ' group; e.g. with groups 1 to 4 and the document at
                                            ' 2, groups 3 and 4 are selected.
                                            listCiclosConfigFirmantesNext = cls_iCicloConfigGruposFirmantesBAL.ListGroupsSignatories(itmDocPendTransf.ClaveEstacion, itmDocPendTransf.ClaveCicloEstacion).FindAll(Function(a) a.OrdenEntrega > cls_iCicloConfigGruposFirmantesInfoNew.OrdenEntrega)

                                            TransfertoStation(itmDocPendTransf, objInfo, tableTransfer, tablePending, tableSigned, tableBitacora)

                                            If listCiclosConfigFirmantesNext IsNot Nothing AndAlso listCiclosConfigFirmantesNext.Count > 0 Then
                                                For Each itmCicloConfigFirmantes As CLS_iCicloConfigGruposFirmantesInfo In listCiclosConfigFirmantesNext
                                                    Dim CiclosConfigUsuariosFirmantes As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup(itmCicloConfigFirmantes).FirstOrDefault
                                                    SignTransferGroup(CiclosConfigUsuariosFirmantes, itmCicloConfigFirmantes, itmDocPendTransf, tablePending, tableSigned, tableBitacora, objInfo)

                                                    ' After SignTransferGroup, the pending row held by
                                                    ' that group's first user for this document is
                                                    ' looked up by cycle, station, group, initials and
                                                    ' document id, then passed to Delete2. If none is
                                                    ' found, pendings is Nothing and reading Id throws.
                                                    Dim pendings As CLS_iCicloDocumentosPendientesInfo = cls_iCicloDocumentosPendientesBAL.GetEntityObject(cicloAuto.Clave, cicloEstacionInfo.Clave, itmCicloConfigFirmantes.ClaveGrupo, CiclosConfigUsuariosFirmantes.Iniciales, CInt(itmDocPendTransf.DocumentoId), tablePending)
                                                    'DELETE FROM TABLE PENDING
                                                    cls_iCicloDocumentosPendientesBAL.Delete2(pendings.Id, tablePending)
                                                Next
                                            End If

                                        Else

                                            Dim cls_iCicloConfigGruposFirmantesInfoNew As CLS_iCicloConfigGruposFirmantesInfo = cls_iCicloConfigGruposFirmantesBAL.GetEntityObject(itmDocPendTransf.ClaveCicloEstacion, itmDocPendTransf.ClaveEstacion, itmDocPendTransf.ClaveGrupo)
                                            ' Without enforced order, every pending row left for
                                            ' this document in the current station is handled
                                            ' instead of only the later groups.
                                            TransfertoStation(itmDocPendTransf, objInfo, tableTransfer, tablePending, tableSigned, tableBitacora)

                                            ' Pending rows are returned for this book id and
                                            ' document id in the current station of this cycle.
                                            listPendientes = GetDocumentPending(itmDocPendTransf.BookId, itmDocPendTransf.DocumentoId, cicloAuto.Clave, cicloEstacionInfo.Clave, tablePending)

                                            If listPendientes IsNot Nothing AndAlso listPendientes.Count > 0 Then
                                                For Each itmDocumentoPendiente In listPendientes

                                                    Dim cls_iCicloConfigGruposFirmantesInfoPending As CLS_iCicloConfigGruposFirmantesInfo = cls_iCicloConfigGruposFirmantesBAL.GetEntityObject(itmDocumentoPendiente.ClaveCicloEstacion, itmDocumentoPendiente.ClaveEstacion, itmDocumentoPendiente.ClaveGrupo)
                                                    ' The user for each row is fetched with the row's
                                                    ' InfoDocumento as the fourth key, rather than
                                                    ' taking the group's first user.
                                                    Dim CiclosConfigUsuariosFirmantes As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.GetEntityObject(itmDocumentoPendiente.ClaveCicloEstacion, itmDocumentoPendiente.ClaveEstacion, itmDocumentoPendiente.ClaveGrupo, itmDocumentoPendiente.InfoDocumento)

                                                    SignTransferGroup(CiclosConfigUsuariosFirmantes, cls_iCicloConfigGruposFirmantesInfoPending, itmDocPendTransf, tablePending, tableSigned, tableBitacora, objInfo)
                                                    ' Each row goes to Delete2 right after its group is
                                                    ' handled, so no row for this document is left
                                                    ' behind in the station it is leaving.
                                                    cls_iCicloDocumentosPendientesBAL.Delete2(itmDocumentoPendiente.Id, tablePending)
                                                Next
                                            End If
                                        End If

                                        ' If the station being left has EjecProcxTrans set, its
                                        ' processes with TipoProceso 0 are run for this document;
                                        ' all other process types are skipped.
                                        If cicloEstacionInfo.EjecProcxTrans Then
                                            Dim listProcesosEstaciones As List(Of CLS_iCicloProcesosEstacionesInfo) = cls_iCicloProcesosEstacionesBAL.GetListProcessObjectByStation(cicloAuto.Clave, cicloEstacionInfo.Clave)
                                            If listProcesosEstaciones IsNot Nothing AndAlso listProcesosEstaciones.Count > 0 Then
                                                For Each itmProcEstaciones In listProcesosEstaciones
                                                    If itmProcEstaciones.TipoProceso = 0 Then
                                                        ' The same True and False flags are passed here and
                                                        ' for crossed stations; the document id is converted
                                                        ' with CInt.
                                                        cls_Funciones.ExecuteStoredProcedureByStation(cicloAuto, itmProcEstaciones, CInt(itmDocPendTransf.DocumentoId), True, False)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        If listNewCicloEstacion IsNot Nothing AndAlso listNewCicloEstacion.Count > 0 Then
                                            ' Each crossed station is handled completely: every
                                            ' group ListGroupsSignatories returns for it is passed
                                            ' to SignTransferGroup with that group's first user,
                                            ' in list order.
                                            For Each itmListNewCicloEstacion In listNewCicloEstacion

                                                listCiclosConfigFirmantesNext = cls_iCicloConfigGruposFirmantesBAL.ListGroupsSignatories(itmListNewCicloEstacion.Clave, cicloAuto.Clave)
                                                If listCiclosConfigFirmantesNext IsNot Nothing AndAlso listCiclosConfigFirmantesNext.Count > 0 Then
                                                    For Each itmListCiclosConfigFirmantes In listCiclosConfigFirmantesNext
                                                        Dim CiclosConfigUsuariosFirmantes As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup(itmListCiclosConfigFirmantes).FirstOrDefault

                                                        ' The request and the shared log entry are set to
                                                        ' the crossed station, group and user before each
                                                        ' SignTransferGroup call. These changes stay on
                                                        ' itmDocPendTransf for the rest of this request's
                                                        ' handling, which is why transferedBy was captured
                                                        ' first.
                                                        itmDocPendTransf.ClaveEstacion = itmListNewCicloEstacion.Clave
                                                        itmDocPendTransf.UsuarioFirmante = CiclosConfigUsuariosFirmantes.UsuarioGrupo
                                                        itmDocPendTransf.ClaveGrupo = itmListCiclosConfigFirmantes.ClaveGrupo
                                                        itmDocPendTransf.Iniciales = CiclosConfigUsuariosFirmantes.Iniciales

                                                        objInfo.ClaveEstacion = itmListNewCicloEstacion.Clave
                                                        objInfo.UsuarioFirmante = CiclosConfigUsuariosFirmantes.UsuarioGrupo
                                                        objInfo.ClaveGrupo = itmListCiclosConfigFirmantes.ClaveGrupo
                                                        objInfo.Iniciales = CiclosConfigUsuariosFirmantes.Iniciales

                                                        SignTransferGroup(CiclosConfigUsuariosFirmantes, itmListCiclosConfigFirmantes, itmDocPendTransf, tablePending, tableSigned, tableBitacora, objInfo)
                                                    Next
                                                End If


                                                ' After its groups are handled, a crossed station
                                                ' with EjecProcxTrans also runs its TipoProceso 0
                                                ' processes for the document.
                                                If itmListNewCicloEstacion.EjecProcxTrans Then
                                                    Dim listProcesosEstaciones As List(Of CLS_iCicloProcesosEstacionesInfo) = cls_iCicloProcesosEstacionesBAL.GetListProcessObjectByStation(cicloAuto.Clave, itmListNewCicloEstacion.Clave)
                                                    If listProcesosEstaciones IsNot Nothing AndAlso listProcesosEstaciones.Count > 0 Then
                                                        For Each itmProcEstaciones In listProcesosEstaciones
                                                            If itmProcEstaciones.TipoProceso = 0 Then
                                                                cls_Funciones.ExecuteStoredProcedureByStation(cicloAuto, itmProcEstaciones, CInt(itmDocPendTransf.DocumentoId), True, False)
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                            Next
                                        End If

                                        ' The target station's SeguirOrden chooses between one
                                        ' pending row for the requested group and one pending row
                                        ' for every group in the target station.
                                        If newCicloEstacionInfo.SeguirOrden Then
                                            Dim objPendingSessionNext As New CLS_iCicloDocumentosPendientesInfo()
                                            'Get information about the new user transfer.
                                            Dim cls_iCicloConfigGruposFirmantesInfoTransfer As CLS_iCicloConfigGruposFirmantesInfo = cls_iCicloConfigGruposFirmantesBAL.GetEntityObject(itmDocPendTransf.ClaveCicloEstacion, itmDocPendTransf.TransferidoAEstacion, itmDocPendTransf.TransferidoAGrupo)
                                            ' Groups after the target group by OrdenEntrega are
                                            ' passed to SignTransferGroup. E.g. with the target at
                                            ' 2 among groups 1 to 4, groups 3 and 4 are handled,
                                            ' while the pending row below goes to group 2.
                                            listCiclosConfigFirmantesNext = cls_iCicloConfigGruposFirmantesBAL.ListGroupsSignatories(newCicloEstacionInfo.Clave, cicloAuto.Clave).FindAll(Function(a) a.OrdenEntrega > cls_iCicloConfigGruposFirmantesInfoTransfer.OrdenEntrega)

                                            ' ClaveEstacion is moved to the target station so the
                                            ' following calls and the new pending row use it.
                                            itmDocPendTransf.ClaveEstacion = newCicloEstacionInfo.Clave
                                            If listCiclosConfigFirmantesNext IsNot Nothing AndAlso listCiclosConfigFirmantesNext.Count > 0 Then
                                                For Each itmCicloConfigFirmantes As CLS_iCicloConfigGruposFirmantesInfo In listCiclosConfigFirmantesNext
                                                    ' ClaveGrupo follows each group as it is handled;
                                                    ' the last one stays on the request object
                                                    ' afterwards.
                                                    itmDocPendTransf.ClaveGrupo = itmCicloConfigFirmantes.ClaveGrupo
                                                    Dim CiclosConfigUsuariosFirmantes As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup(itmCicloConfigFirmantes).FirstOrDefault
                                                    SignTransferGroup(CiclosConfigUsuariosFirmantes, itmCicloConfigFirmantes, itmDocPendTransf, tablePending, tableSigned, tableBitacora, objInfo)
                                                Next
                                            End If
                                            Dim CiclosConfigUsuariosFirmantesNext As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup(cls_iCicloConfigGruposFirmantesInfoTransfer).FirstOrDefault
                                            itmDocPendTransf.ClaveEstacion = newCicloEstacionInfo.Clave

                                            ' The pending row goes to the target group's first
                                            ' user at that group's OrdenEntrega, with
                                            ' TransferidoAEstacion passed as the station argument.
                                            objPendingSessionNext = LoadNewPendiente2(itmDocPendTransf,
                                                                                      CiclosConfigUsuariosFirmantesNext.Iniciales,
                                                                                      cls_iCicloConfigGruposFirmantesInfoTransfer.OrdenEntrega,
                                                                                      CiclosConfigUsuariosFirmantesNext.UsuarioGrupo,
                                                                                      itmDocPendTransf.TransferidoAEstacion,
                                                                                      CiclosConfigUsuariosFirmantesNext.ClaveGrupo,
                                                                                      CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)
                                            objPendingSessionNext.Firmado = False
                                            objPendingSessionNext.FirmaEncriptada = ""
                                            objPendingSessionNext.FechaFirma = Nothing
                                            objPendingSessionNext.FirmaMancomunada = False
                                            objPendingSessionNext.FirmaSuperior = False
                                            objPendingSessionNext.Transferido = True
                                            objPendingSessionNext.TransferidoA = ""
                                            objPendingSessionNext.TransferidoPor = transferedBy
                                            objPendingSessionNext.FechaTransferido = itmDocPendTransf.FechaTransferido
                                            ' Unlike the same-station rows, this row also keeps
                                            ' TransferidoAEstacion from the request.
                                            objPendingSessionNext.TransferidoAEstacion = itmDocPendTransf.TransferidoAEstacion
                                            cls_iCicloDocumentosPendientesBAL.Save(objPendingSessionNext, tablePending)

                                            objInfo = cls_iCicloDocumentosPendientesBAL.ConvertPendingToBitacora(objPendingSessionNext)
                                            objInfo.FechaAccion = objPendingSessionNext.FechaEntrega
                                            objInfo.Supervisor = itmDocPendTransf.Supervisor
                                            objInfo.InfoDocumento = cls_Funciones.GenerateTitle2(objInfo.ClaveCicloEstacion, CInt(objInfo.BookId), CInt(objInfo.DocumentoId))
                                            If objInfo IsNot Nothing Then
                                                cls_iCicloBitacoraBAL.Save(objInfo, tableBitacora)
                                            End If

                                        Else
                                            ' With no enforced order in the target station, no
                                            ' group there is passed to SignTransferGroup. Instead,
                                            ' each of its groups gets a pending row at its own
                                            ' OrdenEntrega for its first user, plus a log entry.
                                            Dim objPendingSessionNext As New CLS_iCicloDocumentosPendientesInfo()
                                            listCiclosConfigFirmantesNext = cls_iCicloConfigGruposFirmantesBAL.ListGroupsSignatories(newCicloEstacionInfo.Clave, cicloAuto.Clave)
                                            If listCiclosConfigFirmantesNext IsNot Nothing AndAlso listCiclosConfigFirmantesNext.Count > 0 Then
                                                For Each itmFirmantes In listCiclosConfigFirmantesNext
                                                    Dim CiclosConfigUsuariosFirmantesNext As CLS_iCicloConfigUsuariosFirmantesInfo = cls_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup(itmFirmantes).FirstOrDefault
                                                    itmDocPendTransf.ClaveEstacion = newCicloEstacionInfo.Clave
                                                    objPendingSessionNext = LoadNewPendiente2(itmDocPendTransf,
                                                                                              CiclosConfigUsuariosFirmantesNext.Iniciales,
                                                                                              itmFirmantes.OrdenEntrega,
                                                                                              CiclosConfigUsuariosFirmantesNext.UsuarioGrupo,
                                                                                              itmDocPendTransf.TransferidoAEstacion,
                                                                                              CiclosConfigUsuariosFirmantesNext.ClaveGrupo,
                                                                                              CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)
                                                    objPendingSessionNext.Firmado = False
                                                    objPendingSessionNext.FirmaEncriptada = ""
                                                    objPendingSessionNext.FechaFirma = Nothing
                                                    objPendingSessionNext.FirmaMancomunada = False
                                                    objPendingSessionNext.FirmaSuperior = False
                                                    objPendingSessionNext.Transferido = True
                                                    objPendingSessionNext.TransferidoA = ""
                                                    objPendingSessionNext.TransferidoPor = transferedBy
                                                    objPendingSessionNext.FechaTransferido = itmDocPendTransf.FechaTransferido
                                                    objPendingSessionNext.TransferidoAEstacion = itmDocPendTransf.TransferidoAEstacion
                                                    ' Each group's row is saved on its own. A group with
                                                    ' no users makes FirstOrDefault yield Nothing, which
                                                    ' ends the whole run at the property reads above.
                                                    cls_iCicloDocumentosPendientesBAL.Save(objPendingSessionNext, tablePending)

                                                    objInfo = cls_iCicloDocumentosPendientesBAL.ConvertPendingToBitacora(objPendingSessionNext)
                                                    objInfo.FechaAccion = objPendingSessionNext.FechaEntrega
                                                    objInfo.Supervisor = itmDocPendTransf.Supervisor
                                                    objInfo.InfoDocumento = cls_Funciones.GenerateTitle2(objInfo.ClaveCicloEstacion, CInt(objInfo.BookId), CInt(objInfo.DocumentoId))
                                                    If objInfo IsNot Nothing Then
                                                        cls_iCicloBitacoraBAL.Save(objInfo, tableBitacora)
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                    ' Runs for every request once its branch finishes, passing the
                                    ' request's Id to Delete2 for the cycle's pending table.
                                    cls_iCicloDocumentosPendientesBAL.Delete2(itmDocPendTransf.Id, tablePending)
                                Next
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any failure in any cycle ends the whole run. The exception is replaced by a new
                ' one whose message is this method's name followed by the original message, with
                ' no inner exception attached.
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.TransferPendingDocuments: {0}", ex.Message))
            End Try
        End Sub

    End Class
End Namespace
