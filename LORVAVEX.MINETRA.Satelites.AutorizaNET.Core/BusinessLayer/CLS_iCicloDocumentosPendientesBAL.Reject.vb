' Moves pending signature documents through rejection and transfer. Rejected pendings are copied
' to a per-cycle rejected book, logged and deleted, then re-issued as new pendings with status
' RevisarRechazo to the signing groups of the cycle's intermediate stations. RejectPendingDocument
' drives this for each finished, unpaused cycle: it builds the per-cycle book names, calls
' NewPendingRejected once per recipient, and then runs the cycle's type-0 processes for the
' document. SignTransferGroup hands a pending to a group's first signing user and records it as
' group-signed, and TransfertoStation moves a pending into the transferred book. The write paths
' also save a log entry, and every method rewraps exceptions behind its own name prefix.
Imports System.Data
Imports System.Data.SqlClient
Imports DlERP.Minetra.Data.Layer.LisDataBase
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataLayer

Namespace BusinessLayer
    Partial Public Class CLS_iCicloDocumentosPendientesBAL

#Region "Variables"

#End Region

#Region "Funciones"

        ''' <summary>
        ''' Signs a transfer on behalf of a group in two parts. First it creates a new pending for
        ''' the group's first signing user with status RevisarFirma. Then it mutates
        ''' TransferenciaInfo in place into a group-signed record, saves that record in the signed
        ''' book and logs it. Both TransferenciaInfo and BitacoraInfo are ByRef, so the caller sees
        ''' the updated transfer and the log entry that was written.
        ''' </summary>
        Public Sub SignTransferGroup(UsuarioInfo As CLS_iCicloConfigUsuariosFirmantesInfo, nGrupoAuto As CLS_iCicloConfigGruposFirmantesInfo, ByRef TransferenciaInfo As CLS_iCicloDocumentosPendientesInfo, NewBookNamePendientes As String, NewBookNameFirmados As String, BitacoraName As String, ByRef BitacoraInfo As CLS_iCicloBitacoraInfo)
            Try
                Dim nUsuarioFirm As New CLS_iCicloConfigUsuariosFirmantesBAL
                Dim nFirmasPendientesBAL As New CLS_iCicloDocumentosPendientesBAL
                Dim nFirmasFirmadosBAL As New CLS_iCicloDocumentosFirmadosBAL
                Dim nBitacoraBAL As New CLS_iCicloBitacoraBAL
                Dim nFuncionesBAL As New CLS_FuncionesBAL
                ' The incoming UsuarioInfo is replaced by the first user returned for nGrupoAuto.
                ' If the group has no users, FirstOrDefault yields Nothing, and the Iniciales
                ' access on the next call throws into the catch below.
                UsuarioInfo = nUsuarioFirm.SigningUsersListbyGroup(nGrupoAuto).FirstOrDefault

                Dim NewPendiente = New CLS_iCicloDocumentosPendientesInfo
                NewPendiente = LoadNewPendiente2(TransferenciaInfo, UsuarioInfo.Iniciales, nGrupoAuto.OrdenEntrega, UsuarioInfo.UsuarioGrupo, TransferenciaInfo.ClaveEstacion, nGrupoAuto.ClaveGrupo, CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma)

                ' This must run before TransferenciaInfo.Iniciales is overwritten further down, so
                ' the new pending records the original holder as the one who transferred it.
                NewPendiente.TransferidoPor = TransferenciaInfo.Iniciales
                NewPendiente.FirmaSuperior = True
                NewPendiente.FirmaMancomunada = False
                nFirmasPendientesBAL.Save(NewPendiente, NewBookNamePendientes)

                ' A single timestamp is captured so that FechaFirma and the time embedded in the
                ' encrypted signature are identical. The format is yyyy-MM-dd H:mm:ss, so the hour
                ' is not zero-padded, for example 9:05:07.
                Dim nDate As Date = Date.Now
                TransferenciaInfo.Firmado = True
                TransferenciaInfo.FechaEntrega = NewPendiente.FechaEntrega
                TransferenciaInfo.Iniciales = UsuarioInfo.Iniciales
                TransferenciaInfo.UsuarioFirmante = UsuarioInfo.UsuarioGrupo
                TransferenciaInfo.FechaFirma = nDate.ToString("yyyy-MM-dd H:mm:ss")
                ' The encrypted payload is DocumentoId, Iniciales, ClaveCicloEstacion and the
                ' timestamp joined by pipes. Iniciales has already been switched to the group user
                ' on the line above, so the signature names that user.
                TransferenciaInfo.FirmaEncriptada = CLS_Encryption.Encrypt(String.Format("{0}|{1}|{2}|{3}", TransferenciaInfo.DocumentoId, TransferenciaInfo.Iniciales, TransferenciaInfo.ClaveCicloEstacion, nDate.ToString("yyyy-MM-dd H:mm:ss")))
                TransferenciaInfo.Estatus = CLS_EnumInfo.EstatusDocumentoDigital.GrupoFirmado
                TransferenciaInfo.FirmaSuperior = True
                TransferenciaInfo.FirmaMancomunada = False
                TransferenciaInfo.UsuarioFirmante = UsuarioInfo.UsuarioGrupo
                TransferenciaInfo.ClaveGrupo = UsuarioInfo.ClaveGrupo
                TransferenciaInfo.OrdenEntrega = nGrupoAuto.OrdenEntrega
                ' Because Iniciales was reassigned earlier, TransferidoPor here ends up equal to
                ' the group user's initials rather than the previous holder's.
                TransferenciaInfo.TransferidoPor = TransferenciaInfo.Iniciales

                Dim nFirmasFirmados As CLS_iCicloDocumentosFirmadosInfo
                ' The signed record is built from the fully updated transfer, and its status is
                ' then forced to GrupoFirmado regardless of what the conversion set.
                nFirmasFirmados = nFirmasFirmadosBAL.ConvertToEntityObject(TransferenciaInfo, False, True, False)
                nFirmasFirmados.Estatus = CLS_EnumInfo.EstatusDocumentoDigital.GrupoFirmado
                nFirmasFirmadosBAL.Save(nFirmasFirmados, NewBookNameFirmados)

                ' The log entry takes its action time from the signed record's FechaFirma, so it
                ' matches the encrypted timestamp.
                BitacoraInfo = nFirmasFirmadosBAL.ConvertSignToBitacora(nFirmasFirmados)
                BitacoraInfo.FechaAccion = nFirmasFirmados.FechaFirma
                BitacoraInfo.Supervisor = TransferenciaInfo.Supervisor
                BitacoraInfo.InfoDocumento = nFuncionesBAL.GenerateTitle2(BitacoraInfo.ClaveCicloEstacion, BitacoraInfo.BookId, BitacoraInfo.DocumentoId)
                If BitacoraInfo IsNot Nothing Then
                    nBitacoraBAL.Save(BitacoraInfo, BitacoraName)
                End If
            Catch ex As Exception
                ' Only the original message is carried forward, prefixed with the method name.
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.SignTransferGroup: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Moves a pending into the transferred book as unseen, with Visto false and FechaVista
        ''' cleared. It then removes the pending and writes a log entry, which is returned through
        ''' BitacoraInfo.
        ''' </summary>
        Public Sub TransfertoStation(ByRef TransferenciaInfo As CLS_iCicloDocumentosPendientesInfo, ByRef BitacoraInfo As CLS_iCicloBitacoraInfo, NewBookNameTransferidos As String,
                                     NewBookNamePendientes As String, NewBookNameFirmados As String, BitacoraName As String)
            Try
                Dim nFirmasTransferidosBAL As New CLS_iCicloDocumentosTransferidosBAL
                Dim nGruposBAL As New CLS_iCicloConfigGruposFirmantesBAL
                Dim nFirmasPendientesBAL As New CLS_iCicloDocumentosPendientesBAL
                Dim nFirmasFirmadosBAL As New CLS_iCicloDocumentosFirmadosBAL
                Dim nFuncionesBAL As New CLS_FuncionesBAL
                Dim nBitacoraBAL As New CLS_iCicloBitacoraBAL

                Dim nFirmasFirmados As CLS_iCicloDocumentosTransferidosInfo
                nFirmasFirmados = nFirmasTransferidosBAL.ConvertToEntityObject(TransferenciaInfo)
                nFirmasFirmados.Transferido = True
                nFirmasFirmados.Visto = False
                nFirmasFirmados.FechaVista = Nothing
                nFirmasFirmados.Supervisor = TransferenciaInfo.Supervisor
                ' The transferred copy is saved before the pending is deleted. If the save throws,
                ' the pending stays in place.
                nFirmasTransferidosBAL.Save(nFirmasFirmados, NewBookNameTransferidos)
                nFirmasPendientesBAL.Delete2(TransferenciaInfo.Id, NewBookNamePendientes)

                BitacoraInfo = nFirmasTransferidosBAL.ConvertToBitacora(nFirmasFirmados)
                BitacoraInfo.Supervisor = TransferenciaInfo.Supervisor
                BitacoraInfo.InfoDocumento = nFuncionesBAL.GenerateTitle2(BitacoraInfo.ClaveCicloEstacion, BitacoraInfo.BookId, BitacoraInfo.DocumentoId)
                If BitacoraInfo IsNot Nothing Then
                    nBitacoraBAL.Save(BitacoraInfo, BitacoraName)
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.SignAndTransfertoStation: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Batch pass over all authorization cycles that re-routes documents in ProcesoRechazo
        ''' status. Each one is archived as rejected and deleted from pendings. It is then re-issued
        ''' to every eligible group of the non-start, non-final stations, walked in station and
        ''' delivery order, and finally the cycle's type-0 stored procedures are run for the
        ''' document.
        ''' </summary>
        Public Sub RejectPendingDocument()
            Try
                Dim nProcessBAL As New CLS_iCicloProcesosBAL
                Dim nFuncionesBAL As New CLS_FuncionesBAL
                Dim nAutorizacionBAL As New CLS_iCicloAutorizacionesBAL
                Dim nStationsBAL As New CLS_iCicloConfigEstacionesBAL
                Dim nGruposBAL As New CLS_iCicloConfigGruposFirmantesBAL
                Dim nUsuariosFirmantesBAL As New CLS_iCicloConfigUsuariosFirmantesBAL
                Dim nFirmasPendientesBAL As New CLS_iCicloDocumentosPendientesBAL
                Dim nFirmasFirmadosBAL As New CLS_iCicloDocumentosFirmadosBAL
                Dim nIntermedioBAL As New CLS_iCicloIntemedioBAL
                Dim nBitacoraBAL As New CLS_iCicloBitacoraBAL
                Dim nRechazadosBAL As New CLS_iCicloDocumentosRechazadosBAL

                Dim ListProcess As New List(Of CLS_iCicloProcesosInfo)
                Dim Iniciales = ""
                Dim UsuarioTrans As String = ""
                Dim NewBookNamePendientes As String = ""
                Dim NewBookNameFirmados As String = ""
                Dim NewBookNameRechazados As String = ""
                Dim NewBookNameBitacora As String = ""

                Dim nCicloList As List(Of CLS_iCicloAutorizacionesInfo)

                nCicloList = nAutorizacionBAL.GetEntityObjectList
                ' When no global user is set, a fixed identity is installed before any cycle is
                ' processed.
                If [GLOBAL].gUsuario Is Nothing Then
                    [GLOBAL].gUsuario = New Classes.CLS_USUARIO
                    [GLOBAL].gUsuario.Iniciales = "LORVAVEX"
                    [GLOBAL].gUsuario.Login = "LORVAVEX"
                End If
                If nCicloList IsNot Nothing Then
                    If nCicloList.Count > 0 Then
                        For Each nCicloInfo In nCicloList
                            ' Only cycles that are finalized and not paused are processed. Not
                            ' binds tighter than And here.
                            If Not nCicloInfo.Pausado And nCicloInfo.Finalizado Then
                                Dim nStationsList As List(Of CLS_iCicloConfigEstacionesInfo)

                                nStationsList = nStationsBAL.GetStationsList(nCicloInfo.Clave)

                                ' Book names are suffixed with the cycle key, for example cycle
                                ' C01 gives iCicloDocumentosPendientes_C01. All four books are
                                ' rebuilt for every cycle.
                                NewBookNamePendientes = String.Format("{0}_{1}", "iCicloDocumentosPendientes", nCicloInfo.Clave)
                                NewBookNameRechazados = String.Format("{0}_{1}", "iCicloDocumentosRechazados", nCicloInfo.Clave)
                                NewBookNameFirmados = String.Format("{0}_{1}", "iCicloDocumentosFirmados", nCicloInfo.Clave)
                                NewBookNameBitacora = String.Format("{0}_{1}", "iCicloBitacora", nCicloInfo.Clave)
                                'Buscamos si hay documentos Pendientes de rechazo
                                Dim nPendientesList As List(Of CLS_iCicloDocumentosPendientesInfo)
                                nPendientesList = GetListEntityObjectDR(nCicloInfo.Clave, CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo, NewBookNamePendientes)
                                If nPendientesList IsNot Nothing Then
                                    If nPendientesList.Count > 0 Then
                                        For Each nPendienteInfo In nPendientesList
                                            ' For each rejected pending, the rejected copy and its
                                            ' log entry are written before Delete2 removes the
                                            ' pending. If either save throws, the pending survives
                                            ' and a later run will pick it up again.
                                            Dim nRechazadoInfo = nRechazadosBAL.ConvertToEntityObject(nPendienteInfo)
                                            nRechazadosBAL.Save(nRechazadoInfo, NewBookNameRechazados)
                                            Dim nBitacoraInfo = nRechazadosBAL.ConvertToBitacora(nRechazadoInfo)
                                            nBitacoraInfo.FechaAccion = nRechazadoInfo.FechaRechazado
                                            ' Rejection log entries are always written with
                                            ' Supervisor false.
                                            nBitacoraInfo.Supervisor = False
                                            nBitacoraInfo.InfoDocumento = nFuncionesBAL.GenerateTitle2(nBitacoraInfo.ClaveCicloEstacion, nBitacoraInfo.BookId, nBitacoraInfo.DocumentoId)
                                            If nBitacoraInfo IsNot Nothing Then
                                                nBitacoraBAL.Save(nBitacoraInfo, NewBookNameBitacora)
                                            End If
                                            Me.Delete2(nPendienteInfo.Id, NewBookNamePendientes)
                                            If nStationsList IsNot Nothing Then
                                                If nStationsList.Count > 0 Then
                                                    ' Stations are walked by OrdenEstacion, and within
                                                    ' each station the groups by OrdenEntrega, so new
                                                    ' pendings are created in routing order.
                                                    For Each n In nStationsList.OrderBy(Function(x) x.OrdenEstacion)
                                                        ' Start and final stations are skipped. Only
                                                        ' intermediate stations receive the re-issued
                                                        ' document.
                                                        If Not (n.EstacionInicio Or n.EstacionFinal) Then
                                                            Dim Groups = nGruposBAL.ListGroupsSignatories(n.Clave, nCicloInfo.Clave)
                                                            If Groups IsNot Nothing Then
                                                                If Groups.Count > 0 Then
                                                                    For Each nGrupo In Groups.OrderBy(Function(x) x.OrdenEntrega)
                                                                        Dim UsuariosFirmantes = nUsuariosFirmantesBAL.SigningUsersListbyGroup(nGrupo)
                                                                        ' UsuariosTra is reset for every group, so the
                                                                        ' quoted initials list never carries over from a
                                                                        ' previous group.
                                                                        Dim UsuariosTra = ""

                                                                        ' Iniciales comes from the first user flagged
                                                                        ' UsuarioTurno, and UsuarioTrans from the first user
                                                                        ' flagged UsuarioMancomunado. If no user has the
                                                                        ' flag, FirstOrDefault returns Nothing and the
                                                                        ' property access throws, aborting the whole pass
                                                                        ' through the outer catch.
                                                                        Iniciales = UsuariosFirmantes.FindAll(Function(x) x.UsuarioTurno = True).FirstOrDefault().Iniciales
                                                                        UsuarioTrans = UsuariosFirmantes.FindAll(Function(x) x.UsuarioMancomunado = True).FirstOrDefault().UsuarioGrupo
                                                                        ' For a station that follows order, only the turn
                                                                        ' user is listed, for example 'AB'. Otherwise every
                                                                        ' group user is listed as a comma-separated quoted
                                                                        ' list, for example users AB and CD give 'AB','CD'.
                                                                        If n.SeguirOrden Then
                                                                            If String.IsNullOrEmpty(UsuariosTra) Then
                                                                                UsuariosTra = String.Format("'{0}'", Iniciales)
                                                                            End If
                                                                        Else
                                                                            If UsuariosFirmantes IsNot Nothing And UsuariosFirmantes.Count > 0 Then
                                                                                For Each nUsuario In UsuariosFirmantes
                                                                                    If String.IsNullOrEmpty(UsuariosTra) Then
                                                                                        UsuariosTra = String.Format("'{0}'", nUsuario.Iniciales)
                                                                                    Else
                                                                                        UsuariosTra = String.Format("{0},'{1}'", UsuariosTra, nUsuario.Iniciales)
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                        End If
                                                                        ' The group is handled only when the log layer
                                                                        ' confirms the document for this cycle, station and
                                                                        ' turn user. Otherwise no new pending is created for
                                                                        ' this group.
                                                                        If nBitacoraBAL.ValidateStationDocument(nCicloInfo.Clave, n.Clave, Iniciales, nPendienteInfo.DocumentoId) Then
                                                                            Dim UsuariosTransferidos As DataTable
                                                                            ' The quoted initials list is passed exactly as
                                                                            ' built. The returned table's INICIALES and
                                                                            ' USUARIOFIRMANTE columns drive one new pending per
                                                                            ' row.
                                                                            UsuariosTransferidos = nBitacoraBAL.GetListUsersbyTransfer(nCicloInfo.Clave, n.Clave, nGrupo.ClaveGrupo, UsuariosTra, nPendienteInfo.DocumentoId)

                                                                            ' In the station the rejected pending came from, its
                                                                            ' own group is skipped and only the other groups
                                                                            ' there are re-issued. At every other station all
                                                                            ' groups are handled.
                                                                            If nPendienteInfo.ClaveEstacion = n.Clave Then
                                                                                If nPendienteInfo.ClaveGrupo <> nGrupo.ClaveGrupo Then
                                                                                    ' The thread waits 1.5 seconds before each group is
                                                                                    ' re-issued. nDate is then rounded to whole seconds
                                                                                    ' by formatting Date.Now and converting the string
                                                                                    ' back to a Date.
                                                                                    Threading.Thread.Sleep(1500)
                                                                                    Dim nDate As Date = Date.Now.ToString("yyyy-MM-dd H:mm:ss")
                                                                                    ' When transfer rows exist, each listed user gets a
                                                                                    ' new pending. With no rows, a single pending goes
                                                                                    ' to the turn user's initials paired with the
                                                                                    ' joint-signing user's UsuarioGrupo.
                                                                                    If UsuariosTransferidos IsNot Nothing AndAlso UsuariosTransferidos.Rows.Count <> 0 Then
                                                                                        For Each usu As DataRow In UsuariosTransferidos.Rows
                                                                                            NewPendingRejected(NewBookNamePendientes, NewBookNameFirmados, NewBookNameBitacora, usu.Item("INICIALES").ToString(), usu.Item("USUARIOFIRMANTE").ToString(), nDate, nCicloInfo, n, nGrupo, nRechazadoInfo, nPendienteInfo)
                                                                                        Next
                                                                                    Else
                                                                                        NewPendingRejected(NewBookNamePendientes, NewBookNameFirmados, NewBookNameBitacora, Iniciales, UsuarioTrans, nDate, nCicloInfo, n, nGrupo, nRechazadoInfo, nPendienteInfo)
                                                                                    End If
                                                                                End If

                                                                            Else
                                                                                Threading.Thread.Sleep(1500)
                                                                                Dim nDate As Date = Date.Now.ToString("yyyy-MM-dd H:mm:ss")
                                                                                If UsuariosTransferidos IsNot Nothing AndAlso UsuariosTransferidos.Rows.Count <> 0 Then
                                                                                    For Each usu As DataRow In UsuariosTransferidos.Rows
                                                                                        NewPendingRejected(NewBookNamePendientes, NewBookNameFirmados, NewBookNameBitacora, usu.Item("INICIALES").ToString(), usu.Item("USUARIOFIRMANTE").ToString(), nDate, nCicloInfo, n, nGrupo, nRechazadoInfo, nPendienteInfo)
                                                                                    Next
                                                                                Else
                                                                                    NewPendingRejected(NewBookNamePendientes, NewBookNameFirmados, NewBookNameBitacora, Iniciales, UsuarioTrans, nDate, nCicloInfo, n, nGrupo, nRechazadoInfo, nPendienteInfo)
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Next
                                                                End If
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            ' After all stations are re-issued for this document,
                                            ' the cycle's processes are reloaded, and each one
                                            ' with TipoProceso 0 is executed with the document id.
                                            ListProcess = nProcessBAL.GetListProcessObject2(nCicloInfo.Clave)
                                            If ListProcess IsNot Nothing Then
                                                If ListProcess.Count > 0 Then
                                                    For Each nProcessInfo In ListProcess
                                                        If nProcessInfo.TipoProceso = 0 Then
                                                            nFuncionesBAL.ExecuteStoredProcedure(nCicloInfo, nProcessInfo, nPendienteInfo.DocumentoId, False, True)
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                ' Any failure in any cycle stops the whole batch, and the inner messages are
                ' rewrapped under this method's name.
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.RejectPendingDocument: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Obtiene la lista de documentos pendientes de un ciclo por estatus
        ''' </summary>
        Public Function GetListEntityObjectDR(ClaveCiclo As String, Estatus As CLS_EnumInfo.EstatusDocumentoDigital, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
            Try
                ' Delegates directly to the data layer, passing the status and book name through
                ' unchanged.
                Return iFirmasPendientesDAL.GetListEntityObjectDR(ClaveCiclo, Estatus, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDR : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Creates the rejected document's new pending for one recipient. It first removes any
        ''' pending and any signed record for the same cycle, station, group, initials and document.
        ''' This leaves the recipient with a single fresh RevisarRechazo entry, even if the pass
        ''' reaches them again.
        ''' </summary>
        Private Sub NewPendingRejected(NewBookNamePendientes As String, NewBookFirmados As String, BitacoraName As String, Iniciales As String,
                                       UsuarioFirmante As String, FechaEntrega As Date, nCicloInfo As CLS_iCicloAutorizacionesInfo, nEstacionInfo As CLS_iCicloConfigEstacionesInfo, nGrupoInfo As CLS_iCicloConfigGruposFirmantesInfo,
                                       RechazadoInfo As CLS_iCicloDocumentosRechazadosInfo, nPendiente As CLS_iCicloDocumentosPendientesInfo)
            Try
                Dim nFirmasPendientesBAL As New CLS_iCicloDocumentosPendientesBAL
                Dim nFirmasFirmadosBAL As New CLS_iCicloDocumentosFirmadosBAL
                Dim nBitacoraBAL As New CLS_iCicloBitacoraBAL
                Dim BitacoraInfo As CLS_iCicloBitacoraInfo

                Dim nPendienteInfo = GetEntityObject(nCicloInfo.Clave, nEstacionInfo.Clave, nGrupoInfo.ClaveGrupo, Iniciales, RechazadoInfo.DocumentoId, NewBookNamePendientes)
                ' A lookup result is deleted only when it is an object with a positive Id. Nothing
                ' is removed otherwise.
                If nPendienteInfo IsNot Nothing AndAlso nPendienteInfo.Id > 0 Then
                    Me.Delete2(nPendienteInfo.Id, NewBookNamePendientes)
                End If
                Dim nFirmadoInfo = nFirmasFirmadosBAL.GetEntityObject(nCicloInfo.Clave, nEstacionInfo.Clave, nGrupoInfo.ClaveGrupo, Iniciales, RechazadoInfo.DocumentoId, NewBookFirmados)
                If nFirmadoInfo IsNot Nothing AndAlso nFirmadoInfo.Id > 0 Then
                    nFirmasFirmadosBAL.Delete(nFirmadoInfo.Id, NewBookFirmados)
                End If
                Dim NewPendiente As CLS_iCicloDocumentosPendientesInfo
                ' The new pending is cloned from the original rejected pending with delivery order
                ' 1 and status RevisarRechazo. Its station and group are replaced with the target
                ' ones.
                NewPendiente = LoadNewPendiente2(nPendiente, Iniciales, 1, UsuarioFirmante, nEstacionInfo.Clave, nGrupoInfo.ClaveGrupo, CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo)
                ' FechaEntrega is reset here to the current time at whole-second precision, so
                ' each new pending carries the moment it was built.
                FechaEntrega = Date.Now.ToString("yyyy-MM-dd H:mm:ss")
                NewPendiente.FechaEntrega = FechaEntrega
                NewPendiente.Iniciales = Iniciales
                NewPendiente.UsuarioFirmante = UsuarioFirmante
                ' The rejecter's initials and user are taken from the original pending, before its
                ' recipient fields were replaced above, so the new entry shows who rejected the
                ' document.
                NewPendiente.InicialesRechazo = nPendiente.Iniciales
                NewPendiente.UsuarioRechazo = nPendiente.UsuarioFirmante
                nFirmasPendientesBAL.Save(NewPendiente, NewBookNamePendientes)

                ' The log entry is built from the saved pending and is written only if the
                ' conversion returns an object.
                BitacoraInfo = nFirmasPendientesBAL.ConvertPendingToBitacora(NewPendiente)
                If BitacoraInfo IsNot Nothing Then
                    nBitacoraBAL.Save(BitacoraInfo, BitacoraName)
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.NewPendingRejected : {0}", ex.Message))
            End Try
        End Sub

#End Region

    End Class
End Namespace
