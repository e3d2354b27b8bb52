' Validates the signer-group key and drives the wizard pages that list signer groups and their
' users for one cycle and station. The key editor's Validating handler records an error kind in
' ErroresCiclo and cancels. The InvalidValue handler then turns that kind into a message and
' clears it, so the two must run in that order. Groups and users are filtered from the shared
' lists ListGruposFirmantes and ListUsuariosFirmantes by ClaveCiclo and the station code in
' CodeTextEdit. Clicking a group row stores its key in ClaveGrupoTMP, which the new-user button
' needs before it opens its dialog.
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports System.ComponentModel
Imports DevExpress.XtraWizard
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.WinForms.PickObjects
Imports DevExpress.XtraTreeList.Columns
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer

Partial Public Class StationWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region " Variables de Negocio "

#End Region

#Region " Metodos de Negocio "
#Region " Metodos de Validación "
    ''' <summary>
    ''' Checks run in order and the first match wins. A key that is taken, or that fails
    ''' ValidateKeyGroup on a new cycle, gives ClaveExistente. A key starting with a digit or "_"
    ''' gives ClaveExistente_notFirstLetter. A key under 6 characters while NuevoGrupo or
    ''' ModificarGrupo is set gives ClaveLongitudMinima. Because VB Or does not short-circuit, both
    ''' ValidateStationKey and ValidateKeyGroup are always called.
    ''' </summary>
    Private Sub TextEditClaveGrupo_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TextEditClaveGrupo.Validating
        Try
            If (GrupoFirmanteBAL.ValidateStationKey(TextEditClaveGrupo.EditValue, CodeTextEdit.EditValue, ClaveCiclo) = False) Or
         (ValidateKeyGroup() = False And AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo) Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveExistente
            ElseIf Char.IsDigit(CChar(Mid(CType(TextEditClaveGrupo.EditValue, System.String), 1, 1))) = True Or Mid(CType(TextEditClaveGrupo.EditValue, System.String), 1, 1) = "_" = True Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveExistente_notFirstLetter
            ElseIf ((TextEditClaveGrupo.EditValue IsNot Nothing) AndAlso (TextEditClaveGrupo.EditValue.ToString().Length < 6)) And (NuevoGrupo = True Or ModificarGrupo = True) Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveLongitudMinima
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "TextEditClaveGrupo_Validating", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after Validating has cancelled and reads the error kind stored there. It resets
    ''' ErroresCiclo to Nothing so a later failure cannot reuse a stale kind. If no kind matches,
    ''' the editor keeps its default error text.
    ''' </summary>
    Private Sub TextEditClaveGrupo_InvalidValue(ByVal sender As Object, ByVal e As InvalidValueExceptionEventArgs) Handles TextEditClaveGrupo.InvalidValue
        Try
            If ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveExistente Then
                e.ErrorText = "Clave ya esta siendo usada"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveExistente_notFirstLetter Then
                e.ErrorText = "La clave debe Iniciar con letra"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveLongitudMinima Then
                e.ErrorText = "Tamaño minimo 6 caracteres"
                ErroresCiclo = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "TextEditClaveGrupo_InvalidValue", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
#End Region


    Private Sub FiltroButtonEdit_ButtonPressed(ByVal sender As Object, ByVal e As ButtonPressedEventArgs) Handles FiltroButtonEdit.ButtonPressed
        Try
            ' The lookup is delegated to GetHelp, with the editor itself passed as the sender.
            GetHelp(sender, 1)
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "FiltroButtonEdit_ButtonPressed", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonFiltros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButtonFiltros.Click
        Try
            Dim filterForm As New LORVAVEX.MINETRA.WinForms.eBook.Forms.FilterSelectionForm
            filterForm.ShowSelectionPanel = False
            filterForm.AllowVariableFilters = True

            ' Inside an MDI parent the filter form opens as a non-modal child. Otherwise it opens
            ' as a modal dialog.
            If Me.ParentForm IsNot Nothing Then
                filterForm.MdiParent = Me.ParentForm
                filterForm.Show()
            Else
                filterForm.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "SimpleButtonFiltros_Click", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WelcomeWizardPage1_PageCommit(ByVal sender As Object, ByVal e As System.EventArgs) Handles WelcomeWizardPage1.PageCommit
        Try
            ' Leaving the welcome page puts focus on the station code editor with the caret at its
            ' start.
            CodeTextEdit.Focus()
            CodeTextEdit.Select(0, 0)
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "WelcomeWizardPage1_PageCommit", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageGruposFirmantes_PageCommit(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardPageGruposFirmantes.PageCommit
        Try

            ' When no groups are loaded the tree is not rebound and keeps its previous data
            ' source.
            If (ListGruposFirmantes IsNot Nothing) AndAlso (ListGruposFirmantes.Count > 0) Then

                ' Shows only the groups of the current cycle and of the station code typed on the
                ' wizard, in delivery order.
                Me.TreeListGruposFirmantes.DataSource = ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue).OrderBy(Function(x) x.OrdenEntrega).ToList()
                Me.TreeListGruposFirmantes.RefreshDataSource()

            End If

            ' The users grid caption is blanked here and filled with the group key on a row click.
            GridViewUsuariosFirmantes.ViewCaption = " "
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "WizardPageGruposFirmantes_PageCommit", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageGruposFirmantes_PageValidating(ByVal sender As System.Object, ByVal e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageGruposFirmantes.PageValidating
        Try
            ' Only forward navigation is checked, so going back is always allowed. Moving forward
            ' needs at least one group for the current cycle and the typed station code; otherwise
            ' focus returns to the station code.
            If e.Direction = DevExpress.XtraWizard.Direction.Forward Then
                If ListGruposFirmantes Is Nothing OrElse ListGruposFirmantes.FindAll(Function(x) x.ClaveEstacion = CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo).Count = 0 Then
                    CodeTextEdit.Focus()
                    CodeTextEdit.Select(0, 0)
                    e.ErrorText = "No se han configurado grupos firmantes."
                    e.Valid = False
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "WizardPageGruposFirmantes_PageValidating", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub
#Region "Pagina Usuarios asignados"


    Private Sub TreeListGruposFirmantes_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.RowClickEventArgs) Handles TreeListGruposFirmantes.RowClick
        Try
            ' The group key is taken from the display text of the focused node's ClaveGrupo
            ' column. It is kept in ClaveGrupoTMP for the new-user button.
            ClaveGrupoTMP = TreeListGruposFirmantes.FocusedNode.GetDisplayText("ClaveGrupo")
            GridViewUsuariosFirmantes.ViewCaption = String.Format("Grupo firmante: [{0}]", ClaveGrupoTMP)

            If ListUsuariosFirmantes IsNot Nothing AndAlso ListUsuariosFirmantes.Count > 0 Then
                Dim TempList As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                ' Users are narrowed to the clicked group, the current cycle and the station, then
                ' sorted by OrdenEntregaInterno. When ListUsuariosFirmantes is empty the grid is
                ' not rebound.
                TempList = ListUsuariosFirmantes.FindAll(Function(x) (x.ClaveGrupo = ClaveGrupoTMP) And (x.ClaveCiclo = ClaveCiclo) And (x.ClaveEstacion = CodeTextEdit.EditValue))
                TempList = TempList.OrderBy(Function(x) x.OrdenEntregaInterno).ToList()
                Me.GridControlUsuariosFirmantes.DataSource = TempList
                Me.GridViewUsuariosFirmantes.ExpandAllGroups()

                ' SeleccionUsuarios is set only when the user list had entries.
                SeleccionUsuarios = True
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "TreeListGruposFirmantes_RowClick", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonNuevoUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButtonNuevoUsuario.Click
        Try
            ' A group row must have been clicked first. ClaveGrupoTMP is cleared at the end of
            ' this handler, so each new user requires clicking a group again.
            If String.IsNullOrEmpty(ClaveGrupoTMP) Then
                MessageBox.Show("No se ha seleccionado un Grupo", "Nuevo", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim newUserForm As New NewSignerUserForm

            ' The dialog receives the shared user list, the group, cycle and station keys, and
            ' whether delivery order is enforced, taken from CheckEditOrden.
            newUserForm.ListaUsuariosInfo = ListUsuariosFirmantes
            newUserForm.ClaveGrupo = ClaveGrupoTMP
            newUserForm.ClaveCiclo = ClaveCiclo
            newUserForm.ClaveEstacion = CodeTextEdit.EditValue

            If CheckEditOrden.Checked Then
                newUserForm.SeguirOrden = CLS_EnumInfo.SeguirOrden.si
            Else
                newUserForm.SeguirOrden = CLS_EnumInfo.SeguirOrden.no
            End If

            If newUserForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                ' Entries with a negative Id are dropped from the dialog's temporary list. The
                ' remaining entries that match this cycle and station are appended to the shared
                ' list.
                newUserForm.ListaUsuariosTMPInfo.RemoveAll(Function(x) x.Id < 0)

                For Each oUsuariosInfo As CLS_iCicloConfigUsuariosFirmantesInfo In newUserForm.ListaUsuariosTMPInfo.FindAll(Function(x) (x.ClaveCiclo = ClaveCiclo) And (x.ClaveEstacion = CodeTextEdit.EditValue))
                    ListUsuariosFirmantes.Add(oUsuariosInfo)
                Next

                ' The grid is rebound with the same filter and ordering used by the row click, so
                ' new users appear in OrdenEntregaInterno order.
                If ListUsuariosFirmantes IsNot Nothing AndAlso ListUsuariosFirmantes.Count > 0 Then
                    Dim TempList As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                    TempList = ListUsuariosFirmantes.FindAll(Function(x) (x.ClaveGrupo = ClaveGrupoTMP) And (x.ClaveCiclo = ClaveCiclo) And (x.ClaveEstacion = CodeTextEdit.EditValue))
                    TempList = TempList.OrderBy(Function(x) x.OrdenEntregaInterno).ToList()
                    Me.GridControlUsuariosFirmantes.DataSource = TempList
                    Me.GridViewUsuariosFirmantes.ExpandAllGroups()
                End If
            End If

            ' The negative-Id cleanup runs whether or not the dialog returned OK, and the dialog
            ' is disposed afterwards.
            newUserForm.ListaUsuariosTMPInfo.RemoveAll(Function(x) x.Id < 0)
            newUserForm.Dispose()

            ClaveGrupoTMP = ""
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "SimpleButtonNuevoUsuario_Click", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonModificarUsuario_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButtonModificarUsuario.Click
        Try
            ' Only a warning is shown when more than one user is checked in the grid's check-mark
            ' selection.
            If TempGridCheckMarkUsuariosFirmantes.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede modificar un usuario ala vez.", "Modificar", MessageBoxButtons.OK)
            End If


        Catch ex As Exception
            ' Unlike the other handlers, this one wraps the error and rethrows it to the caller
            ' instead of showing a message box.
            Throw New Exception(String.Format("{0}: {1}", "SimpleButtonModificarGrupo_Click", ex.Message))
        End Try
    End Sub

#End Region

#End Region

End Class
