' Escalates pending signature documents that have stayed too long with one signer. For each active
' authorization it walks the intermediate stations in order, reads each signer group's pending
' documents and compares their working-day age with the station's time limit. When the limit is
' passed, it writes an escalation record and a log entry, then saves a new pending row for the
' next signer. Finally it deletes the old row, so the document moves instead of being copied.
' Every table is named per authorization, so pending, escalated and log rows for different
' authorizations never mix.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.Enumeraciones
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.[GLOBAL]
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.GeneralTools.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.GeneralTools
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_EnumInfo

Namespace BusinessLayer
    Partial Public Class CLS_iCicloDocumentosPendientesBAL

#Region "Enlapso"

        ''' <summary>
        ''' Takes no arguments and returns nothing; all work is persisted through the business-layer
        ''' objects created below, and any exception ends the whole run.
        ''' </summary>
        Public Sub ScaleSignDocument()
            Try
                Dim docPendiente As CLS_iCicloDocumentosPendientesInfo
                Dim userFirmante As CLS_iCicloConfigUsuariosFirmantesInfo
                Dim autorzBal As New CLS_iCicloAutorizacionesBAL
                Dim estacionBAL As New CLS_iCicloConfigEstacionesBAL
                Dim grupoFirmanteBal As New CLS_iCicloConfigGruposFirmantesBAL
                Dim firmadosbal As New CLS_iCicloDocumentosFirmadosBAL
                Dim pendientesbal As New CLS_iCicloDocumentosPendientesBAL
                Dim bitacorabal As New CLS_iCicloBitacoraBAL
                Dim usuarioFirmanteBAL As New CLS_iCicloConfigUsuariosFirmantesBAL
                Dim calendarioBal As New CLS_CalendarioLaboralBAL
                Dim escaladosBal As New CLS_iCicloDocumentosEscaladosBAL
                Dim funciones As New Funciones.CLS_FuncionesBAL
                Dim estaciones As List(Of CLS_iCicloConfigEstacionesInfo)
                Dim grupos As List(Of CLS_iCicloConfigGruposFirmantesInfo)
                Dim usuarios As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                Dim pendiente As CLS_iCicloDocumentosPendientesInfo
                Dim nombrePendientes As String = String.Empty
                Dim nombreEscalados As String = String.Empty
                Dim nombreBitacora As String = ""
                ' Every authorization is read in one call; the per-authorization tables are
                ' resolved later from each one's Clave.
                Dim auths As List(Of CLS_iCicloAutorizacionesInfo) = autorzBal.GetEntityObjectList
                ' Ensures the shared global user is set before any saves run, giving it a fixed
                ' default identity when the process has none.
                If gUsuario Is Nothing Then
                    gUsuario = New CLS_USUARIO
                    gUsuario.Iniciales = "LORVAVEX"
                    gUsuario.Login = "LORVAVEX"
                End If
                If Not auths Is Nothing AndAlso auths.Count > 0 Then
                    For Each aut As CLS_iCicloAutorizacionesInfo In auths
                        ' Not binds tighter than And, so this reads as (not paused) and
                        ' (finalized); both must hold for the authorization to be processed.
                        If Not aut.Pausado And aut.Finalizado Then
                            estaciones = estacionBAL.GetStationsList(aut.Clave)
                            ' Example: an authorization with Clave 7 uses
                            ' iCicloDocumentosPendientes_7, iCicloDocumentosEscalados_7 and
                            ' iCicloBitacora_7.
                            nombrePendientes = String.Format("{0}_{1}", "iCicloDocumentosPendientes", aut.Clave)
                            nombreEscalados = String.Format("{0}_{1}", "iCicloDocumentosEscalados", aut.Clave)
                            nombreBitacora = String.Format("{0}_{1}", "iCicloBitacora", aut.Clave)
                            ' Stations are visited by OrdenEstacion; the start and final stations
                            ' are skipped because only intermediate steps have signers who can be
                            ' escalated.
                            For Each est As CLS_iCicloConfigEstacionesInfo In estaciones.OrderBy(Function(x) x.OrdenEstacion)
                                If Not est.EstacionInicio And Not est.EstacionFinal Then
                                    grupos = grupoFirmanteBal.ListGroupsSignatories(est.Clave, aut.Clave)
                                    Dim ordenMaxStation As Integer = 0
                                    ' ordenMaxStation is the highest OrdenEntrega among the
                                    ' station's groups, e.g. groups ordered 1, 2, 3 give 3; it
                                    ' stays 0 only when there are no groups, in which case the
                                    ' block below is skipped.
                                    If Not grupos Is Nothing AndAlso grupos.Count > 0 Then ordenMaxStation = CInt(grupos.OrderByDescending(Function(x) x.OrdenEntrega).FirstOrDefault.OrdenEntrega)
                                    If Not grupos Is Nothing AndAlso grupos.Count > 0 Then
                                        usuarios = usuarioFirmanteBAL.SigningUsersList(grupos)
                                        ' Users are loaded once per station for all its groups,
                                        ' and the same list serves every group and document below.
                                        For Each grpo As CLS_iCicloConfigGruposFirmantesInfo In grupos.OrderBy(Function(x) x.OrdenEntrega)
                                            Dim iniciales As String = ""
                                            Dim iniAEnviar As String = ""
                                            ' The target group is found once per group, before the
                                            ' document loop, so every overdue document of this
                                            ' group goes to the same target.
                                            Dim userFirmanteASend As CLS_iCicloConfigGruposFirmantesInfo = grupos.FindAll(AddressOf grpo.ExistOnMoved).FirstOrDefault
                                            ' Pending documents are read through this instance,
                                            ' while saves and deletes below go through the
                                            ' separate pendientesbal instance.
                                            Dim docsPendientes As List(Of CLS_iCicloDocumentosPendientesInfo) = GetEntityObject(aut.Clave, est.Clave, grpo.ClaveGrupo, nombrePendientes)
                                            If Not docsPendientes Is Nothing AndAlso docsPendientes.Count > 0 Then
                                                For Each docPend As CLS_iCicloDocumentosPendientesInfo In docsPendientes
                                                    ' pendiente is cleared per document so that a
                                                    ' document not escalated is neither re-saved nor
                                                    ' deleted. Escalation needs a positive TiempoLimite:
                                                    ' with a limit of 3, an age of 4 days escalates, 3
                                                    ' does not, and a limit of 0 turns escalation off.
                                                    pendiente = Nothing
                                                    'calculamos los dias de escalacion
                                                    If calendarioBal.CalculateEscalationDays(docPend.FechaEntrega) > est.TiempoLimite And est.TiempoLimite > 0 Then
                                                        ' SeguirOrden chooses between moving the document to
                                                        ' another group in delivery order and passing it to
                                                        ' another user inside the same group.
                                                        If est.SeguirOrden Then
                                                            ' The group with the highest OrdenEntrega never
                                                            ' escalates: with orders 1, 2, 3 only groups 1 and 2
                                                            ' can pass documents on.
                                                            If grpo.OrdenEntrega < ordenMaxStation Then
                                                                'definimos quien es el usuario moderado y a quien se le envia el documento
                                                                ' With no target group found, nothing is saved and the
                                                                ' document stays where it is.
                                                                If Not userFirmanteASend Is Nothing Then
                                                                    ' iniciales is the UsuarioGrupo of the first
                                                                    ' matching user and becomes the user-group value of
                                                                    ' the new pending row; iniAEnviar is the initials it
                                                                    ' is sent to.
                                                                    iniciales = usuarios.FindAll(AddressOf grpo.FindUserLogin).FirstOrDefault.UsuarioGrupo
                                                                    iniAEnviar = usuarios.FindAll(AddressOf grpo.FindUserAutho).FirstOrDefault.Iniciales
                                                                    ' The escalation record is written before the new
                                                                    ' pending row so that the move is traceable in the
                                                                    ' escalated table and in the log.
                                                                    Dim objEscalado As CLS_iCicloDocumentosEscaladosInfo = escaladosBal.ConvertToEntityObject(docPend, iniAEnviar)
                                                                    If Not objEscalado Is Nothing Then
                                                                        escaladosBal.Save(objEscalado, nombreEscalados)
                                                                        Dim bitacora As CLS_iCicloBitacoraInfo = escaladosBal.ConvertEscalationToBitacora(objEscalado)
                                                                        bitacora.FechaAccion = objEscalado.FechaEscalacion
                                                                        If Not bitacora Is Nothing Then
                                                                            bitacora.Supervisor = False
                                                                            ' The log title is built from the station, book and
                                                                            ' document ids copied from the escalation record.
                                                                            bitacora.InfoDocumento = funciones.GenerateTitle2(bitacora.ClaveCicloEstacion, CInt(bitacora.BookId), CInt(bitacora.DocumentoId))
                                                                            bitacorabal.Save(bitacora, nombreBitacora)
                                                                        End If
                                                                    End If
                                                                    ' The new pending row keeps the document's station
                                                                    ' but takes the target group's OrdenEntrega and
                                                                    ' ClaveGrupo, with status Pendiente.
                                                                    pendiente = LoadNewPendiente2(docPend, iniAEnviar, CInt(userFirmanteASend.OrdenEntrega), iniciales, docPend.ClaveEstacion, userFirmanteASend.ClaveGrupo, EstatusDocumentoDigital.Pendiente)
                                                                End If
                                                            End If
                                                        Else
                                                            ' maxOrden is the highest internal delivery order
                                                            ' among the users matched by FindUserLast, e.g.
                                                            ' users ordered 1, 2, 3 give 3.
                                                            Dim maxOrden As Integer = usuarios.FindAll(AddressOf grpo.FindUserLast).OrderByDescending(Function(x) x.OrdenEntregaInterno).FirstOrDefault.OrdenEntregaInterno
                                                            ' The user in turn is the one who holds this document.
                                                            grpo.Iniciales = docPend.Iniciales
                                                            ' The assignment above is made on the group object
                                                            ' itself, whose FindUseFirm predicate is used here,
                                                            ' and it is overwritten for each document.
                                                            Dim usFirLogin As CLS_iCicloConfigUsuariosFirmantesInfo = usuarios.FindAll(AddressOf grpo.FindUseFirm).FirstOrDefault
                                                            ' Only a holder below the last internal step
                                                            ' escalates: with internal orders 1, 2, 3, a holder
                                                            ' at 2 escalates and a holder at 3 keeps the
                                                            ' document.
                                                            If usFirLogin.OrdenEntregaInterno < maxOrden Then
                                                                ' The receiving user comes from FindUserForLastStep;
                                                                ' its initials go on both the escalation record and
                                                                ' the new pending row.
                                                                Dim usFirLastStep As CLS_iCicloConfigUsuariosFirmantesInfo = usuarios.FindAll(AddressOf grpo.FindUserForLastStep).FirstOrDefault
                                                                'hay que agregarlo a la tabla de escalados
                                                                Dim objEscalado As CLS_iCicloDocumentosEscaladosInfo = escaladosBal.ConvertToEntityObject(docPend, usFirLastStep.Iniciales)
                                                                If Not objEscalado Is Nothing Then
                                                                    escaladosBal.Save(objEscalado, nombreEscalados)
                                                                    Dim bitacora As CLS_iCicloBitacoraInfo = escaladosBal.ConvertEscalationToBitacora(objEscalado)
                                                                    bitacora.FechaAccion = objEscalado.FechaEscalacion
                                                                    If Not bitacora Is Nothing Then
                                                                        bitacora.Supervisor = False
                                                                        bitacora.InfoDocumento = funciones.GenerateTitle2(bitacora.ClaveCicloEstacion, CInt(bitacora.BookId), CInt(bitacora.DocumentoId))
                                                                        bitacorabal.Save(bitacora, nombreBitacora)
                                                                    End If
                                                                End If
                                                                ' Unlike the ordered branch, the new row keeps the
                                                                ' document's own OrdenEntrega and ClaveGrupo, so the
                                                                ' document stays in its group with a different user.
                                                                pendiente = LoadNewPendiente2(docPend, usFirLastStep.Iniciales, CInt(docPend.OrdenEntrega), usFirLastStep.UsuarioGrupo, docPend.ClaveEstacion, docPend.ClaveGrupo, EstatusDocumentoDigital.Pendiente)
                                                            End If
                                                        End If
                                                        ' Both branches meet here: a non-null pendiente
                                                        ' means an escalation happened and the old row must
                                                        ' be replaced.
                                                        If Not pendiente Is Nothing Then
                                                            ' The new row is saved before the old one is
                                                            ' deleted, so if a save throws, the original pending
                                                            ' document is still in place.
                                                            pendientesbal.Save(pendiente, nombrePendientes)
                                                            Dim bitacora As CLS_iCicloBitacoraInfo = pendientesbal.ConvertPendingToBitacora(pendiente)
                                                            bitacora.FechaAccion = pendiente.FechaEntrega
                                                            bitacora.Supervisor = False
                                                            bitacora.InfoDocumento = funciones.GenerateTitle2(bitacora.ClaveCicloEstacion, CInt(bitacora.BookId), CInt(bitacora.DocumentoId))
                                                            If Not bitacora Is Nothing Then
                                                                bitacorabal.Save(bitacora, nombreBitacora)
                                                            End If
                                                            ' The old row is removed by Id from the same
                                                            ' per-authorization table, completing the move.
                                                            pendientesbal.Delete2(docPend.Id, nombrePendientes)
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any failure stops the whole run; only the original message is carried into the
                ' new exception, prefixed with the class and method name.
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.ScaleSignDocument: {0}", ex.Message))
            End Try
        End Sub

#End Region

    End Class
End Namespace
