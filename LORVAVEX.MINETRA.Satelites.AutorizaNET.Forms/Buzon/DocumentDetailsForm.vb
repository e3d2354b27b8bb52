' Shows one document of an authorization cycle's mailbox in a ribbon form and runs the actions on
' it. On Load the form builds a CLS_Buzon from the fixed descriptor that GetProcess returns,
' subscribes to its callback and sets button availability with LockButtons. On first activation it
' builds the capture control and adds one ribbon button per configured process. The cycle keys,
' ids, Folio, Estatus and section properties are read in both steps, so they must be set before
' the form loads. Signing goes through CLS_Buzon.StartSign, whose progress comes back through
' CallBack_GralCallBack; that handler drives the splash and can replace DsSeccion and TituloGrid
' and re-run LockButtons.
Imports DevExpress.XtraEditors
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraDiagram
Imports LORVAVEX.MINETRA.Core
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.GLOBAL

Namespace Buzon
Public Class DocumentDetailsForm

#Region "Variables"
    Private FuncionesBAL As New Core.BusinessLayer.Funciones.CLS_FuncionesBAL
    Private GruposProcesosBAL As New Core.BusinessLayer.CLS_iCicloGrupoProcesoBAL()
    Private IntegratorConfigBal As New CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_IntegratorConfig_BAL
    Private IntegratorPageBAL As New CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_IntegratorPage_BAL
    Private IntegradorConfigInfo As New CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorConfig_Info
    ''' <summary>
    ''' Replaced by the list that CreateButtonProcess fetches for the cycle, station and group; its
    ''' entries end up in the Tag of each process button.
    ''' </summary>
    Private ListaProcesos As New List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)
    ''' <summary>
    ''' Last action the user picked on the ribbon. Only the Firmar path does more than set this
    ''' value.
    ''' </summary>
    Public Acccion As New Core.EntityObjects.CLS_EnumInfo.AccionDocumentos
    ''' <summary>
    ''' Placeholder instance; DocumentDetailsForm_Load replaces it with one built from GetProcess
    ''' and subscribes to its OnCallback event.
    ''' </summary>
    Private BuzonBAL As New Core.BusinessLayer.Procesos.CLS_Buzon
    ''' <summary>
    ''' Created in Load and driven only from CallBack_GralCallBack, so a callback arriving before
    ''' Load has run would find it Nothing.
    ''' </summary>
    Private Splash As PROCNASA.Controls.CTRL_LoadingSplash
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Passed to the capture control before LoadData and read back from it afterwards, so it holds
    ''' whatever id the control settled on.
    ''' </summary>
    Public Property IntegratorId As Integer
        Get
            Return _IntegratorId
        End Get
        Set(ByVal Value As Integer)
            _IntegratorId = Value
        End Set
    End Property
    Private _IntegratorId As Integer

    ''' <summary>
    ''' Same round trip as IntegratorId: handed to the capture control, then overwritten with the
    ''' control's value after LoadData.
    ''' </summary>
    Public Property IntegratorKey As String
        Get
            Return _IntegratorKey
        End Get
        Set(ByVal Value As String)
            _IntegratorKey = Value
        End Set
    End Property
    Private _IntegratorKey As String

    ''' <summary>
    ''' Id of the shown document. It is used by the capture control, the history and attachments
    ''' dialogs, and GetRowBookOrigin when process parameters are resolved.
    ''' </summary>
    Public Property SelectedId As Integer
        Get
            Return _SelectedId
        End Get
        Set(ByVal Value As Integer)
            _SelectedId = Value
        End Set
    End Property
    Private _SelectedId As Integer

    Public Property SelectedRow As DataRow
        Get
            Return _SelectedRow
        End Get
        Set(ByVal Value As DataRow)
            _SelectedRow = Value
        End Set
    End Property
    Private _SelectedRow As DataRow

    ''' <summary>
    ''' Cycle key used throughout. It forms the schedule key and the pending-documents table name,
    ''' and selects the cycle for the diagram, the process list and the book row.
    ''' </summary>
    Public Property ClaveCiclo As String
        Get
            Return _ClaveCiclo
        End Get
        Set(ByVal Value As String)
            _ClaveCiclo = Value
        End Set
    End Property
    Private _ClaveCiclo As String

    ''' <summary>
    ''' Used only with ClaveCiclo and ClaveGrupo to pick which processes get ribbon buttons.
    ''' </summary>
    Public Property ClaveEstacion As String
        Get
            Return _ClaveEstacion
        End Get
        Set(ByVal Value As String)
            _ClaveEstacion = Value
        End Set
    End Property
    Private _ClaveEstacion As String

    Public Property ClaveGrupo As String
        Get
            Return _ClaveGrupo
        End Get
        Set(ByVal Value As String)
            _ClaveGrupo = Value
        End Set
    End Property
    Private _ClaveGrupo As String

    ''' <summary>
    ''' Passed to StartSign and to the history dialog.
    ''' </summary>
    Public Property BookId As Integer
        Get
            Return _BookId
        End Get
        Set(ByVal Value As Integer)
            _BookId = Value
        End Set
    End Property
    Private _BookId As Integer

    ''' <summary>
    ''' Row key for the pending-documents lookup in LockButtons, and passed to StartSign.
    ''' </summary>
    Public Property Folio As Integer
        Get
            Return _Folio
        End Get
        Set(ByVal Value As Integer)
            _Folio = Value
        End Set
    End Property
    Private _Folio As Integer

    ''' <summary>
    ''' Gates signing: BarButtonItemFirmar_ItemClick does nothing unless this equals Autorizando.
    ''' </summary>
    Public Property Estatus As Core.EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital
        Get
            Return _Estatus
        End Get
        Set(ByVal Value As Core.EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital)
            _Estatus = Value
        End Set
    End Property
    Private _Estatus As Core.EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital

    ''' <summary>
    ''' Section data handed to StartSign. A LOADONGRID callback replaces it with the object the
    ''' background task returns.
    ''' </summary>
    Public Property DsSeccion As DataSet
        Get
            Return _DsSeccion
        End Get
        Set(ByVal Value As DataSet)
            _DsSeccion = Value
        End Set
    End Property
    Private _DsSeccion As DataSet

    ''' <summary>
    ''' Drives the branch taken in LockButtons and is passed to StartSign.
    ''' </summary>
    Public Property SeccionSeleccionada As Core.EntityObjects.CLS_EnumInfo.Seccion
        Get
            Return _SeccionSeleccionada
        End Get
        Set(ByVal Value As Core.EntityObjects.CLS_EnumInfo.Seccion)
            _SeccionSeleccionada = Value
        End Set
    End Property
    Private _SeccionSeleccionada As Core.EntityObjects.CLS_EnumInfo.Seccion

    ''' <summary>
    ''' Grid caption passed to StartSign and replaced by the string a LOADONGRID callback carries.
    ''' </summary>
    Public Property TituloGrid As String
        Get
            Return _TituloGrid
        End Get
        Set(ByVal Value As String)
            _TituloGrid = Value
        End Set
    End Property
    Private _TituloGrid As String

#End Region

    ''' <summary>
    ''' Activated fires every time the form regains focus. Clearing bStart first limits the capture
    ''' load and the button creation to the first activation, so process buttons are not added
    ''' twice.
    ''' </summary>
    Private Sub DocumentDetailsForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bStart Then
            bStart = False
            ' bEnableEvents is lowered for the duration and restored in Finally even when an
            ' exception is shown.
            If bEnableEvents Then
                bEnableEvents = False
                Try
                    ' Capture control goes in before the process buttons are built; an exception
                    ' from either is reported here, including ones that CreateButtonProcess
                    ' rethrows with its own prefix.
                    LoadIntegratorCapture()
                    Me.CreateButtonProcess(Me.RibbonPageGroupGrupal, Me.ImageCollection1)


                Catch ex As Exception
                    MessageBox.Show(String.Format("DocumentDetailsForm_Activated: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Finally
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Load runs before the first Activated, so the splash and CLS_Buzon exist before any button
    ''' can be clicked.
    ''' </summary>
    Private Sub DocumentDetailsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Splash = New PROCNASA.Controls.CTRL_LoadingSplash(Me)
            Dim Proceso As Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info = GetProcess()
            BuzonBAL = New Core.BusinessLayer.Procesos.CLS_Buzon(Proceso)
            ' Every progress step the background work reports reaches the form only through this
            ' handler.
            AddHandler BuzonBAL.OnCallback, New Core.BusinessLayer.Procesos.CLS_Buzon.Callback(AddressOf CallBack_GralCallBack)

            FormNameBarStaticItem.Caption = Me.Name
            ' Buttons are set from SeccionSeleccionada and Folio as they stand now; an exception
            ' rethrown by LockButtons lands in the Catch below.
            LockButtons()

        Catch ex As Exception
            MessageBox.Show(String.Format("DocumentDetailsForm_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub BarButtonItemFirmar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemFirmar.ItemClick
        Try
            ' Any other status ends the click silently, with no message.
            If Me.Estatus = Core.EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Autorizando Then '0 
                Using FormFirmar As New Forms.Buzon.Firmar.SignDocumentForm
                ' Stays empty when the memo in the sign dialog is left blank, and StartSign then
                ' receives the empty string.
                Dim Comentario As String = ""

                FormFirmar.User = gUsuario.Login
                If FormFirmar.ShowDialog() = DialogResult.OK Then
                    If Not String.IsNullOrEmpty(FormFirmar.MemoEditComentario.EditValue) Then Comentario = FormFirmar.MemoEditComentario.EditValue
                    Acccion = Core.EntityObjects.CLS_EnumInfo.AccionDocumentos.Firmar
                    ' These three switches are set before StartSign on every sign. Their values
                    ' differ from the ISAUTO and FORM flags that GetProcess supplies when the
                    ' CLS_Buzon is built.
                    BuzonBAL.SetIsAuto(False)
                    BuzonBAL.SetWithForm(True)
                    BuzonBAL.SetWithServer0(False)
                    ' Returns control to the form; splash, result messages and any new section
                    ' data come back as callbacks to CallBack_GralCallBack.
                    BuzonBAL.StartSign(BookId, Folio, ClaveCiclo, DsSeccion, SeccionSeleccionada, TituloGrid, Comentario)
                Else
                    MessageBox.Show("Firma Cancelada", "Firmar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemFirmar_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Only records the choice in Acccion; no other call is made from this handler.
    ''' </summary>
    Private Sub BarButtonItemRechazar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemRechazar.ItemClick
        Acccion = Core.EntityObjects.CLS_EnumInfo.AccionDocumentos.Rechazar
    End Sub

    Private Sub BarButtonItemTranferir_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemTranferir.ItemClick
        Acccion = Core.EntityObjects.CLS_EnumInfo.AccionDocumentos.Tranferir
    End Sub

    Private Sub BarButtonItemConfirmar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemConfirmar.ItemClick
        Acccion = Core.EntityObjects.CLS_EnumInfo.AccionDocumentos.ConfirmarFirmas
    End Sub

    Private Sub BarButtonItemEnteradoRechazo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemEnteradoRechazo.ItemClick
        Acccion = Core.EntityObjects.CLS_EnumInfo.AccionDocumentos.ConfirmarRechazo
    End Sub

    ''' <summary>
    ''' Looks up the cycle's schedule and, when a date type is Default, asks the user for the period
    ''' first. For ClaveCiclo "A1" the key is "CA00_A1".
    ''' </summary>
    Private Sub BarButtonItemCalendario_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemCalendario.ItemClick
        Try
            Dim BScheduleConfigBal As New CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_eSchedulesConfig_BAL
            Dim ScheduleConfig As New CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_eSchedulesConfig_Info
            Dim ScheduleConfigId As Integer = BScheduleConfigBal.GetId(String.Format("{0}{1}", "CA00_", ClaveCiclo))
            Dim StartDateType As New Integer
            Dim EndDateType As New Integer

            ' When no id is found, ScheduleConfig stays the freshly constructed object, and its
            ' StartDateInfo and EndDateInfo are read as they are.
            If (ScheduleConfigId > 0) Then ScheduleConfig = BScheduleConfigBal.GetEntityObject(ScheduleConfigId)
            StartDateType = ScheduleConfig.StartDateInfo.Type
            EndDateType = ScheduleConfig.EndDateInfo.Type

            Dim pd As Boolean = False
            Dim StartDate As New Date
            Dim EndDate As New Date
            ' The date dialog appears if either date is Default, and each picker is shown only for
            ' the side that is Default.
            If (StartDateType = CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_eSchedulesConfig_Info.eStartDateType.Default) OrElse (EndDateType = CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_eSchedulesConfig_Info.eStartDateType.Default) Then
                Using PeriodDate As New WinForms.eBOOK.Forms.ScheduleDatesForm
                    PeriodDate.ShowStartDate = (StartDateType = CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_eSchedulesConfig_Info.eStartDateType.Default)
                    PeriodDate.ShowEndDate = (EndDateType = CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_eSchedulesConfig_Info.eStartDateType.Default)
                    If PeriodDate.ShowDialog = DialogResult.OK Then
                        StartDate = PeriodDate.StartDate
                        EndDate = PeriodDate.EndDate
                    Else
                        ' Cancelling the date dialog skips the viewer entirely.
                        pd = True
                    End If
                End Using
            End If

            ' When neither date type is Default, StartDate and EndDate keep their New Date value,
            ' the minimum Date, and are passed that way.
            If Not pd Then
                Using ScheduleForm As New WinForms.eBOOK.Forms.ScheduleViewerForm
                    ScheduleForm.CtrL_ScheduleViewer1.ScheduleId = ScheduleConfig.Id
                    ScheduleForm.CtrL_ScheduleViewer1.StartDate = StartDate
                    ScheduleForm.CtrL_ScheduleViewer1.EndDate = EndDate
                    ScheduleForm.ShowDialog()
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemCalendario_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub BarButtonItemHistorial_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemHistorial.ItemClick
        Try
            With New Forms.Buzon.Historial.DocumentHistoryForm
                .ClaveCiclo = Me.ClaveCiclo
                .BookId = Me.BookId
                ' The history form receives the single selected document id through its
                ' ListaDocumentos property.
                .ListaDocumentos = Me.SelectedId
                .ShowDialog()
                .Dispose()
            End With
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemHistorial_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub BarButtonItemDiagrama_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItemDiagrama.ItemClick
        Try
            Dim CicloAutoBAL = New Core.BusinessLayer.CLS_iCicloAutorizacionesBAL()
            Dim CicloAutoInfo As Core.EntityObjects.CLS_iCicloAutorizacionesInfo
            Dim Diagrama As New DiagramControl

            ' Reads the cycle record by key and builds the diagram from its Clave and Nombre; the
            ' DiagramControl created above is replaced by this result.
            CicloAutoInfo = CicloAutoBAL.GetEntityObjectByClaveCiclo(ClaveCiclo)
            Diagrama = MOD_General.GetDiagram(CicloAutoInfo.Clave, CicloAutoInfo.Nombre)
            With New DiagramForm
                .DiagramControl = Diagrama
                .ClaveCiclo = CicloAutoInfo.Clave
                .NombreCiclo = CicloAutoInfo.Nombre
                .ShowDialog()

            End With
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemDiagrama_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Try
            Using frm As New Forms.Buzon.Archivos.AttachedDocumentsForm
            frm.ClaveCiclo = ClaveCiclo
            frm.DocumentoId = SelectedId
            frm.ShowDialog()
            ' The capture control is rebuilt only when the attachments dialog reports changes, so
            ' the form shows the new files.
            If frm.Cambios Then
                Me.LoadIntegratorCapture()
            End If
            End Using
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemDigitalizador_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Wired to each button made by CreateButtonProcess. The button's Tag holds the process record,
    ''' which is converted to button info, and a parameter table is then built from the
    ''' space-separated parameter string. Keys are the tokens as written, even though matching is
    ''' done on their trimmed, upper-cased form.
    ''' </summary>
    Public Sub ProcessButtonItem_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim BookBussinessLayer As New Core.BusinessLayer.CLS_iCicloAutorizacionesBAL()
            Dim functionsBusinessLayer As New Core.BusinessLayer.Funciones.CLS_FuncionesBAL
            ' The cast assumes the clicked item is a BarButtonItem whose Tag was set by
            ' CreateButtonProcess; any other sender fails here and lands in the Catch.
            Dim ProcessInfo As Core.EntityObjects.CLS_iCicloGrupoProcesoInfo = CType(CType(e.Item, DevExpress.XtraBars.BarButtonItem).Tag, Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)
            Dim ButtonProcess As New coreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo
            ButtonProcess = functionsBusinessLayer.ConvertGroupProcessToButtonProcess(ProcessInfo)
            Dim ParameterCollection As New Hashtable

            Me.SetProgramMessage("Cargando los parametros...")
            Dim Parameters() As String
            ' External apps read ExeParameters; every other process type reads MinetraParameters.
            If ButtonProcess.ProcessType = coreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo.eType.ExternalApp Then
                ' Repeated spaces yield empty tokens, which the IsNullOrEmpty check below skips.
                Parameters = ButtonProcess.ExeParameters.Trim.Split(" ")
            Else
                Parameters = ButtonProcess.MinetraParameters.Trim.Split(" ")
            End If

            If Parameters IsNot Nothing AndAlso Parameters.Count > 0 Then
                For Each Parameter As String In Parameters
                    If Not String.IsNullOrEmpty(Parameter) Then
                        Select Case Parameter.Trim.ToUpper
                            Case "&USR"
                                ' Hashtable.Add throws on a key already present, so a repeated
                                ' token ends the click in the Catch and the process is not run.
                                ParameterCollection.Add(Parameter, gUsuario.Login)
                            Case "&PASS"
                                ParameterCollection.Add(Parameter, gUsuario.Password)
                            ' A1 and A2 are passed through with the token as both key and value.
                            Case "A1", "A2"
                                ParameterCollection.Add(Parameter, Parameter)
                            Case "&SESSIONID"
                                Dim SessionVar As New coreFoundation.eBook.CLS_SESS_VARS()
                                Dim SessionId As Integer = SessionVar.getSessionId()
                                ParameterCollection.Add(Parameter, SessionId)
                            Case Else
                                ' A bare token names a column of the document's book row. For
                                ' "&FOLIO" the "&" is stripped to find column FOLIO, and the key
                                ' keeps it as "&FOLIO". A token naming no column, or a DBNull
                                ' value, adds nothing.
                                If Not Parameter.Contains("=") Then
                                    Dim WithAnd As Boolean = InStr(Parameter, "&") > 0
                                    Parameter = Parameter.Replace("&", "")
                                    Dim BookNote As DataRow = BookBussinessLayer.GetRowBookOrigin(ClaveCiclo, SelectedId)
                                    If Not String.IsNullOrEmpty(Parameter) AndAlso BookNote IsNot Nothing AndAlso BookNote.Table.Columns.Contains(Parameter) AndAlso Not IsDBNull(BookNote.Item(Parameter)) Then
                                        ParameterCollection.Add(IIf(WithAnd, String.Format("&{0}", Parameter), Parameter), BookNote.Item(Parameter))
                                    End If
                                Else
                                    ' Here the token holds one or more key=value pairs joined by
                                    ' ";". For "DOC=&FOLIO;X=NOMBRE" the result is DOC mapped to
                                    ' the row's FOLIO and X mapped to its NOMBRE.
                                    Dim pas() As String = Split(Parameter, ";")
                                    If pas IsNot Nothing AndAlso pas.Count > 0 Then
                                        For Each Par As String In pas
                                            ' Key is the text before the first "=". A piece with
                                            ' no "=" gives InStr 0 and a length of -1, so
                                            ' Substring throws and the Catch below shows it.
                                            Dim Key As String = Par.Substring(0, InStr(Par, "=") - 1)
                                            ' InStr is 1-based, so Substring(InStr) starts just
                                            ' after the "=". For "DOC=&FOLIO", InStr is 4 and the
                                            ' value is "&FOLIO".
                                            Dim Value = Par.Substring(InStr(Par, "="))
                                            If Not String.IsNullOrEmpty(Value) Then
                                                Dim WithAnd As Boolean = InStr(Value, "&") > 0
                                                Par = Value.Replace("&", "")
                                                Dim BookRow As DataRow = BookBussinessLayer.GetRowBookOrigin(ClaveCiclo, SelectedId)
                                                If Not String.IsNullOrEmpty(Par) AndAlso BookRow IsNot Nothing AndAlso BookRow.Table.Columns.Contains(Par) AndAlso Not IsDBNull(BookRow.Item(Par)) Then
                                                    ParameterCollection.Add(Key, BookRow.Item(Par))
                                                End If
                                            End If
                                        Next
                                    End If

                                End If
                        End Select
                    End If
                Next
            End If
            Dim Buttonprocess_ As New WinForms.eBOOK.CLS_Process()
            ' Runs the process with the collected table. The table may be empty if no token
            ' resolved.
            Buttonprocess_.ExecuteProcess(ButtonProcess, ParameterCollection)
        Catch ex As Exception
            MessageBox.Show(String.Format("ProcessButtonItem_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Clears the status message and restores the cursor whether the process ran or failed.
            Me.SetProgramMessage("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the StepCustom string that CLS_Buzon reports. Unknown steps are ignored, and
    ''' any exception inside a step is shown as a plain message rather than propagated back to the
    ''' caller.
    ''' </summary>
    Private Sub CallBack_GralCallBack(sender As Object, e As PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo)
        Try
            Select Case e.StepCustom
                Case "SHOWLOADING"
                    Splash.Show(e.MssgGral, e.MssgDet)
                Case "LOADONGRID"
                    ' LOADONGRID replaces the section data and title, then recomputes the buttons
                    ' so they reflect the new state.
                    TituloGrid = e.StrValue
                    DsSeccion = e.Obj
                    LockButtons()
                Case "FINISHED"
                    ' The bar is forced to 100 and repainted, and the 1000 ms sleep holds it on
                    ' screen before the completion message appears.
                    Splash.SetProgressValue(100)
                    Splash.Refresh()
                    Threading.Thread.Sleep(1000)
                    MessageBox.Show("Proceso finalizado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "HIDELOADING"
                    Splash.Hide()
                Case "SHOWMSSG"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "SHOWERROR"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case "ERROR"
                    MessageBox.Show(e.StrValue)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#Region "Funciones"
    ''' <summary>
    ''' Replaces the capture control with a new one each time, so reloading after attachment changes
    ''' starts from fresh state.
    ''' </summary>
    Private Sub LoadIntegratorCapture()
        ' Removal is attempted whenever the panel has any control; Remove on a control that is not
        ' in the collection leaves the collection unchanged.
        If Me.ClientPanel.Controls.Count > 0 Then Me.ClientPanel.Controls.Remove(CtrL_IntegratorCapture1)
        If CtrL_IntegratorCapture1 IsNot Nothing Then CtrL_IntegratorCapture1.Dispose()
        CtrL_IntegratorCapture1 = New WinForms.eBOOK.Controls.CTRL_IntegratorCapture
        Me.CtrL_IntegratorCapture1.Dock = DockStyle.Fill
        Me.ClientPanel.Controls.Add(Me.CtrL_IntegratorCapture1)
        ' Ribbon, ids and selection are set before LoadData, which needs them to load the
        ' document.
        Me.CtrL_IntegratorCapture1.ParentRibbonControl = RibbonControl
        Me.CtrL_IntegratorCapture1.IntegratorId = IntegratorId
        Me.CtrL_IntegratorCapture1.IntegratorKey = IntegratorKey
        Me.CtrL_IntegratorCapture1.SelectedId = SelectedId
        Me.CtrL_IntegratorCapture1.LoadData()
        ' Copying the values back keeps the form's properties in step with what the control
        ' loaded, for the next rebuild.
        IntegratorId = CtrL_IntegratorCapture1.IntegratorId
        IntegratorKey = CtrL_IntegratorCapture1.IntegratorKey
    End Sub

    ''' <summary>
    ''' Fetches the processes configured for this cycle, station and group, and adds one large
    ''' ribbon button per process in the NoFirmado or Firmado section. Failures are rethrown with a
    ''' "CreateButtonProcess:" prefix for the Activated handler to show.
    ''' </summary>
    Private Sub CreateButtonProcess(ProcessRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup, LargeImageCollection As DevExpress.Utils.ImageCollection)
        Try
            ListaProcesos = Me.GruposProcesosBAL.GetListProcessByCodes(Me.ClaveCiclo, Me.ClaveEstacion, Me.ClaveGrupo)

            ' A Nothing or empty list leaves the group's visibility as it was set in the designer.
            If ListaProcesos IsNot Nothing AndAlso ListaProcesos.Count > 0 Then
                Dim ButtonBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_Button


                If ListaProcesos IsNot Nothing AndAlso ListaProcesos.Count > 0 Then

                    ProcessRibbonPageGroup.Visible = True

                    Dim IndexButton As Integer = 0
                    For Each ProcessInfo As Core.EntityObjects.CLS_iCicloGrupoProcesoInfo In ListaProcesos
                        ' Entries that are Nothing or have an Id of 0 or less get no button.
                        If ProcessInfo IsNot Nothing AndAlso (ProcessInfo.Id > 0) Then
                            If (ProcessInfo.Seccion = Core.EntityObjects.CLS_EnumInfo.SeccionProceso.NoFirmado.ToString) Or (ProcessInfo.Seccion = Core.EntityObjects.CLS_EnumInfo.SeccionProceso.Firmado.ToString) Then
                                ' Image count before adding lets the code tell below whether this
                                ' process contributed an icon.
                                Dim ImageCount As Integer = LargeImageCollection.Images.Count
                                ' File.Exists is False for an empty path, so a process without an
                                ' icon path still triggers the download.
                                If Not File.Exists(ProcessInfo.eIconPath) Then

                                    'descargar icono de proceso.
                                    Dim Data() As Byte = ButtonBAL.DownloadIconImageFile(ProcessInfo.Id)

                                    ' An empty download adds no image, which makes the count check
                                    ' below fall back to index 5.
                                    If Data IsNot Nothing AndAlso Data.Length > 0 Then
                                        LargeImageCollection.AddImage(Image.FromStream(New MemoryStream(Data)))
                                    End If
                                Else

                                    LargeImageCollection.AddImage(Image.FromFile(ProcessInfo.eIconPath))

                                End If

                                Dim Process As New DevExpress.XtraBars.BarButtonItem()
                                With Process
                                    .Caption = ProcessInfo.Nombre
                                    .Description = ProcessInfo.Descripcion
                                    ' Names run Button0, Button1, … counting only the buttons
                                    ' actually created.
                                    .Name = String.Concat("Button", IndexButton)
                                    ' Uses the image just added only when an icon path is set and
                                    ' the count grew; otherwise index 5 is used, including when a
                                    ' downloaded image was added for an empty path.
                                    If String.IsNullOrEmpty(ProcessInfo.eIconPath) OrElse LargeImageCollection.Images.Count = ImageCount Then
                                        .ImageIndex = 5
                                    Else
                                        .ImageIndex = LargeImageCollection.Images.Count - 1
                                    End If
                                    ' Tag carries the process record that
                                    ' ProcessButtonItem_ItemClick casts back when the button is
                                    ' clicked.
                                    .Tag = ProcessInfo
                                    .Visibility = IIf(ProcessInfo.Visible, DevExpress.XtraBars.BarItemVisibility.Always, DevExpress.XtraBars.BarItemVisibility.Never)
                                    .RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
                                End With

                                ProcessRibbonPageGroup.ItemLinks.Add(Process)
                                AddHandler Process.ItemClick, AddressOf ProcessButtonItem_ItemClick
                                IndexButton = IndexButton + 1
                            End If
                        End If
                    Next

                    ' Hides the group when every entry was filtered out by Id or section.
                    If IndexButton = 0 Then ProcessRibbonPageGroup.Visible = False

                Else
                    ProcessRibbonPageGroup.Visible = False
                End If


            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CreateButtonProcess: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Sets which actions are available. Only DocumentosPendientes looks up the pending document; every other
    ''' section listed disables all actions and keeps Calendario and Historial on. A section not
    ''' listed leaves the buttons as they were. Transferir, Confirmar and EnteradoRechazo have
    ''' designer Visibility Never, and enabling them does not show them.
    ''' </summary>
    Private Sub LockButtons()
        ' Exceptions are rethrown with a "LockButtons:" prefix; both Load and the callback handler
        ' catch them.
        Try
            Dim DocumentosPendientesBAL As New Core.BusinessLayer.CLS_iCicloDocumentosPendientesBAL()
            Dim DocumentoPendientesInfo As Core.EntityObjects.CLS_iCicloDocumentosPendientesInfo
            ' Pending-documents table name per cycle: ClaveCiclo "A1" gives
            ' "iCicloDocumentosPendientes_A1".
            Dim TablaDocumentos As String = String.Format("{0}_{1}", "iCicloDocumentosPendientes", Me.ClaveCiclo)
            If SeccionSeleccionada = Core.EntityObjects.CLS_EnumInfo.Seccion.DocumentosPendientes Then
                BarButtonItemFirmar.Enabled = True
                BarButtonItemRechazar.Enabled = True
                BarButtonItemTranferir.Enabled = True
                BarButtonItemConfirmar.Enabled = False
                BarButtonItemEnteradoRechazo.Enabled = False
                BarButtonItemCalendario.Enabled = True
                BarButtonItemHistorial.Enabled = True
                ' Looked up by Folio, not SelectedId, and dereferenced without a Nothing check, so
                ' a missing row ends in the Catch.
                DocumentoPendientesInfo = DocumentosPendientesBAL.GetEntityObject(Me.Folio, TablaDocumentos)
                ' A signed document leaves only Confirmar possible, and only when its status is
                ' Autorizado.
                If DocumentoPendientesInfo.Firmado Then
                    BarButtonItemFirmar.Enabled = False
                    BarButtonItemRechazar.Enabled = False
                    BarButtonItemTranferir.Enabled = False
                    BarButtonItemEnteradoRechazo.Enabled = False
                    If DocumentoPendientesInfo.Estatus = Core.EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Autorizado Then
                        BarButtonItemConfirmar.Enabled = True
                        BarButtonItemEnteradoRechazo.Enabled = False
                    Else
                        BarButtonItemConfirmar.Enabled = False
                        BarButtonItemEnteradoRechazo.Enabled = False
                    End If
                Else
                    If Not DocumentoPendientesInfo.Firmado Then
                        BarButtonItemFirmar.Enabled = True
                        BarButtonItemRechazar.Enabled = True
                        BarButtonItemTranferir.Enabled = True
                        BarButtonItemEnteradoRechazo.Enabled = False
                        If DocumentoPendientesInfo.Estatus = Core.EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Autorizado Then
                            BarButtonItemConfirmar.Enabled = True
                            BarButtonItemEnteradoRechazo.Enabled = False
                        Else
                            BarButtonItemConfirmar.Enabled = False
                            BarButtonItemEnteradoRechazo.Enabled = False
                        End If

                        ' A rejected document disables every action except EnteradoRechazo, which
                        ' stays on only when the status is also Rechazado.
                        If DocumentoPendientesInfo.Rechazado Then
                            BarButtonItemFirmar.Enabled = False
                            BarButtonItemRechazar.Enabled = False
                            BarButtonItemTranferir.Enabled = False
                            BarButtonItemConfirmar.Enabled = False
                            BarButtonItemEnteradoRechazo.Enabled = True
                            If DocumentoPendientesInfo.Estatus = Core.EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Rechazado Then
                                BarButtonItemConfirmar.Enabled = False
                                BarButtonItemEnteradoRechazo.Enabled = True
                            Else
                                BarButtonItemConfirmar.Enabled = False
                                BarButtonItemEnteradoRechazo.Enabled = False
                            End If
                        End If
                        ' A Tranferido status runs last and turns off all five actions, whatever
                        ' the earlier checks enabled.
                        If DocumentoPendientesInfo.Estatus = Core.EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Tranferido Then
                            BarButtonItemFirmar.Enabled = False
                            BarButtonItemRechazar.Enabled = False
                            BarButtonItemTranferir.Enabled = False
                            BarButtonItemConfirmar.Enabled = False
                            BarButtonItemEnteradoRechazo.Enabled = False
                        End If
                    End If
                End If
            ElseIf SeccionSeleccionada = Core.EntityObjects.CLS_EnumInfo.Seccion.DocumentosFirmados Then
                BarButtonItemFirmar.Enabled = False
                BarButtonItemRechazar.Enabled = False
                BarButtonItemTranferir.Enabled = False
                BarButtonItemConfirmar.Enabled = False
                BarButtonItemEnteradoRechazo.Enabled = False
                BarButtonItemCalendario.Enabled = True
                BarButtonItemHistorial.Enabled = True
            ElseIf SeccionSeleccionada = Core.EntityObjects.CLS_EnumInfo.Seccion.DocumentosTransferidos Then
                BarButtonItemFirmar.Enabled = False
                BarButtonItemRechazar.Enabled = False
                BarButtonItemTranferir.Enabled = False
                BarButtonItemConfirmar.Enabled = False
                BarButtonItemEnteradoRechazo.Enabled = False
                BarButtonItemCalendario.Enabled = True
                BarButtonItemHistorial.Enabled = True
            ElseIf SeccionSeleccionada = Core.EntityObjects.CLS_EnumInfo.Seccion.Tranferidos Then
                BarButtonItemFirmar.Enabled = False
                BarButtonItemRechazar.Enabled = False
                BarButtonItemTranferir.Enabled = False
                BarButtonItemConfirmar.Enabled = False
                BarButtonItemEnteradoRechazo.Enabled = False
                BarButtonItemCalendario.Enabled = True
                BarButtonItemHistorial.Enabled = True
            ElseIf SeccionSeleccionada = Core.EntityObjects.CLS_EnumInfo.Seccion.DocumentosRechazados Then
                BarButtonItemFirmar.Enabled = False
                BarButtonItemRechazar.Enabled = False
                BarButtonItemTranferir.Enabled = False
                BarButtonItemConfirmar.Enabled = False
                BarButtonItemEnteradoRechazo.Enabled = False
                BarButtonItemCalendario.Enabled = True
                BarButtonItemHistorial.Enabled = True
            ElseIf SeccionSeleccionada = Core.EntityObjects.CLS_EnumInfo.Seccion.EnProceso Then
                BarButtonItemFirmar.Enabled = False
                BarButtonItemRechazar.Enabled = False
                BarButtonItemTranferir.Enabled = False
                BarButtonItemConfirmar.Enabled = False
                BarButtonItemEnteradoRechazo.Enabled = False
                BarButtonItemCalendario.Enabled = True
                BarButtonItemHistorial.Enabled = True
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("LockButtons: {0}", ex.Message))
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Builds the fixed process descriptor that Load passes to the CLS_Buzon constructor, with
    ''' server 0 given as localhost port 3578. On an exception it shows the message and returns
    ''' Nothing, which Load then passes on.
    ''' </summary>
    Public Function GetProcess() As Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info
        Try
            Dim Info = New Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info
            Info.Id = 1
            Info.PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1"
            Info.MODULE = "CicloDeAutorizaciones"
            Info.NAME = "Ciclo de Autorizaciones"
            Info.DESCRIPTION = "Buzon de ciclo de autorizacion"
            Info.ISAUTO = True
            Info.SERVER0 = False
            Info.FORM = False
            Info.SERVER0IP = "localhost"
            Info.SERVER0PORT = 3578
            Return Info
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

End Class
End Namespace
