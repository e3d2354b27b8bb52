' Handles the wizard's station page and the signer-group editor of the following page, keeping all
' edits in in-memory lists. Station validation runs only when moving forward and checks required
' fields, station order, book and schedule. Group editing follows a fixed order: New or Modify
' sets the NuevoGrupo/ModificarGrupo flags and disables Next/Back on page index 2. Confirm or
' Cancel then acts on those flags and re-enables navigation. Deleting moves groups, their users
' and process links into pending-delete lists and renumbers delivery order. Each handler catches
' exceptions and shows them in a message box prefixed with a handler name.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports System.Linq
Imports System.Collections.Generic
Imports LORVAVEX.MINETRA.WinForms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraDiagram
Imports DevExpress.Diagram.Core
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraWizard
Imports Ionic.Zip
Partial Public Class StationWizardForm
  Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

  ''' <summary>
  ''' Passes the sender and selector 2 to GetHelp; failures are shown to the user instead of
  ''' propagating.
  ''' </summary>
  Private Sub ButtonEditReporteDevolucion_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEditReporteDevolucion.ButtonPressed
    Try

      GetHelp(sender, 2)

    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "ReporteFirmaLoteButtonEdit_ButtonPressed", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try
  End Sub

  ''' <summary>
  ''' EndBindingControls runs before EstacionInfo is captured into NuevaEstacionInfo. The editing
  ''' branch of the validator later uses that captured OrdenEstacion to exclude the station itself.
  ''' </summary>
  Private Sub WizardPageEstacion_PageCommit(sender As Object, e As EventArgs) Handles WizardPageEstacion.PageCommit
    Try

      EndBindingControls()
      TextEditClaveGrupo.Focus()
      TextEditClaveGrupo.Select(0, 0)
      NuevaEstacionInfo = EstacionInfo

    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "WizardPageEstacion_PageCommit", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try
  End Sub

  ''' <summary>
  ''' Backward moves are never blocked. Missing code or name returns at once with focus on the
  ''' field. The order, book and schedule checks can each set Valid to False. The order check does
  ''' not return, so a later failing check replaces its ErrorText while Valid stays False.
  ''' </summary>
  Private Sub WizardPageEstacion_PageValidating(sender As Object, e As WizardPageValidatingEventArgs) Handles WizardPageEstacion.PageValidating
    Try
      'Ir hacia en Siguente ??
      If e.Direction = DevExpress.XtraWizard.Direction.Forward Then


        If String.IsNullOrEmpty(CType(Me.CodeTextEdit.EditValue, String)) Then
          Me.CodeTextEdit.Focus()
          Me.CodeTextEdit.Select(0, 0)
          e.ErrorText = "El campo clave es obligatorio."
          e.Valid = False
          Return
        ElseIf String.IsNullOrEmpty(Me.NameTextEdit.Text) Then
          Me.NameTextEdit.Focus()
          Me.NameTextEdit.Select(0, 0)
          e.ErrorText = "El campo nombre es obligatorio."
          e.Valid = False
          Return
        End If

        If NuevaEstacion = True Then
          Dim lista As New List(Of CLS_iCicloConfigEstacionesInfo)
          ' A new station conflicts with any station of the same cycle holding the entered order,
          ' except the one keyed "EST-FIN".
          Dim ListaEstacionesTemp = ListaEstacionesOrigenIno.FindAll(Function(x) x.ClaveCicloEstacion = ClaveCiclo And x.OrdenEstacion = Me.SpinEditOrdenEstacion.Text And x.Clave <> "EST-FIN")
          If ListaEstacionesTemp.Count > 0 Then
            e.ErrorText = "El Numero de orden se encuentra asignado a otra Estacion."
            e.Valid = False
          End If
        ElseIf EditarEstacion = True Then
          Dim ListaEstacionesTemp As New List(Of CLS_iCicloConfigEstacionesInfo)

          Dim Listasss As New List(Of CLS_iCicloConfigEstacionesInfo)
          ' Stations with the order the edited station had at commit are dropped first, so keeping
          ' its own number is not a conflict. For example, editing a station at order 3 and
          ' entering 5 fails only if another station already has 5.
          Listasss = ListaEstacionesOrigenIno.FindAll(Function(x) x.ClaveCicloEstacion = ClaveCiclo And x.OrdenEstacion <> NuevaEstacionInfo.OrdenEstacion)
          ListaEstacionesTemp = Listasss.FindAll(Function(x) x.ClaveCicloEstacion = ClaveCiclo And x.OrdenEstacion = Me.SpinEditOrdenEstacion.Text)
          If ListaEstacionesTemp.Count > 0 Then
            e.ErrorText = "El Numero de orden se encuentra asignado a otra Estacion."
            e.Valid = False
          End If
        End If


        If String.IsNullOrEmpty(Me.CodeTextEdit.Text) Then
          Me.CodeTextEdit.Focus()
          Me.CodeTextEdit.Select(0, 0)
          e.ErrorText = "El campo codigo es obligatorio."
          e.Valid = False
          Return
        End If

        ' Tag holds the chosen book id and must be greater than zero.
        If Not Me.BookIdButtonEdit.Tag > 0 Then
          e.ErrorText = "Debe especificar el book al cual se le asignara el id del book."
          e.Valid = False
          Return
        End If

        ' A schedule is required only when UseScheduleCheckEdit is checked; both no selected row
        ' and an Id of zero or less fail.
        If Me.UseScheduleCheckEdit.Checked Then
          Dim schedule = CType(Me.ScheduleLookUpEdit.GetSelectedDataRow(), DataRowView)
          If schedule IsNot Nothing Then
            If schedule("Id") <= 0 Then
              e.ErrorText = "Debe especificar la agenda a la cual se le asignará el ciclo de firma."
              e.Valid = False
            End If
          Else
            e.ErrorText = "Debe especificar la agenda a la cual se le asignará el ciclo de firma."
            e.Valid = False
          End If
        End If

      End If
    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "WizardPageEstacion_PageValidating", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try
  End Sub

  ''' <summary>
  ''' Opens the filter form with the selection panel hidden and variable filters allowed. It shows
  ''' as an MDI child when this form has a parent form, otherwise as a modal dialog.
  ''' </summary>
  Private Sub SimpleButton1_Click(sender As Object, e As EventArgs)
    Try
      Dim filterForm As New LORVAVEX.MINETRA.WinForms.eBook.Forms.FilterSelectionForm
      filterForm.ShowSelectionPanel = False
      filterForm.AllowVariableFilters = True
      If Me.ParentForm IsNot Nothing Then
        filterForm.MdiParent = Me.ParentForm
        filterForm.Show()
      Else
        filterForm.ShowDialog()
      End If

    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "SimpleButton1_Click", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try
  End Sub

  ''' <summary>
  ''' With ordered signing checked, the minimum-signatures field is disabled; unchecking enables it
  ''' again.
  ''' </summary>
  Private Sub CheckEditOrden_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditOrden.CheckedChanged
    If Me.CheckEditOrden.Checked = True Then

      Me.TextEditMinFirmas.Enabled = False

    Else

      Me.TextEditMinFirmas.Enabled = True

    End If
  End Sub

  ''' <summary>
  ''' Starts a new group: the key field is enabled, and navigation on page index 2 stays off until
  ''' Confirm or Cancel.
  ''' </summary>
  Private Sub SimpleButtonNuevoGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevoGrupo.Click
    Try

      Me.TextEditOrdenEntrega.Enabled = True
      NuevoGrupo = True
      ModificarGrupo = False
      CancelarGrupo = False
      ActivateButtons()
      Me.TextEditClaveGrupo.Enabled = True
      If ListGruposFirmantes IsNot Nothing Then
        If ListGruposFirmantes.Count > 0 Then

          ' The proposed delivery order is one more than the highest among this station's groups
          ' in the cycle. Existing orders 1, 2 and 4 give 5. With no groups, the field keeps its
          ' current value.
          Dim ListGruposFirmantesTemp As List(Of CLS_iCicloConfigGruposFirmantesInfo) = Me.ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue)
          Dim GrupoTempInfo = ListGruposFirmantesTemp.OrderByDescending(Function(x) x.OrdenEntrega).FirstOrDefault
          If GrupoTempInfo IsNot Nothing Then
            Me.TextEditOrdenEntrega.EditValue = GrupoTempInfo.OrdenEntrega + 1
          End If

        End If
      End If

      Me.TextEditClaveGrupo.Focus()
      Me.TextEditClaveGrupo.Select(0, 0)
      Me.WizardControl1.Pages(2).AllowNext = False
      Me.WizardControl1.Pages(2).AllowBack = False

    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "SimpleButtonNuevoGrupo_Click", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try
  End Sub

  ''' <summary>
  ''' When cloning, the delivery order is locked before anything else, even if no group ends up
  ''' loaded.
  ''' </summary>
  Private Sub SimpleButtonModificarGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificarGrupo.Click
    Try

      If AccionCiclo = CLS_EnumInfo.AccionesCiclo.CLONAR Then
        Me.TextEditOrdenEntrega.Enabled = False
      End If

      ' With several rows selected only this message appears, because neither the zero nor the
      ' single-row branch below matches.
      If Me.TempGridCheckMarkGruposFirmantes.SelectedCount > 1 Then
        Windows.Forms.MessageBox.Show("Solo se puede modificar un grupo ala vez.", "Modificar", Windows.Forms.MessageBoxButtons.OK)


      End If

      If Me.TempGridCheckMarkGruposFirmantes.SelectedCount = 0 Then
        Windows.Forms.MessageBox.Show("Debe seleccionar un registro.", "Modificar", Windows.Forms.MessageBoxButtons.OK)
        Exit Sub

      End If

      If Me.TempGridCheckMarkGruposFirmantes.SelectedCount = 1 Then
        ' The key field is disabled while modifying because Confirm finds the group to update by
        ' cycle, station and key.
        Dim abc = CType(Me.TempGridCheckMarkGruposFirmantes.GetSelectedRow(0), CLS_iCicloConfigGruposFirmantesInfo)

        If abc IsNot Nothing Then
          ModificarGrupo = True
          NuevoGrupo = False
          Me.TextEditClaveGrupo.Enabled = False
          Me.LoadSignerGroup(abc)
          Me.WizardControl1.Pages(2).AllowNext = False
          Me.WizardControl1.Pages(2).AllowBack = False
        End If

        ActivateButtons()


      End If

    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "SimpleButtonModificarGrupo_Click", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try
  End Sub

  ''' <summary>
  ''' Every selected row is processed after one confirmation. Its group, its signer users and its
  ''' process links are copied to the pending-delete lists, and the users and links are removed from
  ''' the working lists.
  ''' </summary>
  Private Sub SimpleButtonEliminarGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminarGrupo.Click
    Try

      If Me.TempGridCheckMarkGruposFirmantes.SelectedCount = 0 Then

        Windows.Forms.MessageBox.Show("Debe seleccionar un registro.", "Modificar", Windows.Forms.MessageBoxButtons.OK)
        Exit Sub

      End If

      If Me.TempGridCheckMarkGruposFirmantes.SelectedCount > 0 Then
        If Windows.Forms.MessageBox.Show("¿Desea eliminar los grupos seleccionados?", "Eliminar", Windows.Forms.MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then

          Dim GruposEliminadosAhora As New List(Of CLS_iCicloConfigGruposFirmantesInfo)
          For i As Integer = 0 To TempGridCheckMarkGruposFirmantes.SelectedCount - 1

            Dim GrupoFirmante = CType(Me.TempGridCheckMarkGruposFirmantes.GetSelectedRow(i), CLS_iCicloConfigGruposFirmantesInfo)
            GruposEliminadosAhora.AddRange(ListGruposFirmantes.FindAll(Function(x) x.Id = GrupoFirmante.Id))
            Me.ListGruposFirmantesEliminar.AddRange(ListGruposFirmantes.FindAll(Function(x) x.Id = GrupoFirmante.Id))
            Me.ListUsuariosFirmantesEliminar.AddRange(ListUsuariosFirmantes.FindAll(Function(x) x.IdGrupo = GrupoFirmante.Id))
            Me.ListUsuariosFirmantes.RemoveAll(Function(x) x.IdGrupo = GrupoFirmante.Id)

            Me.ListGruposProcesosEliminar.AddRange(ListGruposProcesos.FindAll(Function(x) x.IdGrupoFirmante = GrupoFirmante.Id))
            Me.ListGruposProcesos.RemoveAll(Function(x) x.IdGrupoFirmante = GrupoFirmante.Id)

          Next

          ' Groups leave the main list only after the selection loop, so the FindAll calls inside
          ' it still see every selected group.
          For Each GrupoEliminar In Me.ListGruposFirmantesEliminar

            ListGruposFirmantes.RemoveAll(Function(x) x.Id = GrupoEliminar.Id)

          Next


          ' Renumbering starts at the lowest delivery order among this station's groups deleted
          ' in this action.
          Dim OrdenActualizar = GruposEliminadosAhora.FindAll(Function(x) x.ClaveEstacion = Me.CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo).OrderBy(Function(x) x.OrdenEntrega).FirstOrDefault

          ' Deleting orders 2 and 3 from 1, 2, 3, 4, 5 starts the counter at 2, so 4 and 5 become
          ' 2 and 3.
          Dim contador As Integer = CInt(OrdenActualizar.OrdenEntrega)

          ' Remaining groups of this station from that value on are numbered consecutively, in
          ' delivery order.
          For Each GrupoRestante In Me.ListGruposFirmantes.FindAll(Function(x) x.ClaveEstacion = Me.CodeTextEdit.EditValue And x.ClaveCiclo = ClaveCiclo And x.OrdenEntrega >= OrdenActualizar.OrdenEntrega).OrderBy(Function(x) x.OrdenEntrega).ToList()
            GrupoRestante.OrdenEntrega = contador
            contador = contador + 1

          Next

          ' The grid is rebound to a fresh filtered list of this station's groups, and both
          ' selections are cleared so no removed group stays selected.
          Me.TempGridCheckMarkGruposFirmantes.ClearSelection()
          Me.GruposFirmantesGridControl.DataSource = Me.ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue)
          Me.GruposFirmantesGridControl.RefreshDataSource()
          Me.GruposFirmantesGridView.ExpandAllGroups()
          Me.GruposFirmantesGridView.ClearSelection()
        End If
      End If

    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "SimpleButtonEliminarGrupo_Click", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try
  End Sub

  ''' <summary>
  ''' Nothing changes unless ValidateSigningGroup passes. A new group is appended from the editors.
  ''' A modified group is matched by cycle, station and key, and its name, description and delivery
  ''' order are overwritten.
  ''' </summary>
  Private Sub SimpleButtonConfirmarGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonConfirmarGrupo.Click

    Try

      If ValidateSigningGroup() Then

        If NuevoGrupo = True Then

          Me.ListGruposFirmantes.Add(Me.EndBindingGrupoFirmante())
          NuevoGrupo = False
        End If

        If ModificarGrupo = True Then

          For Each GrupoFirmante In Me.ListGruposFirmantes
            If GrupoFirmante.ClaveCiclo = ClaveCiclo And GrupoFirmante.ClaveEstacion = CodeTextEdit.EditValue And GrupoFirmante.ClaveGrupo = Me.TextEditClaveGrupo.EditValue Then
              GrupoFirmante.Nombre = TextEditNombreGrupo.EditValue
              GrupoFirmante.Descripcion = MemoEditDescripcionGrupo.EditValue
              GrupoFirmante.ClaveEstacion = CodeTextEdit.EditValue
              GrupoFirmante.OrdenEntrega = CType(Me.TextEditOrdenEntrega.EditValue, Double)
            End If
          Next
          ModificarGrupo = False
        End If


        ' Re-sorting by delivery order reuses the same list instance via Clear and AddRange, so
        ' other holders of ListGruposFirmantes see the new order.
        Dim ListaOrdenada = Me.ListGruposFirmantes.OrderBy(Function(x) x.OrdenEntrega).ToList()
        Me.ListGruposFirmantes.Clear()
        Me.ListGruposFirmantes.AddRange(ListaOrdenada)

        Me.GruposFirmantesGridControl.DataSource = ListGruposFirmantes.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = CodeTextEdit.EditValue)
        Me.GruposFirmantesGridControl.RefreshDataSource()
        Me.GruposFirmantesGridView.ExpandAllGroups()
        ' After confirming, the edit buttons are disabled, the editors are cleared, navigation is
        ' re-enabled and the check-mark selection is reset for the next action.
        DisableButtons()
        CleanGroup()
        Me.WizardControl1.Pages(2).AllowNext = True
        Me.WizardControl1.Pages(2).AllowBack = True
        Me.TempGridCheckMarkGruposFirmantes.ClearSelection()
      End If

    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "SimpleButtonConfirmarGrupo_Click", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try

  End Sub

  ''' <summary>
  ''' Discards the editor contents without touching any list. All mode flags are reset so a later
  ''' Confirm neither adds nor updates a group.
  ''' </summary>
  Private Sub SimpleButtonCancelarGrupo_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelarGrupo.Click
    Try

      Me.CleanGroup()
      Me.DisableButtons()
      Me.WizardControl1.Pages(2).AllowNext = True
      Me.WizardControl1.Pages(2).AllowBack = True
      CancelarGrupo = True
      ModificarGrupo = False
      NuevoGrupo = False
      Me.TempGridCheckMarkGruposFirmantes.ClearSelection()
    Catch ex As Exception
      Windows.Forms.MessageBox.Show(String.Format("{0}: {1}", "SimpleButtonCancelarGrupo_Click", ex.Message), "Error", Windows.Forms.MessageBoxButtons.OK)
    End Try
  End Sub
End Class
