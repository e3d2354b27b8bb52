' Builds pending-signature entries for a document at a station and writes finished records when an
' authorization cycle closes. LoadNewPendiente and LoadNewPendiente2 turn a source pending record
' into a fresh one stamped with the local time. AssignNewPending calls LoadNewPendiente for one
' group or for every group of a station, and appends the results to a list the caller owns.
' EndDocumentCycle and FinalizeDocumentCycle walk the stations and signer groups of a cycle and
' write to per-cycle tables named as a base name, an underscore and the cycle key. Every public
' method rethrows failures as a plain Exception whose text is the class and method name followed
' by the original message only.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.Common
Imports LORVAVEX.CORE.Comunicacion

Namespace BusinessLayer
Partial Public Class CLS_iCicloDocumentosPendientesBAL

#Region "CLS_01"
	''' <summary>
	''' From the source record it copies only the cycle key, document id and book id; station,
	''' group, signer, delivery order and status come from the arguments, and Rechazado is always
	''' forced to False.
	''' </summary>
	Public Function LoadNewPendiente(ByVal PendienteInfo As CLS_iCicloDocumentosPendientesInfo, ByVal Iniciales As String,
	ByVal OrdenEntrega As Integer, ByVal UsuarioFirmante As String, ByVal ClaveEstacion As String,
	ByVal ClaveGrupo As String, ByVal Estatus As CLS_EnumInfo.EstatusDocumentoDigital) As CLS_iCicloDocumentosPendientesInfo
		Dim iPendienteInfo As CLS_iCicloDocumentosPendientesInfo = Nothing

		Try
			iPendienteInfo = New CLS_iCicloDocumentosPendientesInfo()
			' The delivery time is taken from the local clock once, so every field stamped in this
			' call shares the same instant.
			Dim FechaEntrega As DateTime = DateTime.Now
			iPendienteInfo.ClaveCicloEstacion = PendienteInfo.ClaveCicloEstacion
			iPendienteInfo.ClaveEstacion = ClaveEstacion
			iPendienteInfo.ClaveGrupo = ClaveGrupo
			iPendienteInfo.Rechazado = False
			iPendienteInfo.DocumentoId = PendienteInfo.DocumentoId
			iPendienteInfo.BookId = PendienteInfo.BookId
			iPendienteInfo.Estatus = Estatus
			iPendienteInfo.Iniciales = Iniciales
			iPendienteInfo.OrdenEntrega = OrdenEntrega
			iPendienteInfo.UsuarioFirmante = UsuarioFirmante
			' H is the 24-hour hour without a leading zero, so 9:05:07 in the morning is stored as
			' "9:05:07" and 21:05:07 as "21:05:07".
			iPendienteInfo.FechaEntrega = FechaEntrega.ToString("yyyy-MM-dd H:mm:ss")
		Catch ex As Exception
			Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.LoadNewPendiente: {0}", ex.Message))
		End Try

		Return iPendienteInfo
	End Function

	''' <summary>
	''' Unlike LoadNewPendiente, this copies the signature, transfer and rejection details from the
	''' source. It sets Id to 0 instead of copying it and clears the viewed state. Rechazado is
	''' carried over rather than forced to False.
	''' </summary>
	Public Function LoadNewPendiente2(ByVal PendienteInfo As CLS_iCicloDocumentosPendientesInfo, ByVal Iniciales As String,
	ByVal OrdenEntrega As Integer, ByVal UsuarioFirmante As String, ByVal ClaveEstacion As String,
	ByVal ClaveGrupo As String, ByVal Estatus As CLS_EnumInfo.EstatusDocumentoDigital) As CLS_iCicloDocumentosPendientesInfo
		Dim iPendienteInfo As CLS_iCicloDocumentosPendientesInfo = Nothing

		Try
			iPendienteInfo = New CLS_iCicloDocumentosPendientesInfo()
			Dim FechaEntrega As DateTime = DateTime.Now()
			iPendienteInfo.Id = 0
			iPendienteInfo.Iniciales = Iniciales
			iPendienteInfo.UsuarioFirmante = UsuarioFirmante
			iPendienteInfo.ClaveCicloEstacion = PendienteInfo.ClaveCicloEstacion
			iPendienteInfo.ClaveEstacion = ClaveEstacion
			iPendienteInfo.ClaveGrupo = ClaveGrupo
			iPendienteInfo.BookId = PendienteInfo.BookId
			iPendienteInfo.DocumentoId = PendienteInfo.DocumentoId
			iPendienteInfo.OrdenEntrega = OrdenEntrega
			iPendienteInfo.FechaEntrega = FechaEntrega.ToString("yyyy-MM-dd H:mm:ss")
			iPendienteInfo.Firmado = PendienteInfo.Firmado
			iPendienteInfo.FechaFirma = PendienteInfo.FechaFirma
			iPendienteInfo.FirmaEncriptada = PendienteInfo.FirmaEncriptada
			iPendienteInfo.FirmaMancomunada = PendienteInfo.FirmaMancomunada
			iPendienteInfo.FirmaSuperior = PendienteInfo.FirmaSuperior
			iPendienteInfo.ComentarioFirma = PendienteInfo.ComentarioFirma
			' The viewed flag and date are reset, so the new entry starts as not yet seen whatever
			' the source held.
			iPendienteInfo.Visto = False
			iPendienteInfo.FechaVista = Nothing
			iPendienteInfo.Transferido = PendienteInfo.Transferido
			iPendienteInfo.FechaTransferido = PendienteInfo.FechaTransferido
			iPendienteInfo.TransferidoA = PendienteInfo.TransferidoA
			iPendienteInfo.TransferidoPor = PendienteInfo.TransferidoPor
			iPendienteInfo.ComentarioTransferencia = PendienteInfo.ComentarioTransferencia
			iPendienteInfo.AIniciales = PendienteInfo.AIniciales
			iPendienteInfo.TransferidoAGrupo = PendienteInfo.TransferidoAGrupo
			iPendienteInfo.Rechazado = PendienteInfo.Rechazado
			iPendienteInfo.FechaRechazado = PendienteInfo.FechaRechazado
			iPendienteInfo.UsuarioRechazo = PendienteInfo.UsuarioRechazo
			iPendienteInfo.InicialesRechazo = PendienteInfo.InicialesRechazo
			iPendienteInfo.ComentarioRechazo = PendienteInfo.ComentarioRechazo
			iPendienteInfo.Estatus = Estatus
		Catch ex As Exception
			Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.LoadNewPendiente2: {0}", ex.Message))
		End Try

		Return iPendienteInfo
	End Function

#End Region

#Region "MARCAR COMO FINALIZADO UN CICLO"
	''' <summary>
	''' Marcara como finalizado un ciclo cuando alguna estación lo firma
	''' </summary>
	''' <param name="ClaveCiclo"></param>
	''' <param name="DocumentoId"></param>
	''' <param name="BookId"></param>
	''' <remarks></remarks>
	Public Sub EndDocumentCycle(ByVal ClaveCiclo As String, ByVal DocumentoId As Int32, ByVal BookId As Int32)
		' For each station of the cycle and each of its signer groups, this hands the document to
		' EndSignedDocumentCycle, which works on the signed-documents table of this cycle.
		Try
			Dim iFirmasFinalizadosBALL As New CLS_iCicloDocumentosFirmadosBAL()
			Dim iCicloAutorizacionesBALL As New CLS_iCicloAutorizacionesBAL()
			Dim iCicloConfigEstacionesBALL As New CLS_iCicloConfigEstacionesBAL()
			Dim iCicloConfigGruposFirmantesBALL As New CLS_iCicloConfigGruposFirmantesBAL()

			'obtenemos el registro del ciclo que se va a finalizar
			iCicloAutorizacionesBALL.GetEntityObjectByClaveCiclo(ClaveCiclo)


			''Obtener las estaciones del ciclo
			Dim Estaciones As List(Of CLS_iCicloConfigEstacionesInfo) = iCicloConfigEstacionesBALL.GetStationsList(ClaveCiclo)

			''Validar que existan estaciones en el ciclo
			Dim NombreTablaAutorizacion As String = String.Format("{0}_{1}", "iCicloDocumentosFirmados", ClaveCiclo)

			' With no stations, or a station with no groups, no call is made for them and the
			' method returns without changing anything.
			If Estaciones IsNot Nothing AndAlso Estaciones.Count > 0 Then
				''recorrer las estaciones
				For Each Estacion As CLS_iCicloConfigEstacionesInfo In Estaciones
					''Obtener los grupos de la estacion
					Dim Grupos As List(Of CLS_iCicloConfigGruposFirmantesInfo) = iCicloConfigGruposFirmantesBALL.ListGroupsSignatories(Estacion.Clave, ClaveCiclo)

					If Grupos IsNot Nothing AndAlso Grupos.Count > 0 Then
						For Each Grupo As CLS_iCicloConfigGruposFirmantesInfo In Grupos
							' The table name is fixed for the whole call; for cycle key "C01" it
							' is "iCicloDocumentosFirmados_C01".
							iFirmasFinalizadosBALL.EndSignedDocumentCycle(ClaveCiclo, Estacion.Clave, Grupo.ClaveGrupo, DocumentoId, BookId, NombreTablaAutorizacion)
						Next

					End If
				Next
			End If

		Catch ex As Exception
			Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.EndDocumentCycle: {0}", ex.Message))
		End Try
	End Sub

	''' <summary>
	''' Finalizes a document across the whole cycle. The cycle is looked up by
	''' FinalizadoInfo.ClaveCicloEstacion, and stations are visited in ascending OrdenEstacion. For
	''' each group, its first configured user must have a log record for this document; otherwise
	''' the group is skipped. Records marked Finalizado are then saved, one per notified user, or
	''' one for that first user when none was notified.
	''' </summary>
	Public Sub FinalizeDocumentCycle(ByVal FinalizadoInfo As CLS_iCicloDocumentosFinalizadosInfo)
		Try
			Dim iCicloAutorizacionesBALL As New CLS_iCicloAutorizacionesBAL()
			Dim iCicloConfigEstacionesBALL As New CLS_iCicloConfigEstacionesBAL()
			Dim iCicloConfigGruposFirmantesBALL As New CLS_iCicloConfigGruposFirmantesBAL()
			Dim iCicloConfigUsuariosFirmantesBALL As New CLS_iCicloConfigUsuariosFirmantesBAL()
			Dim iCicloBitacoraBALL As New CLS_iCicloBitacoraBAL()
			Dim iCicloFinalizadosBALL As New CLS_iCicloDocumentosFinalizadosBAL()
			Dim NuevoFinalizadoInfo As CLS_iCicloDocumentosFinalizadosInfo

			' Stays empty when the cycle is not found, and in that case nothing is read or written
			' further.
			Dim NombreTablaAutorizacion As String = String.Empty

			''Obtenemos las configuraciones del ciclo del documento
			Dim CicloInfo As CLS_iCicloAutorizacionesInfo = iCicloAutorizacionesBALL.GetEntityObjectByClaveCiclo(FinalizadoInfo.ClaveCicloEstacion)

			''Obtener las estaciones del ciclo
			If CicloInfo IsNot Nothing Then
				' Stations are requested by the key of the cycle record found, not by the key
				' passed in, so the two must agree for lookups to line up.
				Dim Estaciones As List(Of CLS_iCicloConfigEstacionesInfo) = iCicloConfigEstacionesBALL.GetStationsList(CicloInfo.Clave)

				''Validar que existan estaciones en el ciclo
				NombreTablaAutorizacion = String.Format("{0}_{1}", "iCicloDocumentosFinalizados", CicloInfo.Clave)

				' For cycle "C01" the name built just above is "iCicloDocumentosFinalizados_C01",
				' and every Save in this call writes there.
				If Estaciones IsNot Nothing AndAlso Estaciones.Count > 0 Then
					''recorrer las estaciones
					For Each Estacion As CLS_iCicloConfigEstacionesInfo In Estaciones.OrderBy(Function(x) x.OrdenEstacion)
						''Obtener los grupos de la estacion
						Dim Grupos As List(Of CLS_iCicloConfigGruposFirmantesInfo) = iCicloConfigGruposFirmantesBALL.ListGroupsSignatories(Estacion.Clave, CicloInfo.Clave)

						' A station without groups produces no records.
						If Grupos IsNot Nothing AndAlso Grupos.Count > 0 Then
							For Each Grupo As CLS_iCicloConfigGruposFirmantesInfo In Grupos
								''Se obtiene el total de usuarios por grupo al que se le transfirio el documento
								Dim UsuariosASMMay As String = String.Empty
								' These strings are declared inside the group loop, so they start
								' empty for every group.
								Dim UsuariosASMMayGrupo As String = String.Empty
								Dim UsuariosUser As String = ""
								' The group's users are narrowed to the first one whose cycle,
								' station and group keys all match; that user stands for the group
								' when nobody else was notified.
								Dim ListaUsuariosPorGrupo As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) = iCicloConfigUsuariosFirmantesBALL.SigningUsersListbyGroup(Grupo)
								Dim UsuarioEscalonado As CLS_iCicloConfigUsuariosFirmantesInfo = ListaUsuariosPorGrupo.FindAll(Function(x) x.ClaveCiclo = CicloInfo.Clave AndAlso x.ClaveEstacion = Estacion.Clave AndAlso x.ClaveGrupo = Grupo.ClaveGrupo).FirstOrDefault
								' If no user matches, FirstOrDefault yields Nothing and reading
								' Iniciales throws. The Catch wraps that error, and the whole
								' finalization stops, with no rollback of records saved earlier in
								' this call.
								UsuariosASMMay = UsuarioEscalonado.Iniciales
								UsuariosASMMayGrupo = UsuarioEscalonado.UsuarioGrupo

								' The station log is checked for the first user of the group and
								' this document; groups that fail the check get no finalized
								' record.
								If iCicloBitacoraBALL.ValidateStationDocument(CicloInfo.Clave, Estacion.Clave, UsuariosASMMay, FinalizadoInfo.DocumentoId) = True Then

									' When the station does not follow an order, every user of the
									' group is listed. Each name is quoted and the names are
									' comma-joined, so users AB and A'C give "'AB','A''C'".
									If Estacion.SeguirOrden = False Then
										If ListaUsuariosPorGrupo IsNot Nothing And ListaUsuariosPorGrupo.Count > 0 Then
											For Each lUsuario As CLS_iCicloConfigUsuariosFirmantesInfo In ListaUsuariosPorGrupo
												If (String.IsNullOrEmpty(UsuariosUser)) Then
													UsuariosUser = QuoteSqlLiteral(lUsuario.Iniciales)
												Else
													UsuariosUser = String.Format("{0},{1}", UsuariosUser, QuoteSqlLiteral(lUsuario.Iniciales))
												End If
											Next
										End If
									Else
										' Because UsuariosUser is reset for each group, this
										' branch always lists just the first user, for example
										' "'AB'".
										If (String.IsNullOrEmpty(UsuariosUser)) Then
											UsuariosUser = QuoteSqlLiteral(UsuariosASMMay)
										End If
									End If

									''Obtener los usuarios que ya han visto la notificacion del documento
									Dim ListaUsuariosTransfer As DataTable = iCicloBitacoraBALL.GetListUsersbyTransfer(CicloInfo.Clave, Estacion.Clave, Grupo.ClaveGrupo, UsuariosUser, FinalizadoInfo.DocumentoId)

									''Si la estacion es igual a la estacion en curso, entonces finaliza el ciclo insertando el usuario
									If FinalizadoInfo.ClaveEstacion = Estacion.Clave Then
										' In the station that triggered finalization, the group
										' named in FinalizadoInfo.ClaveGrupo is not written here.
										' Only the other groups of that station get records.
										If FinalizadoInfo.ClaveGrupo <> Grupo.ClaveGrupo Then
											''se debe de insertar solo los usuarios que ya han visto el documento
											''Se debe de insertar por cada usuario una tupla
											If ListaUsuariosTransfer IsNot Nothing AndAlso ListaUsuariosTransfer.Rows.Count <> 0 Then
												' One record is saved for each row of the transfer
												' list, taking initials from its INICIALES column.
												For Each row As DataRow In ListaUsuariosTransfer.Rows
													''Se inserta los usuarios que fueron informados
													NuevoFinalizadoInfo = New CLS_iCicloDocumentosFinalizadosInfo()
													NuevoFinalizadoInfo.Iniciales = row("INICIALES").ToString()
													NuevoFinalizadoInfo.ClaveCicloEstacion = CicloInfo.Clave
													NuevoFinalizadoInfo.ClaveEstacion = Estacion.Clave
													NuevoFinalizadoInfo.ClaveGrupo = Grupo.ClaveGrupo
													NuevoFinalizadoInfo.BookId = FinalizadoInfo.BookId
													NuevoFinalizadoInfo.DocumentoId = FinalizadoInfo.DocumentoId
													' The delivery date is copied from the triggering
													' record rather than taken from the clock.
													NuevoFinalizadoInfo.FechaEntrega = FinalizadoInfo.FechaEntrega
													NuevoFinalizadoInfo.Finalizado = True
													NuevoFinalizadoInfo.Estatus = CLS_EnumInfo.EstatusDocumentoDigital.Finalizado
													' Each record is saved separately, so a failure
													' partway through leaves the earlier rows stored.
													iCicloFinalizadosBALL.Save(NuevoFinalizadoInfo, NombreTablaAutorizacion)
												Next
											Else
												''Se inserta el usuario ASM escalonado del grupo
												NuevoFinalizadoInfo = New CLS_iCicloDocumentosFinalizadosInfo()
												' With no transfer rows, a single record is written
												' for the group's first configured user instead.
												NuevoFinalizadoInfo.Iniciales = UsuariosASMMay
												NuevoFinalizadoInfo.ClaveCicloEstacion = CicloInfo.Clave
												NuevoFinalizadoInfo.ClaveEstacion = Estacion.Clave
												NuevoFinalizadoInfo.ClaveGrupo = Grupo.ClaveGrupo
												NuevoFinalizadoInfo.BookId = FinalizadoInfo.BookId
												NuevoFinalizadoInfo.DocumentoId = FinalizadoInfo.DocumentoId
												NuevoFinalizadoInfo.FechaEntrega = FinalizadoInfo.FechaEntrega
												NuevoFinalizadoInfo.Finalizado = True
												NuevoFinalizadoInfo.Estatus = CLS_EnumInfo.EstatusDocumentoDigital.Finalizado
												iCicloFinalizadosBALL.Save(NuevoFinalizadoInfo, NombreTablaAutorizacion)
											End If
										End If
									Else
										''se debe de insertar solo los usuarios que ya han visto el documento
										''Se debe de insertar por cada usuario una tupla
										If ListaUsuariosTransfer IsNot Nothing AndAlso ListaUsuariosTransfer.Rows.Count <> 0 Then
											' In every other station, all groups are written,
											' including one whose key equals
											' FinalizadoInfo.ClaveGrupo.
											For Each row As DataRow In ListaUsuariosTransfer.Rows
												''Se inserta los usuarios que fueron informados
												NuevoFinalizadoInfo = New CLS_iCicloDocumentosFinalizadosInfo()
												NuevoFinalizadoInfo.Iniciales = row("INICIALES").ToString()
												NuevoFinalizadoInfo.ClaveCicloEstacion = CicloInfo.Clave
												NuevoFinalizadoInfo.ClaveEstacion = Estacion.Clave
												NuevoFinalizadoInfo.ClaveGrupo = Grupo.ClaveGrupo
												NuevoFinalizadoInfo.BookId = FinalizadoInfo.BookId
												NuevoFinalizadoInfo.DocumentoId = FinalizadoInfo.DocumentoId
												NuevoFinalizadoInfo.FechaEntrega = FinalizadoInfo.FechaEntrega
												NuevoFinalizadoInfo.Finalizado = True
												NuevoFinalizadoInfo.Estatus = CLS_EnumInfo.EstatusDocumentoDigital.Finalizado
												iCicloFinalizadosBALL.Save(NuevoFinalizadoInfo, NombreTablaAutorizacion)
											Next
										Else
											''Se inserta el usuario ASM escalonado del grupo
											NuevoFinalizadoInfo = New CLS_iCicloDocumentosFinalizadosInfo()
											' Same fallback as for the current station: a single
											' record for the first configured user when nobody was
											' notified.
											NuevoFinalizadoInfo.Iniciales = UsuariosASMMay
											NuevoFinalizadoInfo.ClaveCicloEstacion = CicloInfo.Clave
											NuevoFinalizadoInfo.ClaveEstacion = Estacion.Clave
											NuevoFinalizadoInfo.ClaveGrupo = Grupo.ClaveGrupo
											NuevoFinalizadoInfo.FechaEntrega = FinalizadoInfo.FechaEntrega
											NuevoFinalizadoInfo.BookId = FinalizadoInfo.BookId
											NuevoFinalizadoInfo.DocumentoId = FinalizadoInfo.DocumentoId
											NuevoFinalizadoInfo.Finalizado = True
											NuevoFinalizadoInfo.Estatus = CLS_EnumInfo.EstatusDocumentoDigital.Finalizado
											iCicloFinalizadosBALL.Save(NuevoFinalizadoInfo, NombreTablaAutorizacion)
										End If
									End If
								End If
							Next
						End If
					Next
				End If
			End If

		Catch ex As Exception
			Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.FinalizeDocumentCycle: {0}", ex.Message))
		End Try
	End Sub

#End Region

	''' <summary>
	''' Straight pass-through to iFirmasPendientesDAL; NewBookName defaults to an empty string when
	''' omitted.
	''' </summary>
	Public Function ValidateDocumentPending2(ByVal BookId As Integer, ByVal DocumentoId As Integer, ByVal ClaveCiclo As String,
	ByVal ClaveEstacion As String, Optional ByVal NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
		Try
			Return iFirmasPendientesDAL.ValidateDocumentPending2(BookId, DocumentoId, ClaveCiclo, ClaveEstacion, NewBookName)
		Catch ex As Exception
			Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.ValidateDocumentPending2 : {0}", ex.Message))
		End Try
	End Function

	''' <summary>
	''' Appends new pending entries to ListaNuevoPendienteInfo without clearing it, so entries from
	''' earlier calls stay in the list. The caller must pass a list that already exists.
	''' </summary>
	Public Sub AssignNewPending(ByVal nCicloInfo As CLS_iCicloAutorizacionesInfo, ByVal EstacionReglaInfo As CLS_iCicloConfigEstacionesInfo,
	ByVal PendienteInfo As CLS_iCicloDocumentosPendientesInfo, ByRef ListaNuevoPendienteInfo As List(Of CLS_iCicloDocumentosPendientesInfo))
		Try
			Dim iCicloConfigGruposFirmantesBALL As New CLS_iCicloConfigGruposFirmantesBAL()
			Dim iCicloConfigUsuariosFirmantesBALL As New CLS_iCicloConfigUsuariosFirmantesBAL()
			Dim Iniciales As String = ""
			Dim UsuarioFirmante As String = ""
			Dim NuevoPendienteInfo As CLS_iCicloDocumentosPendientesInfo

			''Obtener los grupos de la estacion y sus usuarios
			Dim Grupos As List(Of CLS_iCicloConfigGruposFirmantesInfo) = iCicloConfigGruposFirmantesBALL.ListGroupsSignatories(EstacionReglaInfo.Clave, nCicloInfo.Clave)
			Dim Usuarios As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) = iCicloConfigUsuariosFirmantesBALL.SigningUsersList(Grupos)
			' The first group is the first one with OrdenEntrega equal to 1. If no group has that
			' value, this is Nothing and the ordered branch below throws.
			Dim PrimerGrupo As CLS_iCicloConfigGruposFirmantesInfo = Grupos.FindAll(Function(x) x.OrdenEntrega = 1).FirstOrDefault

			' With SeguirOrden, only the first group receives the document now. Otherwise every
			' group receives an entry at once, in the order ListGroupsSignatories returned them.
			If EstacionReglaInfo.SeguirOrden Then
				''Se asigna solo al primer grupo
				Iniciales = Usuarios.FindAll(Function(x) x.ClaveCiclo = nCicloInfo.Clave AndAlso x.ClaveEstacion = EstacionReglaInfo.Clave AndAlso x.ClaveGrupo = PrimerGrupo.ClaveGrupo).FirstOrDefault.Iniciales
				' This repeats the filter used on the line above, so initials and signer name come
				' from the same first matching user; if none matches, the access throws and the
				' wrapped error ends the call.
				UsuarioFirmante = Usuarios.FindAll(Function(x) x.ClaveCiclo = nCicloInfo.Clave AndAlso x.ClaveEstacion = EstacionReglaInfo.Clave AndAlso x.ClaveGrupo = PrimerGrupo.ClaveGrupo).FirstOrDefault.UsuarioGrupo
				' The entry's delivery order is the group's OrdenEntrega converted with CInt, so
				' for the first group it is 1.
				NuevoPendienteInfo = LoadNewPendiente(PendienteInfo, Iniciales, CInt(PrimerGrupo.OrdenEntrega), UsuarioFirmante, EstacionReglaInfo.Clave, PrimerGrupo.ClaveGrupo, CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)
				ListaNuevoPendienteInfo.Add(NuevoPendienteInfo)
			Else
				''Se asigna a todos los grupos
				For Each Grupo As CLS_iCicloConfigGruposFirmantesInfo In Grupos
					' The user is matched on cycle, station and group; a group with no configured
					' user makes this throw, and entries added for earlier groups stay in the
					' list.
					Iniciales = Usuarios.FindAll(Function(x) x.ClaveCiclo = nCicloInfo.Clave AndAlso x.ClaveEstacion = EstacionReglaInfo.Clave AndAlso x.ClaveGrupo = Grupo.ClaveGrupo).FirstOrDefault.Iniciales
					UsuarioFirmante = Usuarios.FindAll(Function(x) x.ClaveCiclo = nCicloInfo.Clave AndAlso x.ClaveEstacion = EstacionReglaInfo.Clave AndAlso x.ClaveGrupo = Grupo.ClaveGrupo).FirstOrDefault.UsuarioGrupo
					' Each group keeps its own OrdenEntrega, so groups 1, 2 and 3 yield entries
					' with delivery orders 1, 2 and 3.
					NuevoPendienteInfo = LoadNewPendiente(PendienteInfo, Iniciales, CInt(Grupo.OrdenEntrega), UsuarioFirmante, EstacionReglaInfo.Clave, Grupo.ClaveGrupo, CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)
					ListaNuevoPendienteInfo.Add(NuevoPendienteInfo)
				Next
			End If

		Catch ex As Exception
			Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.AssignNewPending : {0}", ex.Message))
		End Try
	End Sub

	''' <summary>
	''' The rule detail is turned into a filter string by GenerateFilterString3, and the data layer
	''' applies it to the document to return the matching pending entries.
	''' </summary>
	Public Function ValidateRuleToDocument(ByVal CicloInfo As CLS_iCicloAutorizacionesInfo, ByVal ReglaInfo As CLS_iCicloReglasInfo,
	ByVal PendienteInfo As CLS_iCicloDocumentosPendientesInfo) As List(Of CLS_iCicloDocumentosPendientesInfo)
		Dim ListaPendientes As List(Of CLS_iCicloDocumentosPendientesInfo)

		Try
			Dim iCicloReglasBALL As New CLS_iCicloReglasBAL()
			Dim Filtro As String = iCicloReglasBALL.GenerateFilterString3(ReglaInfo.Detalle)
			ListaPendientes = iFirmasPendientesDAL.ValidateRuleToDocument(CicloInfo, PendienteInfo, Filtro)
		Catch ex As Exception
			Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.ValidateRuleToDocument : {0}", ex.Message))
		End Try

		Return ListaPendientes
	End Function

	''' <summary>
	''' Wraps a value in single quotes and doubles any quote inside it, so "A'C" becomes "'A''C'"
	''' and Nothing becomes "''". The result is what FinalizeDocumentCycle joins into its user list.
	''' </summary>
	Private Shared Function QuoteSqlLiteral(ByVal Valor As String) As String
		Return String.Format("'{0}'", If(Valor, String.Empty).Replace("'", "''"))
	End Function

End Class
End Namespace
