' Builds the parameter table for processes launched from the inbox ribbon, and decides which
' ribbon actions apply to the focused document. Both click handlers read a space-separated
' parameter string from the clicked button's configuration. They turn each token into a key and
' value taken from the logged-in user, the session or the checked document rows, then pass the
' resulting Hashtable with the button configuration to CLS_Process.ExecuteProcess. The group
' handler first converts a group-process tag into a CLS_ButtonInfo and then parses the same way.
' The grid click handler recomputes group-button visibility and action-button enabled state from
' the focused row's keys and its FIRMADO, RECHAZADO and ESTATUS columns.
Imports DevExpress.XtraBars
Imports LORVAVEX.MINETRA.Core.Extensions
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.PROCNASA
Namespace Buzon
Partial Public Class DocumentInboxForm
    Inherits eBookGeneralRibbonForm

#Region "Ejecuta Proceso: "
    ''' <summary>
    ''' Handles a ribbon button whose Tag holds a CLS_ButtonInfo. Each recognised token adds one
    ''' Hashtable entry. The process runs only if parsing finishes: an exception, or a blank value
    ''' or empty join in the key=value form, leaves the method before ExecuteProcess.
    ''' </summary>
    Public Sub ProcessGeneralButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        ' The wait cursor is set before Try so that Finally restores it on every exit path,
        ' including the early Exit Sub statements inside the loop.
        Me.Cursor = Cursors.WaitCursor
        Try
            ' If the item is not a BarButtonItem, or its Tag is not a CLS_ButtonInfo, this cast
            ' throws and the Catch block reports it.
            Dim refButtonInfo As CLS_ButtonInfo = DirectCast(DirectCast(e.Item, DevExpress.XtraBars.BarButtonItem).Tag, CLS_ButtonInfo)

            Dim iCicloAuto As New CLS_iCicloAutorizacionesBAL
            Dim refParametros As New Hashtable

            SetProgramMessage("Cargando los parametros...")

            Dim params() As String

            ' Exe processes read ExeParameters, all others MinetraParameters. A Nothing string
            ' throws on Trim and ends in the error message.
            If refButtonInfo.ProcessType = CLS_ButtonInfo.eType.Exe Then
                ' Splitting on single spaces yields empty entries where spaces repeat; for example
                ' "&USR  A1" gives three items, and the empty one is skipped below.
                params = refButtonInfo.ExeParameters.Trim.Split(" ")
            Else
                params = refButtonInfo.MinetraParameters.Trim.Split(" ")
            End If

            If params IsNot Nothing AndAlso params.Count > 0 Then
                For Each param As String In params
                    If Not String.IsNullOrEmpty(param) Then
                        ' Matching is case-insensitive through ToUpper, but the Hashtable key is
                        ' the token as written, so "&usr" is stored under "&usr". Hashtable.Add
                        ' throws on a repeated key, so listing the same token twice ends in the
                        ' error message and no process runs.
                        Select Case param.Trim.ToUpper
                            Case "&USR"
                                ' Login and password come from the global logged-in user, and the
                                ' token itself is the key.
                                refParametros.Add(param, [GLOBAL].gUsuario.Login)
                                Continue For
                            Case "&PASS"
                                refParametros.Add(param, [GLOBAL].gUsuario.Password)
                                Continue For
                            ' A1 and A2 are passed through with the token as both key and value.
                            Case "A1", "A2"
                                refParametros.Add(param, param)
                                Continue For
                            Case "&SESSIONID"
                                ' A new CLS_SESS_VARS is created for this token to read the
                                ' current session id, which is stored as an Integer.
                                Dim SID As Integer = New CoreFoundation.eBook.CLS_SESS_VARS().getSessionId
                                refParametros.Add(param, SID)
                                Continue For
                            Case Else
                                ' A bare token names a column. Any & in it marks it as multiple:
                                ' the & is stripped to get the column name and put back on the
                                ' key, so "&Folio" reads column Folio and is stored under
                                ' "&Folio". With no checked rows nothing is added.
                                If Not param.Contains("=") Then
                                    Dim esMultiple As Boolean = InStr(param, "&") > 0
                                    param = param.Replace("&", "")
                                    If TempGridCheckMarksSelection.SelectedCount > 0 Then
                                        ' With several checked rows the values come from the grid
                                        ' rows themselves, and the column must exist in the first
                                        ' checked row's table or the token is dropped.
                                        If TempGridCheckMarksSelection.SelectedCount > 1 Then 'Multiple
                                            Dim rowTemp As DataRowView = TempGridCheckMarksSelection.GetSelectedRow(0)
                                            If Not String.IsNullOrEmpty(param) AndAlso rowTemp.Row.Table.Columns.Contains(param) Then
                                                Dim defaultValue As String = ""
                                                ' Example: three checked rows with Folio 10, DBNull
                                                ' and 30 give "10,30". The first value has no
                                                ' leading comma and null cells are skipped. If every
                                                ' cell is null, the key is still added with an empty
                                                ' string.
                                                For index As Integer = 0 To (TempGridCheckMarksSelection.SelectedCount - 1) Step 1
                                                    rowTemp = TempGridCheckMarksSelection.GetSelectedRow(index)
                                                    If Not String.IsNullOrEmpty(param) AndAlso rowTemp IsNot Nothing AndAlso rowTemp.Row.Table.Columns.Contains(param) AndAlso Not IsDBNull(rowTemp(param)) Then
                                                        defaultValue &= IIf(String.IsNullOrEmpty(defaultValue), rowTemp(param), String.Format(",{0}", rowTemp(param)))
                                                    End If
                                                Next
                                                refParametros.Add(IIf(esMultiple, String.Format("&{0}", param), param), defaultValue)
                                            End If
                                        ElseIf TempGridCheckMarksSelection.SelectedCount = 1 Then 'Unico
                                            ' With exactly one checked row the value is read from
                                            ' the origin row that GetRowBookOrigin returns for
                                            ' that row's ClaveCicloEstacion and DocumentoId, not
                                            ' from the grid row.
                                            Dim rowTemp As DataRowView = TempGridCheckMarksSelection.GetSelectedRow(0)
                                            Dim RowOrigin As DataRow = iCicloAuto.GetRowBookOrigin(rowTemp.Item("ClaveCicloEstacion"), rowTemp.Item("DocumentoId"))
                                            ' The column is looked up in the origin row's table,
                                            ' and a missing column or a DBNull value adds nothing
                                            ' for this token.
                                            If Not String.IsNullOrEmpty(param) AndAlso rowTemp IsNot Nothing AndAlso RowOrigin.Table.Columns.Contains(param) AndAlso Not IsDBNull(RowOrigin(param)) Then
                                                refParametros.Add(IIf(esMultiple, String.Format("&{0}", param), param), RowOrigin(param))
                                            End If
                                        End If
                                    End If
                                Else
                                    'Obtener Multiples Parametros
                                    Dim arrayParams() As String = Split(param, ";")

                                    If arrayParams IsNot Nothing AndAlso arrayParams.Count > 0 Then
                                        For Each strParams As String In arrayParams
                                            ' InStr is 1-based, so InStr - 1 is the 0-based
                                            ' position of the first =. For "Doc=&Folio" InStr
                                            ' returns 4, so the key is "Doc" and the value is
                                            ' "&Folio". A piece with no = gives InStr 0, and
                                            ' Substring(0, -1) throws, which ends in the error
                                            ' message.
                                            Dim key As String = strParams.Substring(0, InStr(strParams, "=") - 1)
                                            Dim value As String = strParams.Substring(InStr(strParams, "="))

                                            ' An empty right-hand side, as in "Doc=", skips the
                                            ' pair without adding a key.
                                            If Not String.IsNullOrEmpty(value) Then
                                                Dim esMultiple As Boolean = InStr(value, "&") > 0
                                                ' Unlike the bare-token form, the key here is used
                                                ' exactly as written left of =; only the column name
                                                ' loses its &.
                                                strParams = value.Replace("&", "")

                                                If TempGridCheckMarksSelection.SelectedCount > 0 Then
                                                    If TempGridCheckMarksSelection.SelectedCount > 1 Then 'Multiple
                                                        Dim defaultValue As String = ""
                                                        For index As Integer = 0 To (TempGridCheckMarksSelection.SelectedCount - 1) Step 1
                                                            Dim rowTemp As DataRowView = TempGridCheckMarksSelection.GetSelectedRow(index)
                                                            If Not String.IsNullOrEmpty(strParams) AndAlso rowTemp IsNot Nothing AndAlso rowTemp.Row.Table.Columns.Contains(strParams) AndAlso Not IsDBNull(rowTemp(strParams)) Then
                                                                ' A checked row whose cell is blank or only
                                                                ' whitespace exits the handler at once. The process
                                                                ' does not run and no message is shown, though
                                                                ' Finally still clears the status text and cursor.
                                                                If String.IsNullOrWhiteSpace(rowTemp(strParams)) Then Exit Sub
                                                                defaultValue &= IIf(String.IsNullOrEmpty(defaultValue), rowTemp(strParams), String.Format(",{0}", rowTemp(strParams)))
                                                            End If
                                                        Next
                                                        If Not String.IsNullOrWhiteSpace(defaultValue) Then
                                                            refParametros.Add(key, defaultValue)
                                                        Else
                                                            ' When no checked row yields a value, for instance
                                                            ' all DBNull or a missing column, the handler also
                                                            ' stops instead of passing an empty parameter. This
                                                            ' differs from the bare-token form, which adds an
                                                            ' empty string.
                                                            Exit Sub
                                                        End If
                                                    ElseIf TempGridCheckMarksSelection.SelectedCount = 1 Then 'Unico
                                                        Dim rowTemp As DataRowView = TempGridCheckMarksSelection.GetSelectedRow(0)
                                                        ' With one checked row the value again comes from
                                                        ' the origin row. A missing column or DBNull adds
                                                        ' nothing but does not stop the handler.
                                                        Dim RowOrigin As DataRow = iCicloAuto.GetRowBookOrigin(rowTemp.Item("ClaveCicloEstacion"), rowTemp.Item("DocumentoId"))
                                                        If Not String.IsNullOrEmpty(strParams) AndAlso rowTemp IsNot Nothing AndAlso RowOrigin.Table.Columns.Contains(strParams) AndAlso Not IsDBNull(RowOrigin(strParams)) Then
                                                            refParametros.Add(key, RowOrigin(strParams))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next

                                    End If
                                End If
                        End Select
                    End If
                Next
            End If

            ' The button configuration and collected parameters are handed over together, and
            ' entries whose column was missing are simply absent from the table.
            Dim refEBookProcess As New LORVAVEX.MINETRA.WinForms.eBOOK.CLS_Process
            refEBookProcess.ExecuteProcess(refButtonInfo, refParametros)
        Catch ex As Exception
            ' Any exception from parsing or execution, including a duplicate key or a key=value
            ' piece without =, is shown with the handler name.
            MessageBox.Show(String.Format("ProcessGeneralButtonItem_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Clears the status message set at the start, whichever way the method ends.
            SetProgramMessage("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same token parsing as ProcessGeneralButtonItem_ItemClick, for buttons whose Tag
    ''' holds a CLS_iCicloGrupoProcesoInfo. ConvertGroupProcessToButtonProcess turns that group
    ''' configuration into a CLS_ButtonInfo, so the parsing and ExecuteProcess work on the same
    ''' shape as in the general handler.
    ''' </summary>
    Public Sub ProcessGroupButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim iCicloAuto As New CLS_iCicloAutorizacionesBAL
            Dim FunB As New CLS_FuncionesBAL
            Dim GrupoInfo As CLS_iCicloGrupoProcesoInfo = DirectCast(DirectCast(e.Item, DevExpress.XtraBars.BarButtonItem).Tag, CLS_iCicloGrupoProcesoInfo)
            Dim ButtonInfo As New CLS_ButtonInfo
            ButtonInfo = FunB.ConvertGroupProcessToButtonProcess(GrupoInfo)

            Dim refParametros As New Hashtable

            SetProgramMessage("Cargando los parametros...")

            Dim params() As String
            ' ProcessType and both parameter strings are read from the converted object, so the
            ' conversion has to fill them before this test.
            If ButtonInfo.ProcessType = CLS_ButtonInfo.eType.Exe Then
                params = ButtonInfo.ExeParameters.Trim.Split(" ")
            Else
                params = ButtonInfo.MinetraParameters.Trim.Split(" ")
            End If


            If params IsNot Nothing AndAlso params.Count > 0 Then
                For Each param As String In params
                    If Not String.IsNullOrEmpty(param) Then
                        ' Keys keep their original case, and each token may appear only once
                        ' because Hashtable.Add rejects duplicates.
                        Select Case param.Trim.ToUpper
                            Case "&USR"
                                refParametros.Add(param, [GLOBAL].gUsuario.Login)
                                Continue For
                            Case "&PASS"
                                refParametros.Add(param, [GLOBAL].gUsuario.Password)
                                Continue For
                            Case "A1", "A2"
                                refParametros.Add(param, param)
                                Continue For
                            Case "&SESSIONID"
                                Dim SID As Integer = New CoreFoundation.eBook.CLS_SESS_VARS().getSessionId
                                refParametros.Add(param, SID)
                                Continue For
                            Case Else
                                If Not param.Contains("=") Then
                                    Dim esMultiple As Boolean = InStr(param, "&") > 0
                                    ' The & only marks a multiple selection; it is removed for the
                                    ' column lookup and restored on the key.
                                    param = param.Replace("&", "")
                                    If TempGridCheckMarksSelection.SelectedCount > 0 Then
                                        If TempGridCheckMarksSelection.SelectedCount > 1 Then 'Multiple
                                            Dim rowTemp As DataRowView = TempGridCheckMarksSelection.GetSelectedRow(0)
                                            If Not String.IsNullOrEmpty(param) AndAlso rowTemp.Row.Table.Columns.Contains(param) Then
                                                Dim defaultValue As String = ""
                                                For index As Integer = 0 To (TempGridCheckMarksSelection.SelectedCount - 1) Step 1
                                                    rowTemp = TempGridCheckMarksSelection.GetSelectedRow(index)
                                                    If Not String.IsNullOrEmpty(param) AndAlso rowTemp IsNot Nothing AndAlso rowTemp.Row.Table.Columns.Contains(param) AndAlso Not IsDBNull(rowTemp(param)) Then
                                                        ' Values from all checked rows are joined with
                                                        ' commas, so Estacion values A and B give "A,B".
                                                        defaultValue &= IIf(String.IsNullOrEmpty(defaultValue), rowTemp(param), String.Format(",{0}", rowTemp(param)))
                                                    End If
                                                Next
                                                refParametros.Add(IIf(esMultiple, String.Format("&{0}", param), param), defaultValue)
                                            End If
                                        ElseIf TempGridCheckMarksSelection.SelectedCount = 1 Then 'Unico
                                            Dim rowTemp As DataRowView = TempGridCheckMarksSelection.GetSelectedRow(0)
                                            ' For a single checked row the value comes from the
                                            ' origin row found by its cycle-station key and
                                            ' document id.
                                            Dim RowOrigin As DataRow = iCicloAuto.GetRowBookOrigin(rowTemp.Item("ClaveCicloEstacion"), rowTemp.Item("DocumentoId"))
                                            If Not String.IsNullOrEmpty(param) AndAlso rowTemp IsNot Nothing AndAlso RowOrigin.Table.Columns.Contains(param) AndAlso Not IsDBNull(RowOrigin(param)) Then
                                                refParametros.Add(IIf(esMultiple, String.Format("&{0}", param), param), RowOrigin(param))
                                            End If
                                        End If
                                    End If
                                Else
                                    'Obtener Multiples Parametros
                                    Dim arrayParams() As String = Split(param, ";")

                                    If arrayParams IsNot Nothing AndAlso arrayParams.Count > 0 Then
                                        For Each strParams As String In arrayParams
                                            Dim key As String = strParams.Substring(0, InStr(strParams, "=") - 1)
                                            Dim value As String = strParams.Substring(InStr(strParams, "="))

                                            If Not String.IsNullOrEmpty(value) Then
                                                Dim esMultiple As Boolean = InStr(value, "&") > 0
                                                strParams = value.Replace("&", "")

                                                If TempGridCheckMarksSelection.SelectedCount > 0 Then
                                                    If TempGridCheckMarksSelection.SelectedCount > 1 Then 'Multiple
                                                        Dim defaultValue As String = ""
                                                        For index As Integer = 0 To (TempGridCheckMarksSelection.SelectedCount - 1) Step 1
                                                            Dim rowTemp As DataRowView = TempGridCheckMarksSelection.GetSelectedRow(index)
                                                            If Not String.IsNullOrEmpty(strParams) AndAlso rowTemp IsNot Nothing AndAlso rowTemp.Row.Table.Columns.Contains(strParams) AndAlso Not IsDBNull(rowTemp(strParams)) Then
                                                                ' A blank cell in any checked row ends the handler
                                                                ' without running the process or showing a message.
                                                                If String.IsNullOrWhiteSpace(rowTemp(strParams)) Then Exit Sub
                                                                defaultValue &= IIf(String.IsNullOrEmpty(defaultValue), rowTemp(strParams), String.Format(",{0}", rowTemp(strParams)))
                                                            End If
                                                        Next
                                                        If Not String.IsNullOrWhiteSpace(defaultValue) Then
                                                            refParametros.Add(key, defaultValue)
                                                        Else
                                                            ' An empty join also ends the handler silently, and
                                                            ' Finally still resets the cursor and status text.
                                                            Exit Sub
                                                        End If
                                                    ElseIf TempGridCheckMarksSelection.SelectedCount = 1 Then 'Unico
                                                        Dim rowTemp As DataRowView = TempGridCheckMarksSelection.GetSelectedRow(0)
                                                        Dim RowOrigin As DataRow = iCicloAuto.GetRowBookOrigin(rowTemp.Item("ClaveCicloEstacion"), rowTemp.Item("DocumentoId"))
                                                        If Not String.IsNullOrEmpty(strParams) AndAlso rowTemp IsNot Nothing AndAlso RowOrigin.Table.Columns.Contains(strParams) AndAlso Not IsDBNull(RowOrigin(strParams)) Then
                                                            refParametros.Add(key, RowOrigin(strParams))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next

                                    End If
                                End If
                        End Select
                    End If
                Next
            End If

            Dim refEBookProcess As New LORVAVEX.MINETRA.WinForms.eBOOK.CLS_Process
            ' Runs the process with the converted group configuration and the collected
            ' parameters.
            refEBookProcess.ExecuteProcess(ButtonInfo, refParametros)
        Catch ex As Exception
            ' Errors from conversion, parsing or execution are reported with this handler's name.
            MessageBox.Show(String.Format("ProcessGroupButtonItem_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            SetProgramMessage("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Sets which group buttons are visible and which action buttons are enabled for the focused
    ''' document. Only the DocumentosPendientes section is handled. In other sections, and with no focused row,
    ''' every button keeps its previous state.
    ''' </summary>
    Private Sub GridControlDocumentos_Click(sender As Object, e As EventArgs) Handles GridControlDocumentos.Click
        Try
            Dim cicloEstacionBalInstancia As New CLS_iCicloConfigEstacionesBAL

            ' With no focused row, for example on an empty grid, nothing below runs.
            Dim FocusedRow As DataRow = GridViewDocumentos.GetFocusedDataRow()
            If FocusedRow IsNot Nothing Then

                If SeccionSeleccionada = CLS_EnumInfo.Seccion.DocumentosPendientes Then
                    Dim i As Integer = 0
                    Dim cicloEstacion As CLS_iCicloConfigEstacionesInfo = cicloEstacionBalInstancia.GetEntityObjectByCodeCycleAndCodeStation(FocusedRow("CLAVECICLOESTACION").ToString(), FocusedRow("CLAVEESTACION").ToString())
                    ' Each group button is shown only when its tag's ClaveCiclo, ClaveEstacion and
                    ' ClaveGrupo equal the focused row's CLAVECICLOESTACION, CLAVEESTACION and
                    ' CLAVEGRUPO, and i counts the matches. Every item in RibbonPageGroupGrupal
                    ' has to be a BarButtonItem tagged with a CLS_iCicloGrupoProcesoInfo, or the
                    ' cast throws and the error is shown.
                    For index As Integer = 0 To RibbonPageGroupGrupal.ItemLinks.Count - 1 Step 1
                        Dim refBarButtonItemGrupo As DevExpress.XtraBars.BarButtonItem = DirectCast(RibbonPageGroupGrupal.ItemLinks.Item(index).Item, DevExpress.XtraBars.BarButtonItem)
                        Dim refItemGroupProcess As CLS_iCicloGrupoProcesoInfo = DirectCast(refBarButtonItemGrupo.Tag, CLS_iCicloGrupoProcesoInfo)

                        ' And does not short-circuit, so all three comparisons are evaluated even
                        ' after one fails.
                        If refItemGroupProcess.ClaveCiclo = FocusedRow.Item("ClaveCicloEstacion".ToUpper) And refItemGroupProcess.ClaveEstacion = FocusedRow.Item("ClaveEstacion".ToUpper) And refItemGroupProcess.ClaveGrupo = FocusedRow.Item("ClaveGrupo".ToUpper) Then
                            i += 1
                            refBarButtonItemGrupo.Visibility = BarItemVisibility.Always
                        Else
                            refBarButtonItemGrupo.Visibility = BarItemVisibility.Never
                        End If
                    Next

                    ' The whole group is hidden when no button matches, so it is never shown
                    ' empty.
                    If i > 0 Then
                        RibbonPageGroupGrupal.Visible = True
                    Else
                        RibbonPageGroupGrupal.Visible = False
                    End If

                    ' FIRMADO and RECHAZADO are compared as text, so a Boolean True becomes "TRUE"
                    ' after ToUpper. A DBNull or any other value matches neither branch and leaves
                    ' every action button as it was.
                    If FocusedRow("FIRMADO").ToString.ToUpper = "TRUE" Then
                        BarButtonItemFirmar.Enabled = False
                        BarButtonItemRechazar.Enabled = False
                        BarButtonItemTranferir.Enabled = False
                        BarButtonItemEnteradoRechazo.Enabled = False
                        ' A signed document can only be confirmed, and only while ESTATUS matches
                        ' the Firma_RevisionGeneral text, compared case-insensitively.
                        If FocusedRow("ESTATUS").ToString.ToUpper = FuncionesBAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Firma_RevisionGeneral).ToUpper() Then
                            BarButtonItemConfirmar.Enabled = True
                            BarButtonItemEnteradoRechazo.Enabled = False
                        Else
                            BarButtonItemConfirmar.Enabled = False
                            BarButtonItemEnteradoRechazo.Enabled = False
                        End If
                    ElseIf FocusedRow("FIRMADO").ToString.ToUpper = "FALSE" Then
                        ' For an unsigned document the blocks below run in order, and each later
                        ' block overrides the buttons set by earlier ones.
                        BarButtonItemFirmar.Enabled = True
                        BarButtonItemRechazar.Enabled = True
                        BarButtonItemTranferir.Enabled = True
                        BarButtonItemEnteradoRechazo.Enabled = False
                        If FocusedRow("ESTATUS").ToString.ToUpper = FuncionesBAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Firma_RevisionGeneral).ToUpper() Then
                            BarButtonItemConfirmar.Enabled = True
                            BarButtonItemEnteradoRechazo.Enabled = False
                        Else
                            BarButtonItemConfirmar.Enabled = False
                            BarButtonItemEnteradoRechazo.Enabled = False
                        End If
                        ' A rejected document allows only the "enterado" acknowledgement, and only
                        ' while its status is RechazadoPorRevisar. Any other status leaves every button
                        ' disabled.
                        If FocusedRow("RECHAZADO").ToString.ToUpper = "TRUE" Then
                            BarButtonItemFirmar.Enabled = False
                            BarButtonItemRechazar.Enabled = False
                            BarButtonItemTranferir.Enabled = False
                            BarButtonItemConfirmar.Enabled = False
                            BarButtonItemEnteradoRechazo.Enabled = True
                            If FocusedRow("ESTATUS").ToString.ToUpper = FuncionesBAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RechazadoPorRevisar).ToUpper() Then
                                BarButtonItemConfirmar.Enabled = False
                                BarButtonItemEnteradoRechazo.Enabled = True
                            Else
                                BarButtonItemConfirmar.Enabled = False
                                BarButtonItemEnteradoRechazo.Enabled = False
                            End If
                        End If
                        ' An empty ESTATUS disables every action, overriding the rejected case
                        ' above even when RECHAZADO is TRUE.
                        If (FocusedRow("ESTATUS").ToString.ToUpper = "") Then
                            BarButtonItemFirmar.Enabled = False
                            BarButtonItemRechazar.Enabled = False
                            BarButtonItemTranferir.Enabled = False
                            BarButtonItemConfirmar.Enabled = False
                            BarButtonItemEnteradoRechazo.Enabled = False
                        End If
                        ' Example: an unsigned row with RECHAZADO TRUE and status
                        ' RechazadoPorRevisar gets only EnteradoRechazo from the rejected block.
                        ' If its status were Revisado instead, this block would disable that
                        ' button too.
                        If FocusedRow("ESTATUS").ToString.ToUpper = FuncionesBAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Revisado).ToUpper() Then
                            BarButtonItemFirmar.Enabled = False
                            BarButtonItemRechazar.Enabled = False
                            BarButtonItemTranferir.Enabled = False
                            BarButtonItemConfirmar.Enabled = False
                            BarButtonItemEnteradoRechazo.Enabled = False
                        End If
                    End If

                End If

            End If
        Catch ex As Exception
            ' Errors, such as a missing FIRMADO, RECHAZADO or ESTATUS column, are shown with the
            ' handler name. Buttons changed before the failure keep their new state.
            MessageBox.Show(String.Format("GridControlDocumentos_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
End Namespace
