' Handles the ribbon actions of the document inbox: acknowledging reviewed signatures and
' rejections, rejecting unsigned documents, transferring documents, exporting the grid, and
' showing a document's history, the cycle calendar and the cycle diagram. Most actions read the
' rows checked in TempGridCheckMarksSelection and filter them by columns such as FOLIO, ESTATUS
' and FIRMADO. They join the qualifying folios into a comma-separated list and pass it to BuzonBAL
' along with the form's shared state CicloActivo, dsSeccion, SeccionSeleccionada and TituloGrid.
' Before each BuzonBAL operation, SetIsAuto(False), SetWithForm(True) and SetWithServer0(False)
' are called in that order. A timer refreshes the inbox through the refresh button, and closing
' the form saves the grid layout.
Imports System.Text

Imports DevExpress.XtraEditors

Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.PROCNASA
Imports DevExpress.XtraDiagram
Imports LORVAVEX.MINETRA.WinForms.eBOOK.Forms
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Buzon.Transferir
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Buzon.Historial
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Buzon.Rechazar

Namespace Buzon
Partial Public Class DocumentInboxForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm


#Region "EVENTOS ITEM BARBUTTON"
    ''' <summary>
    ''' Acknowledges signed documents that await review. Only checked rows flagged FIRMASUPERIOR or
    ''' FIRMAMANCOMUNADA, with an ESTATUS equal to the FirmadoPorRevisar text, are collected; other
    ''' checked rows are skipped without notice. If no row qualifies, a warning is shown and
    ''' BuzonBAL is not called.
    ''' </summary>
    Private Sub BarButtonItemConfirmar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemConfirmar.ItemClick
        Try
            If TempGridCheckMarksSelection.SelectedCount > 0 Then
                If MessageBox.Show("¿Desea marcar como enterado, el documento firmado por revisar seleccionado?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Dim FuncionesBAL As New CLS_FuncionesBAL, ListaDocumentos As String = "", BookId As Integer
                    ' The book id comes from the first checked row only, so every collected folio
                    ' is sent to StartConfirmSign under that single book.
                    BookId = TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView).Item("BookId")
                    For _RowIndex = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                        ' These locals are declared inside the loop, so each row starts from fresh
                        ' values rather than the previous row's.
                        Dim DocumentoId As Integer = 0, Firmado As Boolean, Estatus As String = "", EsFirmaSuperior As Boolean = False, EstaEnListaComun As Boolean = False

                        DocumentoId = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("FOLIO")
                        Firmado = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("FIRMADO")
                        Estatus = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("ESTATUS")
                        EsFirmaSuperior = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("FIRMASUPERIOR")
                        EstaEnListaComun = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("FIRMAMANCOMUNADA")

                        ' Either flag is enough; a row with both flags false is left out whatever
                        ' its status.
                        If EsFirmaSuperior Or EstaEnListaComun Then
                            ' Both sides are upper-cased before comparing, so a difference only in
                            ' letter case between the grid and StringEstatus does not exclude a
                            ' row.
                            If Estatus.ToUpper = FuncionesBAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.FirmadoPorRevisar).ToUpper Then
                                ' Builds the list with no leading comma: folios 15, 22 and 31 give
                                ' "15", then "15,22", then "15,22,31". The Integer folio becomes
                                ' text through implicit conversion.
                                If String.IsNullOrEmpty(ListaDocumentos) Then
                                    ListaDocumentos = DocumentoId
                                Else
                                    ListaDocumentos = String.Format("{0},{1}", ListaDocumentos, DocumentoId)
                                End If
                            End If
                        End If
                    Next
                    If Not String.IsNullOrEmpty(ListaDocumentos) Then
                        ' The same three settings are applied immediately before every BuzonBAL
                        ' operation in this file, so each action runs with them whatever was set
                        ' before.
                        BuzonBAL.SetIsAuto(False)
                        BuzonBAL.SetWithForm(True)
                        BuzonBAL.SetWithServer0(False)
                        ' Besides the book and folio list, the form's active cycle, section data
                        ' set, selected section and grid title are handed over.
                        BuzonBAL.StartConfirmSign(BookId, ListaDocumentos, CicloActivo, dsSeccion, SeccionSeleccionada, TituloGrid)
                    Else
                        ' Reached when rows were checked but none passed both the flag test and
                        ' the status test.
                        MessageBox.Show("No hay documentos firmados por revisar seleccionados", "Enterado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    MessageBox.Show("Accion Cancelada", "Enterado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' The selection is cleared after both the Yes and the No answer, but not when
                ' nothing was checked.
                TempGridCheckMarksSelection.ClearSelection()
            Else
                MessageBox.Show("No se ha seleccionado documentos a revisar", "Enterado de firma", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            ' Any exception from reading the rows or from BuzonBAL is shown in a message box
            ' instead of leaving the handler.
            MessageBox.Show(String.Format("BarButtonItemFirmar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Acknowledges rejected documents that await review. It follows the same steps as the
    ''' signature acknowledgement, but filters on RECHAZADO and the RechazadoPorRevisar status, and
    ''' calls StartConfirmRejection.
    ''' </summary>
    Private Sub BarButtonItemEnteradoRechazo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemEnteradoRechazo.ItemClick
        Try
            If TempGridCheckMarksSelection.SelectedCount > 0 Then
                If MessageBox.Show("¿Desea marcar como enterado el documento rechazado por revisar seleccionado?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Dim FuncionesBAL As New CLS_FuncionesBAL, ListaDocumentos As String = "", BookId As Integer
                    ' As in the confirm handler, the first checked row alone supplies the book id
                    ' for the whole list.
                    BookId = TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView).Item("BOOKID")
                    For _RowIndex = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                        Dim DocumentoId As Integer = 0, Rechazado As Boolean, Estatus As String = ""

                        DocumentoId = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("FOLIO")
                        Estatus = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("ESTATUS")
                        Rechazado = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("RECHAZADO")

                        ' A row must be marked RECHAZADO and also carry the RechazadoPorRevisar
                        ' status; either condition alone is not enough.
                        If Rechazado Then
                            If Estatus.ToUpper = FuncionesBAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RechazadoPorRevisar).ToUpper Then
                                If String.IsNullOrEmpty(ListaDocumentos) Then
                                    ListaDocumentos = DocumentoId
                                Else
                                    ListaDocumentos = String.Format("{0},{1}", ListaDocumentos, DocumentoId)
                                End If
                            End If
                        End If
                    Next
                    ' An empty list means no checked row passed the filter, so a warning replaces
                    ' the call.
                    If Not String.IsNullOrEmpty(ListaDocumentos) Then
                        BuzonBAL.SetIsAuto(False)
                        BuzonBAL.SetWithForm(True)
                        BuzonBAL.SetWithServer0(False)
                        BuzonBAL.StartConfirmRejection(BookId, ListaDocumentos, CicloActivo, dsSeccion, SeccionSeleccionada, TituloGrid)

                    Else
                        MessageBox.Show("No hay documentos rechazados por revisar seleccionados", "Enterado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    MessageBox.Show("Accion Cancelada", "Enterado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' Cleared after either answer; with no selection this line is not reached.
                TempGridCheckMarksSelection.ClearSelection()
            Else
                MessageBox.Show("No se ha seleccionado documentos a revisar", "Enterado de Rechazo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemEnteradoRechazo_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Transfers checked documents to another station. Confirmation is asked before the selection
    ''' is checked, so answering Yes with nothing checked ends silently. This handler has no
    ''' Try/Catch, so exceptions from the rows, BuzonBAL or the transfer form are not turned into a
    ''' message box here.
    ''' </summary>
    Private Sub BarButtonItemTranferir_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemTranferir.ItemClick

        If MessageBox.Show("¿Desea transferir el documento seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            If TempGridCheckMarksSelection.SelectedCount > 0 Then
                Dim IcicloConfigEstacionesBAL As New CLS_iCicloConfigEstacionesBAL
                Dim ConfigBookOrigen As CLS_iCicloConfigEstacionesInfo
                Dim Mensaje As Text.StringBuilder = New Text.StringBuilder
                ' Counts rows skipped because FIRMADO or TRANSFERIDO is true; a non-zero count
                ' alone is enough to raise the warning below.
                Dim cantidadYaFirmados As Integer = 0
                Dim DoProcess As Boolean = True
                Dim DocumentoNuevaClaveCicloOrigen As String = ""
                Dim DocumentoNuevaClaveEstacionOrigen As String = ""
                Dim DocumentoNuevaClaveGrupoOrigen As String = ""
                Dim DocumentoNuevoNombreGrupoOrigen As String = ""
                Dim DocumentoNuevaNombreEstacionOrigen As String = ""

                Dim DocumentosAdicionalOtroCiclo As String = ""
                Dim DocumentosAdicionalOtraEstacion As String = ""
                ' Only folios of rows that match the first row's cycle, station and group reach
                ' this list, and only this list is transferred.
                Dim DocumentosAdicionalesModificantes As String = "" '' Aqui se guardan todos los documentos que se van a modificar 
                Dim DocumentosAdicionalOtroGrupo As String = ""
                Dim DocumentosYaFirmados As String = ""
                ' The first checked row fixes the origin cycle, station and group. Every row,
                ' including the first, is compared against these keys, and the transfer form and
                ' TransferDocument both receive them.
                Dim ClaveCicloOrigen As String = TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView).Item("CLAVECICLOESTACION")
                Dim ClaveEstacionOrigen As String = TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView).Item("CLAVEESTACION")
                Dim ClaveGrupoOrigen As String = TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView).Item("CLAVEGRUPO")
                Dim DocumentoSeleccionadoEstaFirmado As Boolean
                Dim DocumentosSeleccionadosEsTransferido As Boolean
                Dim DocumentoId As Integer
                Dim Iniciales As String = ""

                ' Every column of the row is read before the checks, so a missing or DBNull value
                ' in any of them fails the whole handler, even for rows that will later be
                ' excluded.
                For i As Integer = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                    DocumentoNuevaClaveCicloOrigen = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("CLAVECICLOESTACION")
                    DocumentoNuevaClaveEstacionOrigen = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("CLAVEESTACION")
                    DocumentoNuevaClaveGrupoOrigen = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("CLAVEGRUPO")
                    DocumentoNuevaNombreEstacionOrigen = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("ESTACION")
                    DocumentoNuevoNombreGrupoOrigen = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("GRUPO")
                    DocumentoSeleccionadoEstaFirmado = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("FIRMADO")
                    DocumentosSeleccionadosEsTransferido = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("TRANSFERIDO")
                    DocumentoId = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("FOLIO")

                    ' For a supervisor, Iniciales stops changing once the first row is added to
                    ' DocumentosAdicionalesModificantes, so the transfer form receives that row's FIRMANTE.
                    If Supervisor Then
                        If String.IsNullOrEmpty(DocumentosAdicionalesModificantes) Then
                            Iniciales = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView).Item("FIRMANTE")
                        End If
                    Else
                        Iniciales = gUsuario.Iniciales
                    End If

                    ' Signed or already transferred rows are counted and excluded before any
                    ' comparison of cycle, station or group.
                    If Not DocumentoSeleccionadoEstaFirmado And Not DocumentosSeleccionadosEsTransferido Then
                        ' ConfigBookOrigen is read for the origin cycle and station taken from
                        ' the first selected row.
                        ConfigBookOrigen = IcicloConfigEstacionesBAL.GetEntityObjectByCodeCycleAndCodeStation(ClaveCicloOrigen, ClaveEstacionOrigen)
                        ' The comparisons run in the order cycle, station, group, so each row
                        ' lands in exactly one list; a row that differs in both cycle and station
                        ' is reported only under cycles.
                        If (DocumentoNuevaClaveCicloOrigen <> ClaveCicloOrigen) Then
                            If String.IsNullOrEmpty(DocumentosAdicionalOtroCiclo) Then
                                ' This list of other-cycle rows triggers the warning at 215 and
                                ' is printed in the message.
                                DocumentosAdicionalOtroCiclo = DocumentoNuevaClaveCicloOrigen
                            Else
                                DocumentosAdicionalOtroCiclo = String.Format("{0},{1}", DocumentosAdicionalOtroCiclo, DocumentoNuevaClaveCicloOrigen)

                            End If
                        ElseIf DocumentoNuevaClaveEstacionOrigen <> ClaveEstacionOrigen Then
                            ' Station and group mismatches record the display names from ESTACION
                            ' and GRUPO, while cycle mismatches record the cycle key itself.
                            If String.IsNullOrEmpty(DocumentosAdicionalOtraEstacion) Then
                                DocumentosAdicionalOtraEstacion = DocumentoNuevaNombreEstacionOrigen
                            Else
                                DocumentosAdicionalOtraEstacion = String.Format("{0},{1}", DocumentosAdicionalOtraEstacion, DocumentoNuevaNombreEstacionOrigen)

                            End If
                        ElseIf DocumentoNuevaClaveGrupoOrigen <> ClaveGrupoOrigen Then
                            If String.IsNullOrEmpty(DocumentosAdicionalOtroGrupo) Then
                                DocumentosAdicionalOtroGrupo = DocumentoNuevoNombreGrupoOrigen
                            Else
                                DocumentosAdicionalOtroGrupo = String.Format("{0},{1}", DocumentosAdicionalOtroGrupo, DocumentoNuevoNombreGrupoOrigen)
                            End If
                        Else
                            ' A row matching all three origin keys is kept for transfer, and its
                            ' folio is appended in the same comma-joined form used elsewhere.
                            If String.IsNullOrEmpty(DocumentosAdicionalesModificantes) Then
                                DocumentosAdicionalesModificantes = DocumentoId
                            Else
                                DocumentosAdicionalesModificantes = String.Format("{0},{1}", DocumentosAdicionalesModificantes, DocumentoId)
                            End If
                        End If
                    Else
                        cantidadYaFirmados += 1
                    End If
                Next

                ' Example: three checked rows, where row one is unsigned in cycle A, station E1,
                ' group G1; row two is unsigned in cycle A, station E2; row three is signed. The
                ' result is Modificantes = row one's folio, OtraEstacion = E2's name and a count
                ' of 1, so the warning appears. When nothing is found, DoProcess keeps its initial
                ' True and no second question is asked.
                If Not String.IsNullOrEmpty(DocumentosAdicionalOtroCiclo) Or Not String.IsNullOrEmpty(DocumentosAdicionalOtraEstacion) Or Not String.IsNullOrEmpty(DocumentosAdicionalOtroGrupo) Or Not String.IsNullOrEmpty(DocumentosYaFirmados) Or cantidadYaFirmados > 0 Then
                    Mensaje.AppendLine("¿Desea continuar?")
                    Mensaje.AppendLine("Se encontraron los siguientes problemas:")
                    Mensaje.AppendLine(String.Format("Ciclos Diferentes: {0}", DocumentosAdicionalOtroCiclo))
                    Mensaje.AppendLine(String.Format("Estaciones Diferentes: {0}", DocumentosAdicionalOtraEstacion))
                    Mensaje.AppendLine(String.Format("Grupos diferentes: {0}", DocumentosAdicionalOtroGrupo))
                    Mensaje.AppendLine(String.Format("Cantidad de documentos ya firmados: {0}", cantidadYaFirmados))
                    Mensaje.AppendLine("")
                    ' The excluded rows are those outside DocumentosAdicionalesModificantes;
                    ' answering Yes transfers only the kept ones.
                    Mensaje.AppendLine("Los documentos erroneos seran exluidos.")
                    If MessageBox.Show(Mensaje.ToString, "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        DoProcess = True
                    Else
                        DoProcess = False
                    End If
                End If
                ' Even after Yes, nothing opens when no row was kept, for example when every
                ' checked row is signed or transferred. Any kept row passed the assignment of
                ' ConfigBookOrigen, so that value is set whenever this branch runs.
                If DoProcess AndAlso Not String.IsNullOrEmpty(DocumentosAdicionalesModificantes) Then


                    ''''''''''''''''''''''''''''''''''''''''''''''
                    ''''''''''' ABRIENDO PANTALLA '''''''''''''''''
                    ''''''''''''''''''''''''''''''''''''''''''''''
                    ' Generando y abriendo pantalla para transferir documento
                    Using TransferirDoc As New TransferDocumentForm
                    ' The dialog receives the origin keys and the initials chosen in the loop: the
                    ' current user's, or for a supervisor the FIRMANTE described above.
                    With TransferirDoc
                        .ClaveCiclo = ClaveCicloOrigen
                        .ClaveEstacionOrigen = ClaveEstacionOrigen
                        .ClaveGrupoOrigen = ClaveGrupoOrigen
                        .Iniciales = Iniciales

                        ' The station type follows the origin configuration: SeguirOrden true
                        ' selects PorOrdenEntrega, otherwise LibreAcceso.
                        If ConfigBookOrigen.SeguirOrden Then
                            .TipoEstacion = CLS_EnumInfo.TiposEstacion.PorOrdenEntrega
                        Else
                            .TipoEstacion = CLS_EnumInfo.TiposEstacion.LibreAcceso
                        End If

                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' After OK, the destination initials, users, group, destination
                            ' station and the memo's text as comments are read back from the
                            ' dialog.
                            Dim InicialesDestino As String = .A_Iniciales,
                        UsuarioId As String = .A_Usuarios,
                        GrupoId As String = .A_Grupo,
                        Comentarios As String = .MemoEdit1.EditValue,
                        ClaveEstacionDestino As String = .ClaveEstacion

                            BuzonBAL.SetIsAuto(False)
                            BuzonBAL.SetWithForm(True)
                            BuzonBAL.SetWithServer0(False)

                            ' The current user's login is passed as the origin user, together with
                            ' the destination data and the filtered folio list.
                            BuzonBAL.TransferDocument(ClaveCicloOrigen, ClaveEstacionOrigen, ClaveGrupoOrigen,
                                                      gUsuario.Login, UsuarioId, InicialesDestino, GrupoId, DocumentosAdicionalesModificantes,
                                                      dsSeccion, SeccionSeleccionada, TituloGrid, Comentarios, ClaveEstacionDestino)

                        Else
                            ' On cancel nothing is transferred; the Using block still disposes the
                            ' dialog.
                            MessageBox.Show("Transferencia cancelada", "Transferir", MessageBoxButtons.OK)
                        End If

                    End With
                    End Using
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Exports the document grid to Excel. An empty GridViewDocumentos gives an information message
    ''' instead of calling CLS_Excel with the grid control.
    ''' </summary>
    Private Sub BarButtonItemExportar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemExportar.ItemClick
        Try
            If GridViewDocumentos.RowCount > 0 Then
                WinForms.Common.Classes.CLS_Excel.ExportAndOpenExcelFile(GridControlDocumentos)
            Else
                MessageBox.Show("No hay registros a exportar", "Exportar a Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemExportar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the history of exactly one document. Checking more than one row shows a message and
    ''' exits. The id is taken from the DOCUMENTOID column rather than FOLIO.
    ''' </summary>
    Private Sub BarButtonItemHistorialDoc_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemHistorialDoc.ItemClick
        Try
            If TempGridCheckMarksSelection.SelectedCount > 0 Then
                ' ClaveCiclo is read before the count check, so the history form gets the cycle of
                ' the same single row as BookId.
                Dim ClaveCiclo As String = TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView).Item("CLAVECICLOESTACION"),
                    ListaDocumentos As String = "",
                    BookId As Integer
                If TempGridCheckMarksSelection.SelectedCount > 1 Then
                    MessageBox.Show("Solo se permite ver el historial de un documento ala vez", "Historial", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    BookId = TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView).Item("BOOKID")
                    ' Since more than one row exits above, this loop runs once and the list holds
                    ' a single id; the ", " separator is never used.
                    For _RowIndex As Integer = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                        Dim DocumentoId As String = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("DOCUMENTOID")
                        If String.IsNullOrEmpty(ListaDocumentos) Then
                            ListaDocumentos = DocumentoId
                        Else
                            ListaDocumentos = String.Format("{0}, {1}", ListaDocumentos, DocumentoId)
                        End If
                    Next


                    If Not String.IsNullOrEmpty(ListaDocumentos) Then
                        ' The history form is shown modally and disposed once it closes.
                        Dim HistorialDocumentos As New DocumentHistoryForm
                        With HistorialDocumentos
                            .ClaveCiclo = ClaveCiclo
                            .BookId = BookId
                            .ListaDocumentos = ListaDocumentos
                            .ShowDialog()
                            .Dispose()
                        End With

                    End If
                End If
            Else
                MessageBox.Show("No se ha seleccionado un documento", "Historial", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemHistorialDoc_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "EVENTOS TIMER"
    ''' <summary>
    ''' Each tick calls PerformClick on the refresh button, so timed refreshes run the same handler
    ''' as a manual click; errors from it are shown as messages.
    ''' </summary>
    Private Sub TimerActualizar_Tick(sender As Object, e As EventArgs) Handles TimerActualizar.Tick
        Try
            BarButtonItemActualizar.PerformClick()
        Catch ex As Exception
            MessageBox.Show(String.Format("TimerActualizar_Tick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "METODOS PRIVADOS"
    ''' <summary>
    ''' Rejects documents that still lack a signature. Only checked rows with FIRMADO false and the
    ''' SinFirma status are collected. After a comment is requested in RejectDocumentForm, the list
    ''' goes to StartRejectedDocument with the first row's book id.
    ''' </summary>
    Private Sub BarButtonItemRechazar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemRechazar.ItemClick
        Try
            If TempGridCheckMarksSelection.SelectedCount > 0 Then
                Dim Mensaje As String = "", ListaDocumentos As String = ""
                Dim FuncionesBAL As New CLS_FuncionesBAL, BookId As Integer

                ' The count is at least one here, so exactly one of the two prompts is chosen:
                ' singular for one row, plural for more.
                If TempGridCheckMarksSelection.SelectedCount = 1 Then
                    Mensaje = "¿Desea rechazar el documento seleccionado?"
                End If
                If TempGridCheckMarksSelection.SelectedCount > 1 Then
                    Mensaje = "¿Desea rechazar los documentos seleccionados?"
                End If

                If MessageBox.Show(Mensaje, "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    BookId = TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView).Item("BOOKID")
                    For _RowIndex = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                        Dim DocumentoId As Integer = 0, Firmado As Boolean, Estatus As String = ""

                        DocumentoId = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("FOLIO")
                        Firmado = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("FIRMADO")
                        Estatus = TryCast(TempGridCheckMarksSelection.GetSelectedRow(_RowIndex), DataRowView).Item("ESTATUS")

                        ' Both conditions must hold; a row with the SinFirma status but FIRMADO
                        ' true is still excluded.
                        If Not Firmado And Estatus.ToUpper = FuncionesBAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.SinFirma).ToUpper Then
                            If String.IsNullOrEmpty(ListaDocumentos) Then
                                ListaDocumentos = DocumentoId
                            Else
                                ListaDocumentos = String.Format("{0},{1}", ListaDocumentos, DocumentoId)
                            End If
                        End If
                    Next
                    ' Exit Sub here skips ClearSelection, so the checked rows stay checked when
                    ' none qualified.
                    If String.IsNullOrEmpty(ListaDocumentos) Then
                        MessageBox.Show("Sin documentos pendientes por firmar", "Firmar", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                        Dim RechazarDoc As New RejectDocumentForm
                        Dim Comentarios As String = ""
                        RechazarDoc.User = gUsuario.Login

                        If RechazarDoc.ShowDialog = Windows.Forms.DialogResult.OK Then 'Se cuestiona si el comentario es requerido

                            ' An empty memo leaves Comentarios as "", so StartRejectedDocument
                            ' always receives a string.
                            If Not String.IsNullOrEmpty(RechazarDoc.MemoEditComentario.EditValue) Then
                                Comentarios = RechazarDoc.MemoEditComentario.EditValue
                            End If

                            BuzonBAL.SetIsAuto(False)
                            BuzonBAL.SetWithForm(True)
                            BuzonBAL.SetWithServer0(False)
                            BuzonBAL.StartRejectedDocument(BookId, ListaDocumentos, CicloActivo, dsSeccion, SeccionSeleccionada, TituloGrid, Comentarios)


                        Else
                            MessageBox.Show("Rechazar Cancelada", "Rechazar", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        ' The dialog is disposed whether it returned OK or was cancelled.
                        RechazarDoc.Dispose()
                    End If

                    ' Runs after an OK or cancelled dialog, but not after the early exit above.
                    TempGridCheckMarksSelection.ClearSelection()
                Else
                    MessageBox.Show("Accion Cancelada", "Rechazar", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("No se ha seleccionado documentos a rechazar", "Rechazar", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemRechazar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "EVENTOS FORM"
    ''' <summary>
    ''' On close, saves the grid view layout under the name GetLayoutName builds from the form's
    ''' Name.
    ''' </summary>
    Private Sub DocumentInboxForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim GridControlName As String = Common.Classes.CLS_xtraGridControl.GetLayoutName(Name, Nothing)
        Dim ClsGrid As New LORVAVEX.MINETRA.WinForms.Common.Classes.CLS_xtraGridControl
        ClsGrid.SaveDevexpressLayout(GridControlName, GridViewDocumentos)
    End Sub
#End Region

#Region "CICLOS"
    ''' <summary>
    ''' Opens the schedule viewer for the active cycle, first asking for dates when the schedule
    ''' configuration expects the user to supply them.
    ''' </summary>
    Private Sub BarButtonItemCalendario_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemCalendario.ItemClick
        Try
            Dim VeScheduleConfigBAL As New CLS_eSchedulesConfig_BAL
            Dim VeScheduleConfigObject As New CLS_eSchedulesConfig_Info
            ' The schedule key is "CA00_" followed by CicloActivo; an active cycle "7" looks up
            ' "CA00_7". Only an id above zero loads the configuration; otherwise the empty
            ' instance created above is used.
            Dim ScheduleId As Integer = VeScheduleConfigBAL.GetId(String.Format("{0}{1}", "CA00_", CicloActivo))
            If ScheduleId > 0 Then
                VeScheduleConfigObject = VeScheduleConfigBAL.GetEntityObject(ScheduleId)
            End If

            Dim StartDateType As Integer = VeScheduleConfigObject.StartDateInfo.Type, EndDateType As Integer = VeScheduleConfigObject.EndDateInfo.Type
            Dim StartDate, EndDate As DateTime
            Dim OmitirCalendario As Boolean = False

            ' The date dialog appears only if at least one date type is Usuario, and each date
            ' field is shown only when its own type is Usuario.
            If StartDateType = CLS_eSchedulesConfig_Info.xEScheduleDateType.Usuario OrElse EndDateType = CLS_eSchedulesConfig_Info.xEScheduleDateType.Usuario Then
                Using FechasCiclosDialog As New ScheduleDatesForm
                    With FechasCiclosDialog
                        .ShowStartDate = StartDateType = CLS_eSchedulesConfig_Info.xEScheduleDateType.Usuario
                        .ShowEndDate = EndDateType = CLS_eSchedulesConfig_Info.xEScheduleDateType.Usuario
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            StartDate = .StartDate
                            EndDate = .EndDate
                        Else
                            ' Cancelling the date dialog skips the viewer entirely.
                            OmitirCalendario = True
                        End If
                    End With
                End Using
            End If
            If Not OmitirCalendario Then
                Using CalendariosDialog As New ScheduleViewerForm
                    With CalendariosDialog
                        .CtrL_ScheduleViewer1.ScheduleId = VeScheduleConfigObject.Id
                        ' When no date dialog was shown, StartDate and EndDate keep the default
                        ' DateTime value (DateTime.MinValue) that the viewer receives.
                        .CtrL_ScheduleViewer1.StartDate = StartDate
                        .CtrL_ScheduleViewer1.EndDate = EndDate
                        .ShowDialog()
                    End With
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemCalendario_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the authorization record for CicloActivo, builds its diagram from the record's key and
    ''' name through MOD_General.GetDiagram, and shows it in a modal DiagramForm together with that
    ''' key and name.
    ''' </summary>
    Private Sub BarButtonItemDiagrama_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemDiagrama.ItemClick
        Try
            Dim AutorizacionesBAL As New CLS_iCicloAutorizacionesBAL
            Dim AutorizacionesObjeto As CLS_iCicloAutorizacionesInfo
            Dim Diagrama As New DiagramControl
            AutorizacionesObjeto = AutorizacionesBAL.GetEntityObjectByClaveCiclo(CicloActivo)
            Diagrama = MOD_General.GetDiagram(AutorizacionesObjeto.Clave, AutorizacionesObjeto.Nombre)
            Dim VisualizadorDiagrama As New DiagramForm
            With VisualizadorDiagrama
                .DiagramControl = Diagrama
                .ClaveCiclo = AutorizacionesObjeto.Clave
                .NombreCiclo = AutorizacionesObjeto.Nombre
                .ShowDialog()
            End With
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemDiagrama_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
End Namespace
