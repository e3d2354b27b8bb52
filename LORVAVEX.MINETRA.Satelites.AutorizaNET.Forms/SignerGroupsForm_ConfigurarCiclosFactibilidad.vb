' Part of SignerGroupsForm: a wizard that sets up signer groups and their users for one cycle
' (ClaveCiclo) and the station typed in CodeTextEdit. The group key editor is checked in two
' steps. Validating records an error kind in ErroresCiclo and cancels; InvalidValue then turns
' that kind into a message and clears it. Page commits load the tree with that cycle's and
' station's groups. A row click stores the group key in ClaveGrupoTMP, which the new-user button
' needs before its dialog can add users to the shared ListUsuariosFirmantes. Most handlers show
' exceptions in a message box, but the modify-user handler rethrows them.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports LORVAVEX.MINETRA.WinForms.Common

Partial Public Class SignerGroupsForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region "Validaciones"
    ''' <summary>
    ''' Rules are tried in order and only the first failure is recorded: uniqueness, then first
    ''' character, then length. Because Or and And do not short-circuit, ValidateKeyGroup runs even
    ''' when ValidateStationKey has already failed. For a new cycle, the uniqueness check fails if
    ''' either call fails.
    ''' </summary>
    Private Sub TextEditClaveGrupo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextEditClaveGrupo.Validating
        Try
            'Llave unica y obligatoria
            If Not GrupoFirmanteBAL.ValidateStationKey(TextEditClaveGrupo.EditValue, CodeTextEdit.EditValue, ClaveCiclo) Or (ValidateKeyGroup() = False And AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo) Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.Llavereptida
            ElseIf Char.IsDigit(CChar(Mid(TextEditClaveGrupo.EditValue, 1, 1))) Or Mid(TextEditClaveGrupo.EditValue, 1, 1) = "_" Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.LetraObligatoria
            ElseIf Not TextEditClaveGrupo.EditValue Is Nothing Then
                ' The minimum length applies only while NuevoGrupo or ModificarGrupo is set.
                ' "ABCDE" (5 characters) is rejected while creating a group but passes otherwise.
                If TextEditClaveGrupo.EditValue.ToString.Length < 6 And (NuevoGrupo Or ModificarGrupo) Then
                    e.Cancel = True
                    ErroresCiclo = CLS_EnumInfo.TiposErrores.Tamanominimo
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("TextEditClaveGrupo_Validating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub
    ''' <summary>
    ''' Runs after a cancelled Validating. Each branch resets ErroresCiclo to the enum default so
    ''' the next failure cannot reuse a stale kind. If no known kind is stored, ErrorText keeps the
    ''' editor's own text.
    ''' </summary>
    Private Sub TextEditClaveGrupo_InvalidValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles TextEditClaveGrupo.InvalidValue
        Try
            If ErroresCiclo = CLS_EnumInfo.TiposErrores.Llavereptida Then
                e.ErrorText = "Clave ya esta siendo usada"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.LetraObligatoria Then
                e.ErrorText = "La clave debe Iniciar con letra"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.Tamanominimo Then
                e.ErrorText = "Tamaño minimo 6 caracteres"
                ErroresCiclo = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("TextEditClaveGrupo_InvalidValue: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub
#End Region

    Private Sub FiltroButtonEdit_ButtonPressed(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles FiltroButtonEdit.ButtonPressed
        Try
            ' Hands the press to GetHelp, passing the editor that raised it.
            GetHelp(sender, 1)
        Catch ex As Exception
            MessageBox.Show(String.Format("FiltroButtonEdit_ButtonPressed: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    Private Sub SimpleButtonFiltros_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButtonFiltros.Click

        Try
            ' Opens the filter form without its selection panel and with variable filters allowed.
            Dim NewForm As New WinForms.eBook.Forms.FilterSelectionForm
            NewForm.ShowSelectionPanel = False
            NewForm.AllowVariableFilters = True

            ' Inside an MDI parent, the filter form becomes a non-modal child and is not disposed
            ' here. Otherwise it is shown modally and disposed as soon as it closes.
            If Me.ParentForm IsNot Nothing Then
                NewForm.MdiParent = Me.ParentForm
                NewForm.Show()
            Else
                NewForm.ShowDialog()
                NewForm.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonFiltros_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)

        End Try

    End Sub
    Private Sub WelcomeWizardPage1_PageCommit(ByVal sender As Object, ByVal e As EventArgs) Handles WelcomeWizardPage1.PageCommit
        Try

            ' Leaving the welcome page puts the caret at the start of the station code.
            CodeTextEdit.Focus()
            CodeTextEdit.Select(0, 0)
        Catch ex As Exception
            MessageBox.Show(String.Format("WelcomeWizardPage1_PageCommit: {0}", ex.Message), "Error", MessageBoxButtons.OK)

        End Try

    End Sub
    Private Sub WizardPageGruposFirmantes_PageCommit(ByVal sender As Object, ByVal e As EventArgs) Handles WizardPageGruposFirmantes.PageCommit

        Try
            ' With no loaded groups, the tree keeps whatever data source it had before.
            If Not ListGruposFirmantes Is Nothing AndAlso ListGruposFirmantes.Count > 0 Then
                ' The tree only shows groups for the current cycle and for the station typed in
                ' CodeTextEdit, in delivery order.
                TreeListGruposFirmantes.DataSource = ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue).OrderBy(Function(x) x.OrdenEntrega).ToList()
                TreeListGruposFirmantes.RefreshDataSource()
            End If
            ' The caption is blanked until a group is clicked; the row click sets it again.
            GridViewUsuariosFirmantes.ViewCaption = " "
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageGruposFirmantes_PageCommit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
    Private Sub WizardPageGruposFirmantes_PageValidating(ByVal sender As Object, ByVal e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageGruposFirmantes.PageValidating
        Try
            ' Only forward moves are checked, so going back is always allowed. The filter matches
            ' the commit handler's, so at least one group must exist for this cycle and station.
            If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
                If ListGruposFirmantes Is Nothing OrElse ListGruposFirmantes.FindAll(Function(x) x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo).Count = 0 Then
                    CodeTextEdit.Focus()
                    CodeTextEdit.Select(0, 0)
                    e.ErrorText = "No se han configurado grupos firmantes."
                    e.Valid = False
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageGruposFirmantes_PageValidating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    Private Sub TreeListGruposFirmantes_RowClick(sender As Object, e As DevExpress.XtraTreeList.RowClickEventArgs) Handles TreeListGruposFirmantes.RowClick
        Try
            'Obtiene el ID Del grupo
            ClaveGrupoTMP = TreeListGruposFirmantes.FocusedNode.GetDisplayText("ClaveGrupo")
            'Muestra en Nombre del grupo seleccionado
            GridViewUsuariosFirmantes.ViewCaption = $"Grupo firmante: [{ClaveGrupoTMP}]"

            ' Users shown are those of the clicked group, cycle and station, sorted by
            ' OrdenEntregaInterno. SeleccionUsuarios is set only when the list has entries.
            If Not ListUsuariosFirmantes Is Nothing AndAlso ListUsuariosFirmantes.Count > 0 Then
                Dim ResultadoBusqueda As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) = ListUsuariosFirmantes.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoTMP And x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue)
                ResultadoBusqueda = ResultadoBusqueda.OrderBy(Function(x) x.OrdenEntregaInterno).ToList()
                GridControlUsuariosFirmantes.DataSource = ResultadoBusqueda
                GridViewUsuariosFirmantes.ExpandAllGroups()
                SeleccionUsuarios = True
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("TreeListGruposFirmantes_RowClick: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonNuevoUsuario_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevoUsuario.Click
        Dim f As NewSignerUserForm
        Try
            ' ClaveGrupoTMP is filled by the tree row click, so a group must have been clicked
            ' first.
            If String.IsNullOrEmpty(ClaveGrupoTMP) Then
                MessageBox.Show("No se ha seleccionado un Grupo", "Nuevo", MessageBoxButtons.OK)
                Exit Sub
            End If

            f = New NewSignerUserForm
            ' The dialog receives the shared list itself, along with the group, cycle and station
            ' keys it should use.
            f.ListaUsuariosInfo = ListUsuariosFirmantes
            f.ClaveGrupo = ClaveGrupoTMP
            f.ClaveCiclo = ClaveCiclo
            f.ClaveEstacion = CodeTextEdit.EditValue
            ' The order check box maps to SeguirOrden.SI when ticked and SeguirOrden.NO when not.
            If CheckEditOrden.Checked = True Then
                f.SeguirOrden = CLS_EnumInfo.SeguirOrden.SI
            Else
                f.SeguirOrden = CLS_EnumInfo.SeguirOrden.NO
            End If

            If f.ShowDialog = Windows.Forms.DialogResult.OK Then

                ' New users are appended only if they match the current cycle and station. The
                ' group filter is applied just when the grid is rebuilt below.
                For Each Item As CLS_iCicloConfigUsuariosFirmantesInfo In f.ListaUsuariosTMPInfo.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue)
                    ListUsuariosFirmantes.Add(Item)
                Next

                If Not ListUsuariosFirmantes Is Nothing AndAlso ListUsuariosFirmantes.Count > 0 Then
                    Dim ResultadoBusqueda As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) = ListUsuariosFirmantes.FindAll(Function(x) x.ClaveGrupo = ClaveGrupoTMP And x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue)
                    ResultadoBusqueda = ResultadoBusqueda.OrderBy(Function(x) x.OrdenEntregaInterno).ToList()
                    GridControlUsuariosFirmantes.DataSource = ResultadoBusqueda
                    GridViewUsuariosFirmantes.ExpandAllGroups()
                End If
            End If

            ' The key is re-read from the tree's focused node, so later additions follow whatever
            ' group has focus now.
            ClaveGrupoTMP = ""
            ClaveGrupoTMP = TreeListGruposFirmantes.FocusedNode.GetDisplayText("ClaveGrupo")
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuevoUsuario_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
            Exit Sub
        Finally
            ' Runs on every exit, including the early Exit Sub. In that case f was never assigned,
            ' so the Nothing check skips the Dispose.
            If f IsNot Nothing Then f.Dispose()
        End Try

    End Sub

    Private Sub SimpleButtonModificarUsuario_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificarUsuario.Click

        Try
            ' Only warns when more than one user is checked; the handler does nothing else.
            If TempGridCheckMarkUsuariosFirmantes.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede modificar un usuario ala vez.", "Modificar", MessageBoxButtons.OK)

            End If

        Catch ex As Exception
            ' Unlike the other handlers, this wraps the message in a new exception and rethrows it
            ' to the caller instead of showing it.
            Throw New Exception(String.Format("SimpleButtonModificarGrupo_Click: {0}", ex.Message))
        End Try


    End Sub

End Class
