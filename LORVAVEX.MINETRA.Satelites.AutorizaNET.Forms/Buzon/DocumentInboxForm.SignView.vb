Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraNavBar
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer

Namespace Buzon

    Partial Public Class DocumentInboxForm : Inherits eBookGeneralRibbonForm

#Region "  Declaraciones  "

#Region " BAL "

#End Region

#Region  " Properties  "
#End Region

#Region " Filtros "
#End Region

#Region " Data Table diccionario para las busquedas "

#End Region

#Region " Datos para el folder"

#End Region

#Region "Otras variables"
#End Region

#Region " Controles "

#End Region

#End Region

#Region " Events "

#Region " Control Events "

        ''' <summary>
        ''' Runs when a nav bar item is picked. It maps the item name to a section, then sets the
        ''' ribbon buttons for that section and stores the section in SeccionSeleccionada. It then
        ''' loads documents through BuzonBAL: a full Start on the first load or after a group click,
        ''' otherwise a reload of dsSeccion for the picked section. Any exception, including a
        ''' Group.Tag that CInt rejects, is shown by the catch at the end.
        ''' </summary>
        Private Sub SelectFilter_SelectedItemChanged(sender As Object, e As NavBarLinkEventArgs)
            Try
                Dim seccion As EntityObjects.CLS_EnumInfo.Seccion

                ' The trimmed item name is compared with the upper-cased SufijosResumen name, so
                ' nav items must be named in upper case to match.
                If e.Link.ItemName.Trim() = EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString().ToUpper Then
                    ' Of the named sections, only DocumentosPendientes enables Firmar, Rechazar,
                    ' Tranferir, Confirmar and EnteradoRechazo here. GridControlDocumentos_Click
                    ' later narrows them for the focused row.
                    seccion = EntityObjects.CLS_EnumInfo.Seccion.DocumentosPendientes
                    BarButtonItemVer.Enabled = True
                    BarButtonItemFirmar.Enabled = True
                    BarButtonItemRechazar.Enabled = True
                    BarButtonItemTranferir.Enabled = True
                    BarButtonItemConfirmar.Enabled = True
                    BarButtonItemEnteradoRechazo.Enabled = True
                    BarButtonItemCalendario.Enabled = True
                    BarButtonItemHistorialDoc.Enabled = True

                ElseIf e.Link.ItemName.Trim() = EntityObjects.CLS_EnumInfo.SufijosResumen.DF.ToString().ToUpper Then
                    ' Signed, finished, transferred, escalated and rejected sections all get the
                    ' same set: only Ver, Calendario and HistorialDoc stay enabled.
                    seccion = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFirmados

                    BarButtonItemVer.Enabled = True
                    BarButtonItemFirmar.Enabled = False
                    BarButtonItemRechazar.Enabled = False
                    BarButtonItemTranferir.Enabled = False
                    BarButtonItemConfirmar.Enabled = False
                    BarButtonItemEnteradoRechazo.Enabled = False
                    BarButtonItemCalendario.Enabled = True
                    BarButtonItemHistorialDoc.Enabled = True

                ElseIf e.Link.ItemName.Trim() = EntityObjects.CLS_EnumInfo.SufijosResumen.DFN.ToString().ToUpper Then
                    seccion = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFinalizados

                    BarButtonItemVer.Enabled = True
                    BarButtonItemFirmar.Enabled = False
                    BarButtonItemRechazar.Enabled = False
                    BarButtonItemTranferir.Enabled = False
                    BarButtonItemConfirmar.Enabled = False
                    BarButtonItemEnteradoRechazo.Enabled = False
                    BarButtonItemCalendario.Enabled = True
                    BarButtonItemHistorialDoc.Enabled = True

                ElseIf e.Link.ItemName.Trim() = EntityObjects.CLS_EnumInfo.SufijosResumen.DT.ToString().ToUpper Then
                    seccion = EntityObjects.CLS_EnumInfo.Seccion.DocumentosTransferidos

                    BarButtonItemVer.Enabled = True
                    BarButtonItemFirmar.Enabled = False
                    BarButtonItemRechazar.Enabled = False
                    BarButtonItemTranferir.Enabled = False
                    BarButtonItemConfirmar.Enabled = False
                    BarButtonItemEnteradoRechazo.Enabled = False
                    BarButtonItemCalendario.Enabled = True
                    BarButtonItemHistorialDoc.Enabled = True

                ElseIf e.Link.ItemName.Trim() = EntityObjects.CLS_EnumInfo.SufijosResumen.DE.ToString().ToUpper Then
                    seccion = EntityObjects.CLS_EnumInfo.Seccion.DocumentosEscalados

                    BarButtonItemVer.Enabled = True
                    BarButtonItemFirmar.Enabled = False
                    BarButtonItemRechazar.Enabled = False
                    BarButtonItemTranferir.Enabled = False
                    BarButtonItemConfirmar.Enabled = False
                    BarButtonItemEnteradoRechazo.Enabled = False
                    BarButtonItemCalendario.Enabled = True
                    BarButtonItemHistorialDoc.Enabled = True

                ElseIf e.Link.ItemName.Trim() = EntityObjects.CLS_EnumInfo.SufijosResumen.DR.ToString().ToUpper Then
                    seccion = EntityObjects.CLS_EnumInfo.Seccion.DocumentosRechazados

                    BarButtonItemVer.Enabled = True
                    BarButtonItemFirmar.Enabled = False
                    BarButtonItemRechazar.Enabled = False
                    BarButtonItemTranferir.Enabled = False
                    BarButtonItemConfirmar.Enabled = False
                    BarButtonItemEnteradoRechazo.Enabled = False
                    BarButtonItemCalendario.Enabled = True
                    BarButtonItemHistorialDoc.Enabled = True

                ElseIf e.Link.ItemName.Trim() = EntityObjects.CLS_EnumInfo.SufijosResumen.TODOS.ToString().ToUpper Then
                    seccion = EntityObjects.CLS_EnumInfo.Seccion.TODOS
                End If

                ' If the item name matches no suffix, seccion keeps its default enum value of
                ' zero.
                SeccionSeleccionada = seccion

                ' On the first load or after a group click, the full Start runs and always opens
                ' the DocumentosPendientes section, whatever item was picked. Otherwise the cached dsSeccion
                ' is reloaded for the picked section.
                If PrimerCarga Or PresionarGrupo Then
                    ' Every BuzonBAL call in this form is preceded by these same three settings.
                    ' New calls should set them as well.
                    BuzonBAL.SetIsAuto(False)
                    BuzonBAL.SetWithForm(True)
                    BuzonBAL.SetWithServer0(False)
                    ' Group.Tag must hold a value CInt accepts, or the exception is shown through
                    ' the catch below. The title puts the group caption and the item caption on
                    ' two lines.
                    BuzonBAL.Start(e.Link.Group.Name, EntityObjects.CLS_EnumInfo.Seccion.DocumentosPendientes, CInt(e.Link.Group.Tag), $"CICLO: {e.Link.Group.Caption}{vbCrLf}{e.Link.Item.Caption}", Supervisor)

                ElseIf dsSeccion IsNot Nothing Then
                    BuzonBAL.SetIsAuto(False)
                    BuzonBAL.SetWithForm(True)
                    BuzonBAL.SetWithServer0(False)
                    ' Unlike Start, this call passes the picked seccion and the cached dsSeccion,
                    ' and the group name and tag come last. When dsSeccion is Nothing outside the
                    ' first load, nothing is loaded, although SeccionSeleccionada was already
                    ' updated above.
                    BuzonBAL.LoadDigitalDocumentsBuzon(dsSeccion, seccion, $"CICLO: {e.Link.Group.Caption}{vbCrLf}{e.Link.Item.Caption}", CInt(e.Link.Group.Tag), e.Link.Group.Name)

                End If

            Catch ex As Exception
                MessageBox.Show($"SelectFilter_SelectedItemChanged: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Signs the checked rows in one batch. It builds a comma-separated folio list from the
        ''' unsigned rows and asks for confirmation and an optional comment in SignDocumentForm. On
        ''' OK it passes the list to BuzonBAL.StartSign with the current section data.
        ''' </summary>
        Private Sub BarButtonItemFirmar_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemFirmar.ItemClick
            Try
                ' iFolio collects the folios to sign and iFolioOmitidos those skipped as already
                ' signed. Each is a comma-separated string that starts empty, so the first folio
                ' is added without a leading comma.
                Dim iFolio As String = ""
                Dim iFolioOmitidos As String = ""
                FormNameBarStaticItem.Caption = Me.Name
                ' With no rows checked, nothing happens and no message is shown.
                If TempGridCheckMarksSelection.SelectedCount > 0 Then

                    ' The book id comes from the first selected row only and is used for the whole
                    ' batch, so every selected row is signed under that one book id.
                    Dim nBordId As Integer = CInt((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("BOOKID"))

                    ' Rows are visited in check-mark selection order, so the folio list keeps that
                    ' order.
                    For iRegistros As Integer = 0 To TempGridCheckMarksSelection.SelectedCount - 1

                        ' A DBNull in FOLIO or FIRMADO makes the conversion throw, which ends the
                        ' whole batch in the catch.
                        Dim nFolio As Integer = CInt((TryCast(TempGridCheckMarksSelection.GetSelectedRow(iRegistros), DataRowView))("FOLIO"))
                        ' If a selected row is not a DataRowView, TryCast gives Nothing and
                        ' indexing it throws into the catch, ending the batch before anything is
                        ' signed.
                        Dim bFirmado As Boolean = CBool((TryCast(TempGridCheckMarksSelection.GetSelectedRow(iRegistros), DataRowView))("FIRMADO"))

                        ' Rows already marked FIRMADO are left out of the batch. For example,
                        ' selected folios 12 (unsigned), 15 (signed) and 17 (unsigned) give
                        ' "12,17".
                        If bFirmado = False Then
                            If String.IsNullOrEmpty(iFolio) Then
                                iFolio = CStr(nFolio)
                            Else
                                iFolio = $"{iFolio},{nFolio}"
                            End If
                        Else
                            If String.IsNullOrEmpty(iFolioOmitidos) Then
                                iFolioOmitidos = CStr(nFolio)
                            Else
                                iFolioOmitidos = $"{iFolioOmitidos},{nFolio}"
                            End If
                        End If

                    Next

                    ' Leaving here skips ClearSelection, so the check marks stay when every
                    ' selected row was already signed.
                    If String.IsNullOrEmpty(iFolio) Then
                        MessageBox.Show("Sin documentos pendientes por firmar", "Firmar", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    ' The dialog runs modally with the current login. Only a DialogResult of OK
                    ' leads to signing, and every other result counts as a cancel.
                    Dim frm As New Firmar.SignDocumentForm
                    Dim MensajeConfirmacion As String = ""
                    frm.User = gUsuario.Login
                    If frm.ShowDialog() = DialogResult.OK Then
                        ' With no comment entered, MensajeConfirmacion stays an empty string.
                        If Not String.IsNullOrEmpty(CStr(frm.MemoEditComentario.EditValue)) Then
                            MensajeConfirmacion = CStr(frm.MemoEditComentario.EditValue)
                        End If

                        BuzonBAL.SetIsAuto(False)
                        BuzonBAL.SetWithForm(True)
                        BuzonBAL.SetWithServer0(False)
                        ' For example, a first checked row with BOOKID 5 and unsigned folios 12
                        ' and 17 gives StartSign(5, "12,17", ...). The comment text is the last
                        ' argument.
                        BuzonBAL.StartSign(nBordId, iFolio, CicloActivo, dsSeccion, SeccionSeleccionada, TituloGrid, MensajeConfirmacion)

                    Else
                        ' After a cancel, the code still disposes the form and clears the check
                        ' marks below.
                        MessageBox.Show("Autorización Cancelada", "Autorizar", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    ' An exception thrown by StartSign jumps to the catch and skips both this
                    ' Dispose and ClearSelection, so the check marks remain.
                    frm.Dispose()

                    ' The selection is cleared after signing and also after a cancel.
                    TempGridCheckMarksSelection.ClearSelection()

                End If

            Catch ex As Exception
                MessageBox.Show($"BarButtonItemFirmar_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' The summary is kept in the _generalSummaryTable field, not in a local, and is replaced
        ''' before UpdateControls applies it to navBar.
        ''' </summary>
        Private Sub BarButtonItemActualizar_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemActualizar.ItemClick
            Try
                ' Rebuilds the nav bar counts from a fresh per-supervisor summary.
                _generalSummaryTable = ResumenBAL.GetResumenTotalGeneral(Supervisor)
                ' If GetResumenTotalGeneral throws, UpdateControls is not reached and the nav bar
                ' keeps its previous counts.
                UpdateControls(navBar, _generalSummaryTable)

            Catch ex As Exception
                MessageBox.Show($"BarButtonItemActualizar_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the detail of the focused grid row, despite the handler's name, because it handles
        ''' GridControlDocumentos.DoubleClick. The flags passed to OpenDetail depend on
        ''' SeccionSeleccionada, and BarButtonItemVer_ItemClick repeats the same mapping for a
        ''' checked row.
        ''' </summary>
        Private Sub GridControlCorreos_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles GridControlDocumentos.DoubleClick

            Try

                ' An empty grid has no row to open, so the handler ends without a message.
                If GridViewDocumentos.RowCount = 0 Then Exit Sub

                Dim CurrentRowView As DataRow = GridViewDocumentos.GetFocusedDataRow()
                ' The focused handle may not be a data row, in which case there is nothing to
                ' open.
                If CurrentRowView Is Nothing Then Return

                ' Values go through ToString first, so a DBNull becomes "" and CInt or CBool then
                ' throws into the catch.
                Dim DocumentoId As Integer = CInt(CurrentRowView("DOCUMENTOID").ToString())
                ' The key columns are only turned into text, so a DBNull key becomes "" without an
                ' error. Only the numeric and Boolean conversions can throw.
                Dim ClaveCicloEstacion As String = CStr(CurrentRowView("CLAVECICLOESTACION").ToString())
                Dim ClaveEstacion As String = CStr(CurrentRowView("CLAVEESTACION").ToString())
                Dim ClaveGrupo As String = CStr(CurrentRowView("CLAVEGRUPO").ToString())
                Dim nsFirmado As Boolean = True
                Dim nBookId As Integer = CInt(CurrentRowView("BOOKID").ToString())
                Dim nFolio As Integer = CInt(CurrentRowView("FOLIO").ToString())
                Dim bFlagCurrentVisto As Boolean = False
                Dim bFlagCurrentRechazado As Boolean = False
                Dim ESenterado As Boolean = False

                ' Only in DocumentosPendientes are all three flags taken from the row. A text that
                ' CBool cannot parse, such as "" from DBNull, throws into the catch.
                If SeccionSeleccionada = EntityObjects.CLS_EnumInfo.Seccion.DocumentosPendientes Then
                    nsFirmado = CBool(CurrentRowView("FIRMADO").ToString())
                    bFlagCurrentVisto = CBool(CurrentRowView("VISTO").ToString())
                    bFlagCurrentRechazado = CBool(CurrentRowView("RECHAZADO").ToString())
                End If
                ' DocumentosFinalizados rows always open as seen and acknowledged, with no column read.
                If SeccionSeleccionada = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFinalizados Then

                    ESenterado = True
                    bFlagCurrentVisto = True

                End If

                ' Rows of the signed section always open as signed, and only their seen flag comes
                ' from the row.
                If SeccionSeleccionada = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFirmados Then
                    bFlagCurrentVisto = CBool(CurrentRowView("VISTO").ToString())
                    nsFirmado = True
                End If

                ' DocumentosTransferidos rows always open as rejected. Only VISTO is read.
                If SeccionSeleccionada = EntityObjects.CLS_EnumInfo.Seccion.DocumentosTransferidos Then
                    bFlagCurrentVisto = CBool(CurrentRowView("VISTO").ToString())
                    bFlagCurrentRechazado = True
                End If

                ' OpenDetail takes its arguments by position. ESenterado is True only for
                ' DocumentosFinalizados, and bFlagCurrentRechazado is forced True only for
                ' DocumentosTransferidos.
                OpenDetail(DocumentoId, ClaveCicloEstacion, ClaveEstacion, ClaveGrupo, nsFirmado, nBookId, nFolio, bFlagCurrentVisto, bFlagCurrentRechazado, ESenterado)

            Catch ex As Exception
                ' The message names this handler, so a failure here can be told apart from the
                ' same failure in BarButtonItemVer_ItemClick.
                MessageBox.Show($"GridControlCorreos_DoubleClick: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the checked row, not the focused one. The section-to-flag mapping must match the
        ''' double-click handler.
        ''' </summary>
        Private Sub BarButtonItemVer_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles BarButtonItemVer.ItemClick
            Try
                ' Only one checked row can be opened. Zero checked rows do nothing.
                If TempGridCheckMarksSelection.SelectedCount > 1 Then
                    ' With two or more checked rows, nothing opens and the check marks are left as
                    ' they are.
                    MessageBox.Show("Solo se puede visualizar un documento ala vez.", "Ver documento", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                If TempGridCheckMarksSelection.SelectedCount = 1 Then

                    ' Unlike the double-click handler, columns are read without ToString. A DBNull
                    ' in DOCUMENTOID, BOOKID or FOLIO makes CInt throw, and a DBNull key makes
                    ' CStr throw when OpenDetail is called.
                    Dim DocumentoId As Integer = CInt((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("DOCUMENTOID"))
                    ' The key columns stay Object here and are converted only when OpenDetail is
                    ' called below.
                    Dim ClaveCicloEstacion As Object = (TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("CLAVECICLOESTACION")
                    Dim ClaveEstacion As Object = (TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("CLAVEESTACION")
                    Dim ClaveGrupo As Object = (TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("CLAVEGRUPO")
                    Dim nsFirmado As Boolean = True
                    Dim nBookId As Integer = CInt((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("BOOKID"))
                    Dim nFolio As Integer = CInt((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("FOLIO"))
                    Dim bFlagCurrentVisto As Boolean = False
                    Dim bFlagCurrentRechazado As Boolean = False
                    Dim ESenterado As Boolean = False

                    If SeccionSeleccionada = EntityObjects.CLS_EnumInfo.Seccion.DocumentosPendientes Then
                        ' Here CBool converts the column value directly, so a DBNull in FIRMADO,
                        ' VISTO or RECHAZADO throws into the catch instead of opening the detail.
                        nsFirmado = CBool((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("FIRMADO"))
                        bFlagCurrentVisto = CBool((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("VISTO"))
                        bFlagCurrentRechazado = CBool((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("RECHAZADO"))
                    End If

                    If SeccionSeleccionada = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFinalizados Then
                        ESenterado = True
                        bFlagCurrentVisto = True

                    End If

                    If SeccionSeleccionada = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFirmados Then
                        bFlagCurrentVisto = CBool((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("VISTO"))
                        nsFirmado = True
                    End If

                    If SeccionSeleccionada = EntityObjects.CLS_EnumInfo.Seccion.DocumentosTransferidos Then
                        bFlagCurrentVisto = CBool((TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView))("VISTO"))
                        bFlagCurrentRechazado = True
                    End If

                    ' Same argument order as the double-click call. The difference is that the
                    ' data comes from the first checked row, not the focused row, which may be a
                    ' different document.
                    OpenDetail(DocumentoId, CStr(ClaveCicloEstacion), CStr(ClaveEstacion), CStr(ClaveGrupo), nsFirmado, nBookId, nFolio, bFlagCurrentVisto, bFlagCurrentRechazado, ESenterado)
                End If
            Catch ex As Exception
                MessageBox.Show($"BarButtonItemVer_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

#End Region

#End Region
    End Class

End Namespace
