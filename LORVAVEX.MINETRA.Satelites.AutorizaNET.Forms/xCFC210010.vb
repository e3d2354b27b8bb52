' Edits one process button record, a CLS_iCicloGrupoProcesoInfo, that belongs to a cycle, station
' and group. The caller sets the keys, Accion, ProcessInfo and ListGruposProcesos before showing
' the form. Load fills the combos from enums and then either binds an existing record (EDITAR) or
' starts a new one (AGREGAR). The process-type combo decides which input fields are shown. Aceptar
' validates, then EndCurrentEdit saves through GruposProcesosBAL and writes the new Id back, and
' only then does the form close with OK. Every other way of closing forces Cancel through the
' Aceptar flag.
Imports System.IO
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_EnumInfo
Imports LORVAVEX.MINETRA.WinForms.eBook.Forms
Imports LORVAVEX.MINETRA.WinForms.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.Common.Classes
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports DevExpress.XtraEditors.Controls

Public Class xCFC210010

#Region "Atributos"
    ''' <summary>
    ''' Reused across every click on ParametersButtonEdit, so values set on it in one dialog round
    ''' carry over to the next.
    ''' </summary>
    Private ProcessButtonInfo As New CLS_ButtonInfo
    ''' <summary>
    ''' Shared by the key check in ClaveTextEdit_Validating and by the save in EndCurrentEdit.
    ''' </summary>
    Private GruposProcesosBAL As New CLS_iCicloGrupoProcesoBAL
    ''' <summary>
    ''' Carries the failure kind from ClaveTextEdit_Validating to ClaveTextEdit_InvalidValue, which
    ''' picks its message from it and then resets it.
    ''' </summary>
    Private ErroresCiclo As TiposErrores = Nothing
    ''' <summary>
    ''' Set only after a successful save in BarButtonItemAceptar_ItemClick; FormClosing and
    ''' FormClosed force Cancel while it is False.
    ''' </summary>
    Private Aceptar As Boolean = False
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' For EDITAR the caller supplies the record to show; for AGREGAR, Load replaces it with a new
    ''' instance.
    ''' </summary>
    Public Property ProcessInfo() As CLS_iCicloGrupoProcesoInfo
    Public Property ClaveCiclo As String
    Public Property ClaveEstacion As String
    Public Property ClaveGrupo As String
    Public Property Accion() As AccionesCiclo
    ''' <summary>
    ''' Starts as an empty list, so ValidarClaveProceso can search it even when the caller never
    ''' assigns one.
    ''' </summary>
    Public Property ListGruposProcesos() As List(Of CLS_iCicloGrupoProcesoInfo) = New List(Of CLS_iCicloGrupoProcesoInfo)
#End Region

#Region "Eventos del Formulario"

    Private Sub xCFC210010_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The body runs only while bStart is True and clears it, so a second Load event does
        ' nothing.
        If bStart Then
            bStart = False
        Else
            Exit Sub
        End If

        If Not bEnableEvents Then
            Exit Sub
        End If

        FormNameBarStaticItem.Caption = Me.Name
        ' Turning bEnableEvents off while controls are filled makes the guarded handlers ignore
        ' events raised by that filling; ProcessComboBoxEdit_SelectedIndexChanged has no guard and
        ' still runs.
        bEnableEvents = False
        Me.Cursor = Cursors.WaitCursor

        Try
            ' Combo items must exist before BindControls selects entries in them by index.
            LoadCombobox()

            TextEditCveCiclo.EditValue = ClaveCiclo
            TextEditCveEstacion.Text = ClaveEstacion
            TextEditCveGrupo.EditValue = ClaveGrupo

            ' With any Accion other than AGREGAR or EDITAR, neither branch runs and ProcessInfo
            ' stays as the caller left it, possibly Nothing.
            If Accion = AccionesCiclo.AGREGAR Then
                ProcessInfo = New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCicloGrupoProcesoInfo
            ElseIf Accion = AccionesCiclo.EDITAR Then

                BindControls()

                'Evitar la edición de la ClaveBotonProceso
                ClaveTextEdit.ReadOnly = True
                ' ReadOnly blocks typing, and the white back color keeps the editor looking like
                ' the other fields.
                ClaveTextEdit.BackColor = Color.White
            End If

        Catch ex As Exception
            ' Any load error is only shown; the Finally block still clears the message, re-enables
            ' events and restores the cursor.
            MessageBox.Show(String.Format("xCFC210010_Load: {0}", ex.Message))
        Finally
            Me.SetProgramMessage(String.Empty)
            Me.bEnableEvents = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub FullPathExeButtonEdit_DoubleClick(sender As Object, e As EventArgs) Handles FullPathExeButtonEdit.DoubleClick
        ' The double-click path always uses the .exe filter, whatever process type is chosen;
        ' ButtonClick picks the filter by type.
        FullPathExeButtonEdit.Text = CLS_FileAccess.PerformOpenFileDialog("Seleccionar", "Archivo Ejecutable (*.exe)|*.exe", "(*.exe)|*.exe")

        ' An empty result from the dialog restores the path stored in ProcessInfo, so ProcessInfo
        ' must not be Nothing here.
        If FullPathExeButtonEdit.Text = String.Empty Then
            FullPathExeButtonEdit.Text = ProcessInfo.ExeFullPath
        End If
    End Sub

    Private Sub FullPathExeButtonEdit_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles FullPathExeButtonEdit.ButtonClick
        ' Index 4 is the DLL type, matching the labels set in
        ' ProcessComboBoxEdit_SelectedIndexChanged.
        If ProcessComboBoxEdit.SelectedIndex = 4 Then
            FullPathExeButtonEdit.Text = CLS_FileAccess.PerformOpenFileDialog("Seleccionar", "Biblioteca de enlaces dinámicos (*.dll)|*.dll", "(*.dll)|*.dll")
        Else
            FullPathExeButtonEdit.Text = CLS_FileAccess.PerformOpenFileDialog("Seleccionar", "Archivo Ejecutable (*.exe)|*.exe", "(*.exe)|*.exe")
        End If

        If FullPathExeButtonEdit.Text = String.Empty Then
            FullPathExeButtonEdit.Text = ProcessInfo.ExeFullPath
        End If
    End Sub

    Private Sub IconPathButtonEdit_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles IconPathButtonEdit.ButtonClick
        ' An empty filter argument is passed here, unlike the exe and dll pickers; an empty result
        ' restores eIconPath below.
        IconPathButtonEdit.Text = CLS_FileAccess.PerformOpenFileDialog("Seleccionar", "Archivo Imagen (*.*)|*.*", "")

        If IconPathButtonEdit.Text = String.Empty Then
            IconPathButtonEdit.Text = ProcessInfo.eIconPath
        End If
    End Sub

    ''' <summary>
    ''' Double-click and the button click both end in GetSourceHelp, each guarded by bEnableEvents
    ''' against reentry while the help is open.
    ''' </summary>
    Private Sub OptionTypeButtonEdit_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IdOptionMinetraButtonEdit.DoubleClick
        If bEnableEvents = False Then
            Exit Sub
        End If

        bEnableEvents = False
        Me.Cursor = Cursors.WaitCursor

        Try
            Call GetSourceHelp()
        Catch ex As Exception
            MessageBox.Show(String.Format("OptionTypeButtonEdit_DoubleClick: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        Finally
            Me.SetProgramMessage(String.Empty)
            bEnableEvents = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the double-click handler on the same editor.
    ''' </summary>
    Private Sub OptionTypeButtonEdit_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles IdOptionMinetraButtonEdit.ButtonClick
        If bEnableEvents = False Then
            Exit Sub
        End If

        bEnableEvents = False
        Me.Cursor = Cursors.WaitCursor

        Try
            Call GetSourceHelp()
        Catch ex As Exception
            MessageBox.Show(String.Format("SourceIdButtonEdit_DoubleClick: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        Finally
            Me.SetProgramMessage(String.Empty)
            bEnableEvents = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Each change first hides all five layout items and disables every type-specific editor, then
    ''' the Select Case turns on only the set for the chosen type. No state is left over from the
    ''' previous type, and an index above 4 leaves everything hidden.
    ''' </summary>
    Private Sub ProcessComboBoxEdit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcessComboBoxEdit.SelectedIndexChanged
        Try
            If ProcessComboBoxEdit.SelectedIndex >= 0 Then
                StoredProcedureLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                MinetraOptionTypeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                IdOptionMinetraLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                FullPathExeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                ParametersExeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                FullPathExeButtonEdit.Enabled = False
                ParametersExeTextEdit.Enabled = False
                StoredProcedureTextEdit.Enabled = False
                MinetraOptionTypeComboBoxEdit.Enabled = False
                IdOptionMinetraButtonEdit.Enabled = False
                ParametersButtonEdit.Enabled = False

                Select Case ProcessComboBoxEdit.SelectedIndex
                    Case 0
                        MinetraOptionTypeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        IdOptionMinetraLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                        MinetraOptionTypeComboBoxEdit.Enabled = True
                        IdOptionMinetraButtonEdit.Enabled = True
                        ParametersButtonEdit.Enabled = True
                    Case 1
                        ' Types 1 and 4 share the same path and parameter editors and only relabel
                        ' them.
                        FullPathExeLayoutControlItem.Text = "Ubicación del Exe:"
                        ParametersExeLayoutControlItem.Text = "Parámetros del Exe:"

                        FullPathExeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        ParametersExeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                        FullPathExeButtonEdit.Enabled = True
                        ParametersExeTextEdit.Enabled = True
                        ' The default parameters overwrite the field on every switch to type 1 or
                        ' 4. BindControls sets ExeParameters only after it selects the type, so a
                        ' stored value still wins.
                        ParametersExeTextEdit.Text = "&USR &PASS"

                        ' A path with the wrong extension for the type is cleared. For example,
                        ' switching from type 4 with "C:\x\a.dll" to type 1 compares ".dll" with
                        ' ".exe" and empties the field.
                        If String.IsNullOrWhiteSpace(FullPathExeButtonEdit.Text) = False Then
                            If Path.GetExtension(FullPathExeButtonEdit.Text).ToLower <> ".exe" Then
                                FullPathExeButtonEdit.Text = String.Empty
                            End If
                        End If
                    Case 2
                        StoredProcedureLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                        StoredProcedureTextEdit.Enabled = True
                    Case 3

                        ' Type 3 shows and enables the same source editors as type 0.
                        MinetraOptionTypeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        IdOptionMinetraLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                        MinetraOptionTypeComboBoxEdit.Enabled = True
                        IdOptionMinetraButtonEdit.Enabled = True
                        ParametersButtonEdit.Enabled = True
                    Case 4
                        FullPathExeLayoutControlItem.Text = "Ubicación del DLL:"
                        ParametersExeLayoutControlItem.Text = "Parámetros del DLL:"

                        FullPathExeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        ParametersExeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                        FullPathExeButtonEdit.Enabled = True
                        ParametersExeTextEdit.Enabled = True
                        ParametersExeTextEdit.Text = "&USR &PASS"

                        If String.IsNullOrWhiteSpace(FullPathExeButtonEdit.Text) = False Then
                            ' Extension compared in lower case, so "A.DLL" is kept for type 4.
                            If Path.GetExtension(FullPathExeButtonEdit.Text).ToLower <> ".dll" Then
                                FullPathExeButtonEdit.Text = String.Empty
                            End If
                        End If
                End Select
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ProcessComboBoxEdit_SelectedIndexChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the parameter builder with the current text and the source-type index; only on OK are
    ''' the returned parameters written to ProcessInfo and to the editor.
    ''' </summary>
    Private Sub ParametersButtonEdit_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ParametersButtonEdit.ButtonClick
        If Not bEnableEvents Then
            Exit Sub
        End If

        Try
            bEnableEvents = False
            Me.SetProgramMessage("Abriendo Query Constructor.....")

            Using xCFC760010 As New xEBC760010
                ProcessButtonInfo.ProgramName = CLS_ButtonInfo.eProgramName.TaskListHelp.ToString
                ProcessButtonInfo.IdConfiguracion = CLS_ParameterInfo.eConfigParam.WorkFlowsComponentName
                ' Ensures ProcessInfo exists before the dialog result is copied into it;
                ' EndCurrentEdit later rewrites MinetraParameters from the editor text anyway.
                If ProcessInfo Is Nothing Then
                    ProcessInfo = New CLS_iCicloGrupoProcesoInfo
                End If
                ' ProcessButtonInfo lives at form level, so ProgramName, IdConfiguracion and the
                ' parameters are set again on each open.
                ProcessButtonInfo.MinetraParameters = ParametersButtonEdit.Text
                xCFC760010.ProcessInfo = ProcessButtonInfo
                xCFC760010.OptionType = MinetraOptionTypeComboBoxEdit.SelectedIndex
                If xCFC760010.ShowDialog() = DialogResult.OK Then
                    ProcessInfo.MinetraParameters = xCFC760010.ProcessInfo.MinetraParameters

                    ParametersButtonEdit.Text = ProcessInfo.MinetraParameters
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Infomrmación", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            bEnableEvents = True
            Me.SetProgramMessage("")
        End Try
    End Sub

    Private Sub ConfigGroupSimpleButton_Click(sender As Object, e As EventArgs) Handles ConfigGroupSimpleButton.Click
        If Not bEnableEvents Then
            Exit Sub
        End If

        bEnableEvents = False

        Try
            ' The group list is reloaded after the dialog closes, whatever its result, so
            ' GroupsLookUpEdit shows groups added or changed there.
            Using xEBD570010 As New xEBD570010
                xEBD570010.ShowDialog()
                Call LoadProcessGroups()
            End Using
        Catch ex As Exception
            MessageBox.Show(String.Format("ConfigGroupSimpleButton_Click: {0}", ex.Message), "Infomrmación", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Me.SetProgramMessage(String.Empty)
            bEnableEvents = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs after Validating cancels. It maps ErroresCiclo to the message shown and resets it to
    ''' Nothing, so a stale kind is not reused on the next failure.
    ''' </summary>
    Private Sub ClaveTextEdit_InvalidValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles ClaveTextEdit.InvalidValue
        Try
            Try
                If ErroresCiclo = TiposErrores.ERROR_ExisteRegistro_1 Then
                    e.ErrorText = "Clave ya esta siendo usada"
                    ErroresCiclo = Nothing
                ElseIf ErroresCiclo = TiposErrores.ERROR_InicioLetra_2 Then
                    e.ErrorText = "La clave debe Iniciar con letra"
                    ErroresCiclo = Nothing
                ElseIf ErroresCiclo = TiposErrores.ERROR_TamañoMinimo_3 Then
                    ' Matches the length check in ClaveTextEdit_Validating, which rejects keys
                    ' shorter than 6.
                    e.ErrorText = "Tamaño minimo 6 caracteres"
                    ErroresCiclo = Nothing
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("CodeTextEdit_InvalidValue: {0}", ex.Message), "Error", MessageBoxButtons.OK)
            End Try
        Catch ex As Exception
            MessageBox.Show(String.Format("ClaveTextEdit_InvalidValue: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' The checks stop at the first failure. The two duplicate checks matter only for AGREGAR, and
    ''' because And does not short-circuit, ValidateKeyProcess is still called in every mode.
    ''' ProcessInfo must exist, since its Id is read.
    ''' </summary>
    Private Sub ClaveTextEdit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ClaveTextEdit.Validating
        Try
            If Not GruposProcesosBAL.ValidateKeyProcess(ClaveCiclo, ClaveEstacion, ClaveGrupo, ClaveTextEdit.EditValue,
                                                        ProcessInfo.Id) And Accion = AccionesCiclo.AGREGAR Then

                e.Cancel = True
                ErroresCiclo = TiposErrores.ERROR_ExisteRegistro_1
            ElseIf Not ValidarClaveProceso(ClaveCiclo, ClaveEstacion, ClaveGrupo, ClaveTextEdit.EditValue) And
                Accion = AccionesCiclo.AGREGAR Then

                e.Cancel = True
                ErroresCiclo = TiposErrores.ERROR_ExisteRegistro_1
            ElseIf Char.IsDigit(CType(Mid(ClaveTextEdit.EditValue, 1, 1), Char)) Or Mid(ClaveTextEdit.EditValue, 1, 1) = "_" Then
                e.Cancel = True
                ErroresCiclo = TiposErrores.ERROR_InicioLetra_2
            ElseIf ClaveTextEdit.EditValue IsNot Nothing AndAlso ClaveTextEdit.EditValue.ToString.Length < 6 Then
                e.Cancel = True
                ErroresCiclo = TiposErrores.ERROR_TamañoMinimo_3
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ClaveTextEdit_Validating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub BarButtonItemAceptar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemAceptar.ItemClick
        Try
            ' Aceptar is set before DialogResult, so FormClosing sees it True and keeps OK even
            ' where setting DialogResult raises FormClosing at once (Mono).
            If DataIsValid() Then
                ' EndCurrentEdit saves before the flag is set, so if the save throws, the message
                ' is shown and the form stays open with Aceptar still False.
                Me.EndCurrentEdit()
                Aceptar = True
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemAceptar_ItemClick: {0}", ex.Message))
        End Try
    End Sub

    Private Sub BarButtonItemCancelar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemCancelar.ItemClick
        ' Setting DialogResult on a modal form closes it; FormClosing then keeps Cancel because
        ' Aceptar is False.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub xCFC210010_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing by any route except a successful Aceptar, including the title-bar close button,
        ' reports Cancel to the caller.
        If Aceptar = False Then
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub xCFC210010_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Aceptar = False Then
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Copies ProcessInfo into the controls. The combos are selected by the stored integer indexes,
    ''' so those indexes must lie inside the enum-filled lists.
    ''' </summary>
    Private Sub BindControls()
        Try
            If ProcessInfo IsNot Nothing Then
                ' Selecting the type first lets SelectedIndexChanged show the right fields before
                ' the path and parameters are filled further down, so its defaults and extension
                ' check do not erase the stored values.
                ProcessComboBoxEdit.SelectedIndex = ProcessInfo.eProcessType
                MinetraOptionTypeComboBoxEdit.SelectedIndex = ProcessInfo.OptionType
                SeccionComboBoxEdit.SelectedItem = ProcessInfo.Seccion
                ClaveTextEdit.Text = ProcessInfo.ClaveBotonProceso
                OrderSpinEdit.EditValue = ProcessInfo.eOrder
                FullPathExeButtonEdit.EditValue = ProcessInfo.ExeFullPath
                StoredProcedureTextEdit.Text = ProcessInfo.StoredProcedure
                BotonNameTextEdit.Text = ProcessInfo.Nombre
                DescriptionTextEdit.Text = ProcessInfo.Descripcion
                IconPathButtonEdit.Text = ProcessInfo.eIconPath
                ParametersExeTextEdit.Text = ProcessInfo.ExeParameters
                GroupsLookUpEdit.EditValue = ProcessInfo.GroupKey
                ' The Tag keeps the numeric id that EndCurrentEdit reads back; the Text shows the
                ' same number until a help picks a display name.
                IdOptionMinetraButtonEdit.Tag = ProcessInfo.IdOptionType
                IdOptionMinetraButtonEdit.Text = CStr(ProcessInfo.IdOptionType)
                ParametersButtonEdit.Text = ProcessInfo.MinetraParameters
                CheckEditUpdateAfterExecution.Checked = ProcessInfo.UpdateAfterExecution
                EnableCheckEdit.Checked = ProcessInfo.Visible

                ' A saved record (Id > 0) with a key gets its key editor disabled, on top of the
                ' ReadOnly set in Load.
                If ProcessInfo IsNot Nothing AndAlso ProcessInfo.Id > 0 AndAlso String.IsNullOrWhiteSpace(ProcessInfo.ClaveBotonProceso) = False Then
                    ClaveTextEdit.Enabled = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BindControls: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' This copies every control into ProcessInfo, saves it, and replaces Id with the value Save
    ''' returns. Errors are rethrown with the method name, and BarButtonItemAceptar_ItemClick shows them.
    ''' </summary>
    Private Sub EndCurrentEdit()
        Try
            ' The three keys come from the editors Load filled from ClaveCiclo, ClaveEstacion and
            ' ClaveGrupo.
            ProcessInfo.ClaveCiclo = CStr(TextEditCveCiclo.EditValue)
            ProcessInfo.ClaveEstacion = CStr(TextEditCveEstacion.EditValue)
            ProcessInfo.ClaveGrupo = CStr(TextEditCveGrupo.EditValue)

            ProcessInfo.MinetraParameters = ParametersButtonEdit.Text
            ' The stored type and option type are the combo positions, which BindControls later
            ' uses to select them again.
            ProcessInfo.eProcessType = ProcessComboBoxEdit.SelectedIndex

            ProcessInfo.OptionType = MinetraOptionTypeComboBoxEdit.SelectedIndex
            ProcessInfo.Seccion = CStr(SeccionComboBoxEdit.SelectedItem)
            ProcessInfo.ClaveBotonProceso = ClaveTextEdit.Text
            ProcessInfo.Nombre = BotonNameTextEdit.Text
            ProcessInfo.Descripcion = DescriptionTextEdit.Text
            ' CInt of the spin value; an empty spin value would fail here and surface as an
            ' EndCurrentEdit error.
            ProcessInfo.eOrder = CInt(OrderSpinEdit.EditValue)
            ProcessInfo.ExeFullPath = FullPathExeButtonEdit.Text
            ProcessInfo.StoredProcedure = StoredProcedureTextEdit.Text
            ' With no Tag, the previous IdOptionType stays in ProcessInfo.
            If IdOptionMinetraButtonEdit.Tag IsNot Nothing Then
                ProcessInfo.IdOptionType = CInt(IdOptionMinetraButtonEdit.Tag)
            End If
            ProcessInfo.eIconPath = IconPathButtonEdit.Text
            ProcessInfo.ExeParameters = ParametersExeTextEdit.Text
            ProcessInfo.UpdateAfterExecution = CheckEditUpdateAfterExecution.Checked
            ProcessInfo.Visible = EnableCheckEdit.Checked

            ' The value returned by Save becomes Id, so the caller can read the saved record's Id
            ' from ProcessInfo once the form returns OK.
            Dim intRetorno As Integer = GruposProcesosBAL.Save(ProcessInfo)
            ProcessInfo.Id = intRetorno
        Catch ex As Exception
            Throw New Exception(String.Format("EndCurrentEdit: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which shows a message, focuses the
    ''' offending control and returns False. Unexpected errors are rethrown with the method name for
    ''' BarButtonItemAceptar_ItemClick to show.
    ''' </summary>
    Public Function DataIsValid() As Boolean
        Try
            If SeccionComboBoxEdit.SelectedItem Is Nothing Then
                MessageBox.Show("Debe especificar la Sección del Programa/Satélite donde aparecerá este Botón.")
                SeccionComboBoxEdit.Focus()
                Return False
            ElseIf SeccionComboBoxEdit.SelectedIndex < 0 Then
                MessageBox.Show("Debe especificar la Sección del Programa/Satélite donde aparecerá este Botón.")
                SeccionComboBoxEdit.Focus()
                Return False
            ElseIf String.IsNullOrWhiteSpace(ClaveTextEdit.Text.Trim) Then
                MessageBox.Show("Debe especificar la clave del Botón.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ClaveTextEdit.Focus()
                Return False
            ElseIf ProcessInfo.Id <= 0 AndAlso CLS_Button.Exists(ClaveTextEdit.Text.Trim) Then
                MessageBox.Show(String.Format("Ya existe un botón con la clave [{0}].", ClaveTextEdit.Text.Trim), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ClaveTextEdit.Focus()
                Return False
            ElseIf String.IsNullOrEmpty(BotonNameTextEdit.Text.Trim) Then
                MessageBox.Show("Debe especificar el Nombre del Botón.")
                BotonNameTextEdit.Focus()
                Return False
            ElseIf ProcessComboBoxEdit.SelectedIndex <= 0 Then
                MessageBox.Show("Debe especificar 1 de los 4 Tipos de Proceso a ejecutar.")
                ProcessComboBoxEdit.Focus()
                Return False
            ElseIf ProcessComboBoxEdit.SelectedIndex = 1 _
            And String.IsNullOrEmpty(FullPathExeButtonEdit.Text.Trim) Then
                MessageBox.Show("Debe especificar el nombre del Ejecutable.")
                FullPathExeButtonEdit.Focus()
                Return False
            ElseIf ProcessComboBoxEdit.SelectedIndex = 4 Then
                If String.IsNullOrWhiteSpace(FullPathExeButtonEdit.Text) Then
                    MessageBox.Show("Debe especificar el nombre del dll.")
                    FullPathExeButtonEdit.Focus()
                    Return False
                End If

                Try
                    ' For type 4 the DLL is loaded and checked with VerifyRequirements; any
                    ' exception from either step becomes an information message and a False result
                    ' instead of an error.
                    Using assemblyManager As New CLS_AssemblyManager
                        assemblyManager.LoadAssembly(FullPathExeButtonEdit.Text)
                        Call assemblyManager.VerifyRequirements()
                    End Using
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FullPathExeButtonEdit.Focus()

                    Return False
                End Try
            End If

            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("DataIsValid: {0}", ex.Message))
        End Try
    End Function

    Public Sub LoadCombobox()
        Try
            ' Enum names fill each combo in value order, and each combo starts on its first entry.
            Dim arraySecciones() As String = [Enum].GetNames(GetType(CLS_EnumInfo.SeccionProceso))
            If arraySecciones IsNot Nothing AndAlso arraySecciones.Length > 0 Then
                For Each itemSeccion As String In arraySecciones
                    ' Items are appended without clearing, so the lists are filled once, from
                    ' Load.
                    SeccionComboBoxEdit.Properties.Items.Add(itemSeccion)
                Next
            End If

            SeccionComboBoxEdit.SelectedIndex = 0

            ' Enum.GetNames returns the names ordered by value, and the chosen index is saved as
            ' eProcessType. The index equals the enum value only while the values run 0, 1, 2 and
            ' so on without gaps. The same holds for OptionType and eMinetraElement.
            Dim arrayTipoProcesos() As String = [Enum].GetNames(GetType(CLS_ButtonInfo.eType))
            If arrayTipoProcesos IsNot Nothing AndAlso arrayTipoProcesos.Length > 0 Then
                For Each item As String In arrayTipoProcesos
                    ProcessComboBoxEdit.Properties.Items.Add(item)
                Next
            End If

            ProcessComboBoxEdit.SelectedIndex = 0

            Dim arrayMinetraOptionType() As String = [Enum].GetNames(GetType(CLS_OptionTypeInfo.eMinetraElement))
            If arrayMinetraOptionType IsNot Nothing AndAlso arrayMinetraOptionType.Length > 0 Then
                For Each itemMinetra As String In arrayMinetraOptionType
                    MinetraOptionTypeComboBoxEdit.Properties.Items.Add(itemMinetra)
                Next
            End If

            MinetraOptionTypeComboBoxEdit.SelectedIndex = 0

            ' LoadProcessGroups rethrows its errors, and they are shown by the catch below.
            Call LoadProcessGroups()
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadComboBox: {0}", ex.Message))
        End Try
    End Sub

    Private Sub GetSourceHelp()
        Try
            ' Index 0 means no source type is chosen. Indexes 1 to 8 each open the matching help
            ' on IdOptionMinetraButtonEdit.
            If MinetraOptionTypeComboBoxEdit.SelectedIndex > 0 Then
                Select Case MinetraOptionTypeComboBoxEdit.SelectedIndex
                    Case 1
                        ' For books the basic help runs first, and then SelectBookForm; an OK
                        ' result with an id above 0 replaces the Tag and Text the editor ends
                        ' with.
                        CLS_BasicHelps.BookHelp(IdOptionMinetraButtonEdit)
                        Using bookForm As New SelectBookForm
                            If bookForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If bookForm.SelectedBookId > 0 Then
                                    IdOptionMinetraButtonEdit.Tag = bookForm.SelectedBookId
                                    IdOptionMinetraButtonEdit.Text = bookForm.SelectedBookName
                                End If
                            End If
                        End Using
                    Case 2
                        CLS_BasicHelps.ViewHelp(IdOptionMinetraButtonEdit)
                    Case 3
                        CLS_BasicHelps.ReportHelp(IdOptionMinetraButtonEdit)
                    Case 4
                        CLS_BasicHelps.OLAPCubeHelp(IdOptionMinetraButtonEdit)
                    Case 5
                        CLS_BasicHelps.SubSetHelp(IdOptionMinetraButtonEdit)
                    Case 6
                        CLS_BasicHelps.Integrador_Help(IdOptionMinetraButtonEdit)
                    Case 7
                        CLS_BasicHelps.Procedures_Help(IdOptionMinetraButtonEdit)
                    Case 8
                        CLS_BasicHelps.TaskListHelp(IdOptionMinetraButtonEdit)
                End Select
            Else
                MessageBox.Show("Debe seleccionar primero el tipo de fuente para el proceso.")
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("GetSourceHelp: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Carga los grupos de procesos.
    ''' </summary>
    Private Sub LoadProcessGroups()
        Try
            ' ValueMember "Clave" makes GroupsLookUpEdit.EditValue a group key, the same kind of
            ' value BindControls assigns from ProcessInfo.GroupKey.
            Dim listProcessGroups As List(Of CLS_ButtonsGroup_Info) = New CLS_ButtonsGroup_BAL().GetAllGroups

            ' A Nothing result leaves the previous data source in place.
            If listProcessGroups IsNot Nothing Then
                GroupsLookUpEdit.Properties.ValueMember = "Clave"
                GroupsLookUpEdit.Properties.DisplayMember = "Nombre"
                GroupsLookUpEdit.Properties.DataSource = listProcessGroups
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("LoadProcessGroups: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Valida si ya existe un proceso usando la misma clave dentro del 
    ''' ciclo, estación y grupo especificados.
    ''' </summary>
    Private Function ValidarClaveProceso(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String,
                                         ByVal ClaveGrupo As String, ByVal ClaveProceso As String)
        Try
            ' A match needs all four keys equal; And evaluates every comparison for each item. For
            ' example, with an entry (C1, E1, G1, "BOTON1") in the list, passing the same four
            ' values returns False. An empty list returns True.
            Dim listResult As List(Of CLS_iCicloGrupoProcesoInfo) =
                    ListGruposProcesos.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion =
                                                   ClaveEstacion And x.ClaveGrupo = ClaveGrupo And x.ClaveBotonProceso = ClaveProceso)

            If listResult IsNot Nothing AndAlso listResult.Count > 0 Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("ValidarClaveProceso: {0}", ex.Message))
        End Try
    End Function

#End Region

End Class
