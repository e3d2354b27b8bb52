' Moves pending documents into the rejected-documents store, cycle by cycle.
' ConfirmRejectCyclesDocument walks every authorization cycle that is not paused and is finished.
' It visits that cycle's stations in OrdenEstacion order and each station's signatory groups in
' OrdenEntrega order. For each group it fetches documents through GetListEntityObjectDRByConfirm,
' which hands the query to iFirmasPendientesDAL. Each document found is saved as a rejected record
' with Estatus 10 and then deleted from the pending store. Storage names are per cycle, built by
' suffixing the cycle key.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.PROCNASA.Classes

Namespace BusinessLayer
Partial Public Class CLS_iCicloDocumentosPendientesBAL


#Region "Trabajar Solicitud"

    Public Sub ConfirmRejectCyclesDocument()

        Dim iAut As CLS_iCicloAutorizacionesBAL
        Dim iEtaBAL As CLS_iCicloConfigEstacionesBAL
        Dim iGFirma As CLS_iCicloConfigGruposFirmantesBAL
        Dim iDPenBAL As CLS_iCicloDocumentosPendientesBAL
        Dim iDRechBAL As CLS_iCicloDocumentosRechazadosBAL

        Dim iLDPen As List(Of CLS_iCicloDocumentosPendientesInfo)
        Dim iDPen As CLS_iCicloDocumentosPendientesInfo
        Dim iDRech As CLS_iCicloDocumentosRechazadosInfo

        Dim iListAuts As List(Of CLS_iCicloAutorizacionesInfo)

        Dim iListEta As List(Of CLS_iCicloConfigEstacionesInfo)
        Dim nEta As CLS_iCicloConfigEstacionesInfo

        Dim iListGFirma As List(Of CLS_iCicloConfigGruposFirmantesInfo)

        Dim bName As String
        Dim bBitName As String
        Dim brName As String

        Try
            iAut = New CLS_iCicloAutorizacionesBAL
            iEtaBAL = New CLS_iCicloConfigEstacionesBAL
            iGFirma = New CLS_iCicloConfigGruposFirmantesBAL
            iDPenBAL = New CLS_iCicloDocumentosPendientesBAL
            iDRechBAL = New CLS_iCicloDocumentosRechazadosBAL

            bName = String.Empty
            bBitName = String.Empty
            brName = String.Empty

            ' A Nothing or empty list skips all work without error.
            iListAuts = iAut.GetEntityObjectList

            ' AQUI SE AÑADE LA INICIALIZACION DE LA VARIABLE GLOBAL DE USUARIO
            ' PARA EVITAR ERROR DE REFERENCIA NULA
            If gUsuario Is Nothing Then
                ' The global user is shared state and is only filled when unset, so a user already
                ' set by the host is kept.
                gUsuario = New CLS_USUARIO
                gUsuario.Iniciales = "LORVAVEX"
                gUsuario.Login = "LORVAVEX"
            End If

            If iListAuts IsNot Nothing AndAlso iListAuts.Count > 0 Then
                For Each iAn As CLS_iCicloAutorizacionesInfo In iListAuts

                    ' Non-short-circuit And evaluates both flags, and only cycles with Pausado
                    ' False and Finalizado True are processed.
                    If iAn.Pausado = False And iAn.Finalizado = True Then


                        iListEta = iEtaBAL.GetStationsList(iAn.Clave)

                        ' A cycle key "A1" gives "iCicloDocumentosPendientes_A1" for pending and
                        ' "iCicloDocumentosRechazados_A1" for rejected.
                        bName = String.Format("{0}_{1}", "iCicloDocumentosPendientes", iAn.Clave)
                        brName = String.Format("{0}_{1}", "iCicloDocumentosRechazados", iAn.Clave)
                        bBitName = String.Format("{0}_{1}", "iCicloBitacora", iAn.Clave)

                        If iListEta IsNot Nothing AndAlso iListEta.Count > 0 Then
                            ' Sorting stations here and groups below makes documents move in
                            ' workflow order rather than in list order.
                            For Each nEta In iListEta.OrderBy(Function(x) x.OrdenEstacion)
                                iListGFirma = iGFirma.ListGroupsSignatories(nEta.Clave, iAn.Clave)
                                If iListGFirma IsNot Nothing AndAlso iListGFirma.Count > 0 Then
                                    For Each nGf As CLS_iCicloConfigGruposFirmantesInfo In iListGFirma.OrderBy(Function(x) x.OrdenEntrega)
                                        ' Goes through Me rather than iDPenBAL; both reach the
                                        ' same DAL query, which is filtered by cycle, station and
                                        ' group in the named pending storage.
                                        iLDPen = Me.GetListEntityObjectDRByConfirm(iAn.Clave, nEta.Clave, nGf.ClaveGrupo, bName)
                                        If iLDPen IsNot Nothing AndAlso iLDPen.Count > 0 Then

                                            For Each iDPen In iLDPen
                                                iDRech = iDRechBAL.ConvertToEntityObject(iDPen)
                                                ' A document that does not convert is left in the
                                                ' pending storage.
                                                If iDRech IsNot Nothing Then
                                                    iDRech.Estatus = 10
                                                    ' Saving runs before deleting, so if Save throws,
                                                    ' the pending row is still in place.
                                                    iDRechBAL.Save(iDRech, brName)
                                                    iDPenBAL.Delete2(iDPen.Id, bName)
                                                End If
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
            ' Only the message is kept, and documents moved in earlier iterations stay moved.
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.ConfirmRejectCyclesDocument: {0}", ex.Message))
        End Try

    End Sub

#End Region

#Region "Trabajar solicitud (Validaciones)"

    ''' <summary>
    ''' The caller passes the per-cycle pending storage name as NewBookName, and the arguments go to
    ''' the DAL unchanged.
    ''' </summary>
    Public Function GetListEntityObjectDRByConfirm(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)

        Try

            Return iFirmasPendientesDAL.GetListEntityObjectDRByConfirm(ClaveCiclo, ClaveEstacion, ClaveGrupo, NewBookName)

        Catch ex As Exception
            ' The DAL error is rethrown with this method's name as a prefix, and only its message
            ' is kept.
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDRByConfirm : {0}", ex.Message))
        End Try

    End Function

#End Region

End Class
End Namespace
