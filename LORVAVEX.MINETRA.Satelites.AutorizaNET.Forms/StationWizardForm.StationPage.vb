' Drives the station page of a wizard that creates a station when AccionCiclo is 1 or edits one
' when it is 2, and exposes the form's inputs as plain properties over backing fields with no
' checks of their own. The caller sets these properties before the form loads, and the Load
' handler reads them to choose between starting a blank station and loading existing data. Key
' validation is split between two events: Validating records the first failed rule in ErroresCiclo
' and cancels, then InvalidValue turns that code into the message shown and resets it. The lookup
' buttons all go through GetHelp, passing a number that tells it which field asked.
Partial Public Class StationWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region " Propiedades "

    Property AccionCiclo As Core.EntityObjects.CLS_EnumInfo.AccionesCiclo
        Get
            Return _AccionCiclo
        End Get
        Set(ByVal value As Core.EntityObjects.CLS_EnumInfo.AccionesCiclo)
            _AccionCiclo = value
        End Set
    End Property
    Property IdEstacion As Integer
        Get
            Return _IdEstacion
        End Get
        Set(ByVal value As Integer)
            _IdEstacion = value
        End Set
    End Property
    Property ClaveCiclo As String
        Get
            Return _ClaveCiclo
        End Get
        Set(ByVal value As String)
            _ClaveCiclo = value
        End Set
    End Property
    Property BookId As Integer
        Get
            Return _BookId
        End Get
        Set(ByVal value As Integer)
            _BookId = value
        End Set
    End Property
    Property BookName As String
        Get
            Return _BookName
        End Get
        Set(ByVal value As String)
            _BookName = value
        End Set
    End Property
    Property NuevaEstacionInfo As Core.EntityObjects.CLS_iCicloConfigEstacionesInfo
        Get
            Return _NuevaEstacionInfo
        End Get
        Set(value As Core.EntityObjects.CLS_iCicloConfigEstacionesInfo)
            _NuevaEstacionInfo = value
        End Set
    End Property
    Property ListaEstacionesOrigenIno As List(Of Core.EntityObjects.CLS_iCicloConfigEstacionesInfo)
        Get
            Return _ListaEstacionesOrigenIno
        End Get
        Set(value As List(Of Core.EntityObjects.CLS_iCicloConfigEstacionesInfo))
            _ListaEstacionesOrigenIno = value
        End Set
    End Property

    Property NuevaEstacion As Boolean
        Get
            Return _NuevaEstacion
        End Get
        Set(value As Boolean)
            _NuevaEstacion = value
        End Set
    End Property

    Property EditarEstacion As Boolean
        Get
            Return _EditarEstacion
        End Get
        Set(value As Boolean)
            _EditarEstacion = value
        End Set
    End Property


#End Region

#Region " Eventos "

    ''' <summary>
    ''' Runs the setup in a fixed order: the schedule and any existing station data are loaded
    ''' before the key field's lock state and the grid selectors are set, so both see the loaded
    ''' values.
    ''' </summary>
    Private Sub StationWizardForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.FormNameBarStaticItem.Caption = Me.Name
        ' Clears any error code left from an earlier use of the form, so InvalidValue shows no
        ' stale message.
        ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.SinError

        LoadSchedule()

        ' Mode 1 starts from an empty station info with zero minimum signatures and zero time
        ' limit.
        If AccionCiclo = 1 Then

            EstacionInfo = New Core.EntityObjects.CLS_iCicloConfigEstacionesInfo

            TextEditMinFirmas.EditValue = 0

            If CheckEditOrden.Checked = False Then
                TextEditMinFirmas.Enabled = True
            Else
                TextEditMinFirmas.Enabled = False
            End If

            SpinEditOrdenEstacion.Enabled = True
            TextEditOrdenEntrega.Enabled = True
            TextEditTiempoLimite.EditValue = 0
            CheckEditOrden.Checked = False

            ' ListaEstacionesOrigenIno is read without a null check, so the caller must assign it
            ' before showing the form in this mode. With no existing stations the order spinner
            ' keeps its designer value.
            If ListaEstacionesOrigenIno.Count > 0 Then

                SpinEditOrdenEstacion.Text = NuevoOrdenEstacion()

            End If

        ElseIf AccionCiclo = 2 Then

            ' Mode 2 fills the controls from the station being edited. Any other AccionCiclo value
            ' loads nothing.
            LoadDataCycle()

        End If

        ' A cycle key that is already filled in, for example by LoadDataCycle, is locked, so only
        ' a blank key can be entered here.
        If String.IsNullOrEmpty(ButtonEditClaveCiclo.Text) Then
            ButtonEditClaveCiclo.Enabled = True
        Else
            ButtonEditClaveCiclo.Enabled = False
        End If

        ' The checkbox row selectors wrap the grids after the data load, one each for signer
        ' groups, signer users and processes.
        TempGridCheckMarkGruposFirmantes = New WinForms.Common.GridCheckBoxRowSelector(GruposFirmantesGridView)
        TempGridCheckMarkUsuariosFirmantes = New WinForms.Common.GridCheckBoxRowSelector(GridViewUsuariosFirmantes)
        TempGridCheckMarkProcesosGrupos = New WinForms.Common.GridCheckBoxRowSelector(GridViewProcesos)

        ' The book is preset only when both an id above zero and a name are given. The id goes in
        ' Tag and the name in Text, so later code reads the id from Tag.
        If BookId > 0 And Not String.IsNullOrEmpty(BookName) Then
            Me.BookIdButtonEdit.Tag = CInt(BookId)
            Me.BookIdButtonEdit.Text = CStr(BookName)
        End If

        Me.CodeTextEdit.Focus()

        ' A single space rather than an empty caption is written to both grid views.
        Me.GridViewProcesos.ViewCaption = " "

        Me.GridViewUsuariosFirmantes.ViewCaption = " "

    End Sub

    ''' <summary>
    ''' The editor raises this after Validating cancels. Each branch sets the text for the code
    ''' Validating left and then resets it to SinError, so a later failure of another rule can't
    ''' reuse this message. SinError sets no ErrorText.
    ''' </summary>
    Private Sub CodeTextEdit_InvalidValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles CodeTextEdit.InvalidValue
        Try
            If ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ClaveRepetida Then

                e.ErrorText = "Clave ya esta siendo usada"
                ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.SinError

            ElseIf ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ClaveGuionCero Then

                e.ErrorText = "La clave debe Iniciar con letra"
                ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.SinError

            ElseIf ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ClaveTamano Then

                e.ErrorText = "Tamaño minimo 6 caracteres"
                ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.SinError

            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("CodeTextEdit_InvalidValue: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Only the first rule that fails sets the error, in this order: duplicate by the business
    ''' layer, duplicate by ValidarClaveEstacion, bad first character, length under 6. For example
    ''' "1ABCDEF" gives ClaveGuionCero, and "ABC" passes the first-character test and gives
    ''' ClaveTamano.
    ''' </summary>
    Private Sub CodeTextEdit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CodeTextEdit.Validating
        Try

            ' Both key checks run only for a new station (AccionCiclo = 1); when editing, the key
            ' is checked only for its first character and length. ClaveCiclo must hold an integer
            ' for a new station: if it doesn't, CInt throws, the catch shows the message, and
            ' e.Cancel stays False, so focus leaves the field.
            If AccionCiclo = 1 AndAlso EstacionBAL.ValidateStationKey(CStr(CodeTextEdit.EditValue), CInt(ClaveCiclo)) = False Then
                e.Cancel = True
                ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ClaveRepetida
            ElseIf AccionCiclo = 1 AndAlso ValidarClaveEstacion() = False Then
                e.Cancel = True
                ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ClaveRepetida
            ElseIf Char.IsDigit(Mid(CStr(CodeTextEdit.EditValue), 1, 1)) Or Mid(CStr(CodeTextEdit.EditValue), 1, 1) = "_" Then
                e.Cancel = True
                ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ClaveGuionCero
            ElseIf CodeTextEdit.EditValue IsNot Nothing AndAlso CodeTextEdit.EditValue.ToString.Length < 6 Then
                e.Cancel = True
                ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ClaveTamano
            Else
                e.Cancel = False
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("CodeTextEdit_Validating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the signature-report layout item enabled only while batch signing is checked.
    ''' </summary>
    Private Sub FirmaLoteCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles FirmaLoteCheckEdit.CheckedChanged
        Try
            If FirmaLoteCheckEdit.Checked = True Then
                LayoutControlItemReporteFirmas.Enabled = True
            Else
                LayoutControlItemReporteFirmas.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("FirmaLoteCheckEdit_CheckedChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the return-report layout item enabled only while returns are checked.
    ''' </summary>
    Private Sub CheckEditDevoluciones_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditDevoluciones.CheckedChanged
        Try
            If CheckEditDevoluciones.Checked = True Then
                LayoutControlItemReporteDevolucion.Enabled = True
            Else
                LayoutControlItemReporteDevolucion.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("CheckEditDevoluciones_CheckedChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the schedule layout item enabled only while the schedule checkbox is checked.
    ''' </summary>
    Private Sub UseScheduleCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles UseScheduleCheckEdit.CheckedChanged
        Try
            If UseScheduleCheckEdit.Checked = True Then
                Me.ScheduleLayoutControlItem.Enabled = True

            Else
                Me.ScheduleLayoutControlItem.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("UseScheduleCheckEdit_CheckedChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Passes 0 so GetHelp knows the request came from the terminal-process field. This handler and
    ''' the filter one have no Handles clause, so they run only if they are attached elsewhere.
    ''' </summary>
    Private Sub ProcesoTerminalCicloComboBoxEdit_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Try
            GetHelp(sender, 0)
        Catch ex As Exception
            MessageBox.Show(String.Format("ProcesoTerminalCicloComboBoxEdit_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Book lookup goes through BookHelp instead of GetHelp, passing the button edit that was
    ''' pressed.
    ''' </summary>
    Private Sub BookIdButtonEdit_ButtonPressed(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles BookIdButtonEdit.ButtonPressed
        Try
            BookHelp(sender)
        Catch ex As Exception
            MessageBox.Show(String.Format("ProcesoTerminalCicloComboBoxEdit_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Passes 1 so GetHelp treats the sender as the filter field.
    ''' </summary>
    Private Sub ButtonEditFiltro_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Try
            GetHelp(sender, 1)
        Catch ex As Exception
            MessageBox.Show(String.Format("ButtonEditFiltro_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Passes 2 so GetHelp treats the sender as the batch-signature report field.
    ''' </summary>
    Private Sub ReporteFirmaLoteButtonEdit_ButtonPressed(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ReporteFirmaLoteButtonEdit.ButtonPressed
        Try
            GetHelp(sender, 2)
        Catch ex As Exception
            MessageBox.Show(String.Format("ReporteFirmaLoteButtonEdit_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

End Class
