' Confirms completed signatures for every authorization cycle that is finished and not paused,
' visiting its stations by OrdenEstacion and each station's signer groups by OrdenEntrega. For
' each pending document of a cycle, station and group, it finds the matching signed-document
' record in "review signature" status, sets its status to 2 and saves it, then deletes the pending
' row. Each cycle has its own pending and signed tables, named from the cycle key. Any error is
' rethrown as a new exception prefixed with the method name.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataAccessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA

Namespace BusinessLayer
    Partial Public Class CLS_iCicloDocumentosPendientesBAL

#Region "METODOS"

#Region "PROCESO REVISAR FIRMA"

        ''' <summary>
        ''' Confirma que las firmas se realizaron con éxito y elimina el documento pendiente
        ''' y actualiza el estatus del docuemnto firmado para que pueda ser calificado
        ''' cuando el usuario desee.
        ''' </summary>
        Public Sub ConfirmSignCycleDocument()
            Try

                ' These helper objects are created once and reused for every cycle; dpBAL is a
                ' separate instance of this same class and is used only for the deletes.
                Dim cicloAutorizacionesBAL As New CLS_iCicloAutorizacionesBAL
                Dim estacionesBAL As New CLS_iCicloConfigEstacionesBAL
                Dim gruposFirmantesBAL As New CLS_iCicloConfigGruposFirmantesBAL
                Dim dpBAL As New CLS_iCicloDocumentosPendientesBAL
                Dim dfBAL As New CLS_iCicloDocumentosFirmadosBAL
                Dim bitacoraBAL As New CLS_iCicloBitacoraBAL
                Dim dpTable, dfTable As String
                dpTable = String.Empty
                dfTable = String.Empty

                Dim autorizacionesList = cicloAutorizacionesBAL.GetEntityObjectList
                ' A default global user is set only when none exists, so a user that is already
                ' set is never replaced.
                If [GLOBAL].gUsuario Is Nothing Then
                    [GLOBAL].gUsuario = New Classes.CLS_USUARIO() With {.Iniciales = "LORVAVEX", .Login = "LORVAVEX"}
                End If

                If autorizacionesList IsNot Nothing AndAlso autorizacionesList.Count > 0 Then
                    For Each autorizacion In autorizacionesList
                        If Not autorizacion.Pausado And autorizacion.Finalizado Then
                            Dim stationsList = estacionesBAL.GetStationsList(autorizacion.Clave)
                            ' Table names are built by appending the cycle key, so cycle key 7
                            ' gives "iCicloDocumentosPendientes_7" and
                            ' "iCicloDocumentosFirmados_7".
                            dpTable = String.Format("{0}_{1}", "iCicloDocumentosPendientes", autorizacion.Clave)
                            dfTable = String.Format("{0}_{1}", "iCicloDocumentosFirmados", autorizacion.Clave)
                            Dim bTable As String = String.Format("{0}_{1}", "iCicloBitacora", autorizacion.Clave)
                            If stationsList IsNot Nothing AndAlso stationsList.Count > 0 Then
                                For Each station In stationsList.OrderBy(Function(x) x.OrdenEstacion)
                                    Dim gruposFirmantesList = gruposFirmantesBAL.ListGroupsSignatories(station.Clave, autorizacion.Clave)
                                    If gruposFirmantesList IsNot Nothing AndAlso gruposFirmantesList.Count > 0 Then
                                        For Each gf In gruposFirmantesList.OrderBy(Function(x) x.OrdenEntrega)
                                            ' Pending documents are read from this cycle's own
                                            ' table, filtered by cycle, station and group.
                                            Dim dpList = GetListEntityObjectDPByConfirm(autorizacion.Clave, station.Clave, gf.ClaveGrupo, dpTable)
                                            If dpList IsNot Nothing AndAlso dpList.Count > 0 Then
                                                For Each dp In dpList
                                                    Dim dfEntity As CLS_iCicloDocumentosFirmadosInfo = dfBAL.
                                                        GetEntityObject(dp.ClaveCicloEstacion,
                                                        dp.ClaveEstacion, dp.ClaveGrupo, dp.BookId, dp.DocumentoId, dp.Iniciales, CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma, dfTable)
                                                    ' The pending row is deleted even when no signed
                                                    ' record matches. If Save throws, Delete2 is not
                                                    ' reached, so the pending row stays for a later run.
                                                    If dfEntity IsNot Nothing Then
                                                        dfEntity.Estatus = 2
                                                        dfBAL.Save(dfEntity, dfTable)


                                                    End If
                                                    dpBAL.Delete2(dp.Id, dpTable)
                                                Next
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' The new exception carries only the original message text and does not attach the
                ' original exception.
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.ConfirmSignCycleDocument: {0}", ex.Message))
            End Try
        End Sub

#End Region

#End Region

    End Class
End Namespace
