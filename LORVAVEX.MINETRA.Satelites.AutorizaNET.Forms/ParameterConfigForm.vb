' A dialog edits a list of field-to-parameter mappings, for either process cycles or stations as
' chosen by TipoProcesoCiclo, and works only on rows whose Autorizacion and Rechazo flags equal
' Autorizar and Rechazar. On load it binds the grid to a filtered copy of DetallesInfo or
' DetallesEInfo and fills two lookups with the book's fields and the process's program parameters.
' New opens the edit panel with a blank detail, Accept checks that detail and appends it to the
' shared list, Delete removes the checked rows, and Cancel closes the panel. Apply checks that
' every program parameter is mapped, fills NuevosDetalles or NuevosDetallesE and CadenaParametros,
' and closes with OK. FormClosing turns any other close into Cancel, so the caller must set
' TipoProcesoCiclo, Autorizar, Rechazar, IdProceso, BookId and the detail list before showing the
' form.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Public Class ParameterConfigForm

    'Objetos de Campos
    Dim FuncionesBAL As New CLS_FuncionesBAL

    'Objetos de Parámetros
    Dim ProgramParametersBAL As New CLS_ProgramParametersBAL

    ''' <summary>
    ''' Pending row for cycle mode. New creates it and Accept fills it, so Accept relies on New
    ''' having run first; Accept is only visible after New.
    ''' </summary>
    Public DetalleInfo As CLS_iCicloProcesosDETInfo
    ''' <summary>
    ''' Rebuilt on every confirmed delete in cycle mode, so it holds only the rows picked in the
    ''' last delete.
    ''' </summary>
    Public DetalleEliminadosInfo As List(Of CLS_iCicloProcesosDETInfo)
    ''' <summary>
    ''' Filled by Apply with every row of DetallesInfo, including rows of the other flag
    ''' combination, for the caller to read after an OK result.
    ''' </summary>
    Public NuevosDetalles As New List(Of CLS_iCicloProcesosDETInfo)

    Public DetalleEInfo As CLS_iCicloProcesosEstacionesDETInfo
    Public DetalleEliminadosEInfo As List(Of CLS_iCicloProcesosEstacionesDETInfo)
    Public NuevosDetallesE As New List(Of CLS_iCicloProcesosEstacionesDETInfo)

    Public ProcesoInfo As CLS_iCicloProcesosInfo

    Dim ProgramParametersInfo As List(Of CLS_ProgramParametersInfo)

    ''' <summary>
    ''' Replaced in Load with a selector bound to GridViewDetalles. The instance created here is not
    ''' tied to the grid.
    ''' </summary>
    Dim TempGridCheckMark As New GridCheckBoxRowSelector
    Dim Fields As New CLS_Template_Field_Collection

    ''' <summary>
    ''' Set by Apply once the list has rows. FormClosing reads it to decide whether to force a
    ''' Cancel result.
    ''' </summary>
    Dim Guardar As Boolean = False
    ''' <summary>
    ''' Built by Apply from rows that match the current flags, as Parametro&amp;Campo| segments. For
    ''' example, rows P1/C1 and P2/C2 give "P1&amp;C1|P2&amp;C2|". The method appends to the text it
    ''' already holds.
    ''' </summary>
    Public CadenaParametros As String = ""
    Public CadenaParametrosE As String = ""

    ''' <summary>
    ''' With Rechazar, selects which rows the form shows, checks and edits. Accept also copies these
    ''' flags onto each new row.
    ''' </summary>
    Public Property Autorizar As Boolean

    Public Property Rechazar As Boolean

    Public Property IdProceso As Integer

    Public Property BookId As Integer

    ''' <summary>
    ''' Shared with the caller by reference, so adds and removes here change the caller's list. Rows
    ''' of the other flag combination stay in it untouched. Load creates an empty list when the
    ''' caller passes Nothing.
    ''' </summary>
    Public Property DetallesInfo As List(Of CLS_iCicloProcesosDETInfo)
    Public Property DetallesEInfo As List(Of CLS_iCicloProcesosEstacionesDETInfo)

    ''' <summary>
    ''' Assigning Nothing gives the enum its default value. When that value matches neither Procesos
    ''' nor Estaciones, Load binds no grid data, and New takes its Else branch and creates a station
    ''' detail.
    ''' </summary>
    Public Property TipoProcesoCiclo As CLS_EnumInfo.TipoProcesoCiclo = Nothing

    Private Sub ParameterConfigForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Binds the row selector to the grid view. Delete reads SelectedCount and GetSelectedRow
        ' from it, so this step must run before any delete.
        TempGridCheckMark = New GridCheckBoxRowSelector(Me.GridViewDetalles)

        Me.FormNameBarStaticItem.Caption = Me.Name

        If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
            If DetallesInfo Is Nothing Then
                DetallesInfo = New List(Of CLS_iCicloProcesosDETInfo)
                Me.GridControlDetalles.DataSource = DetallesInfo
            Else
                ' FindAll returns a new list, so the grid shows a snapshot and not DetallesInfo
                ' itself. For that reason, every later change rebinds the grid through another
                ' FindAll instead of only refreshing it.
                Me.GridControlDetalles.DataSource = DetallesInfo.FindAll(Function(x) x.Autorizacion = Autorizar And x.Rechazo = Rechazar)
            End If
        ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then
            If Me.DetallesEInfo Is Nothing Then
                Me.DetallesEInfo = New List(Of CLS_iCicloProcesosEstacionesDETInfo)
                Me.GridControlDetalles.DataSource = Me.DetallesEInfo
            Else
                Me.GridControlDetalles.DataSource = Me.DetallesEInfo.FindAll(Function(x) x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)
            End If
        End If

        ' The selected FieldName becomes a detail's Campo. When no fields come back, the lookup
        ' stays unbound and Accept cannot pass its non-empty check.
        Fields = FuncionesBAL.GetAllFields(Me.BookId)

        If Fields IsNot Nothing AndAlso Fields.Count > 0 Then
            Me.LookUpEditCampos.Properties.DataSource = Fields
            Me.LookUpEditCampos.Properties.DisplayMember = "Description"
            Me.LookUpEditCampos.Properties.ValueMember = "FieldName"
        End If

        ' Program parameters of IdProceso. Name is both shown and stored as Parametro. This list
        ' is also the checklist that Apply's validation functions walk through.
        Me.ProgramParametersInfo = Me.ProgramParametersBAL.GetEntityObjectsList(Me.IdProceso)

        If Me.ProgramParametersInfo IsNot Nothing AndAlso Me.ProgramParametersInfo.Count > 0 Then
            Me.LookUpEditParametros.Properties.DataSource = Me.ProgramParametersInfo
            Me.LookUpEditParametros.Properties.DisplayMember = "Name"
            Me.LookUpEditParametros.Properties.ValueMember = "Name"
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit panel and locks New and Delete, so only Accept or Cancel can end the edit.
    ''' Each call creates a fresh detail object, so every accepted row is a distinct instance.
    ''' </summary>
    Private Sub SimpleButtonNuevo_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevo.Click
        Try

            Me.LayoutControlItemParametros.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

            Me.SimpleButtonNuevo.Enabled = False
            Me.SimpleButtonEliminar.Enabled = False

            Me.SimpleButtonAceptar.Visible = True
            Me.SimpleButtonCancelar.Visible = True

            Me.SimpleButtonCancelar.Enabled = True
            Me.SimpleButtonAceptar.Enabled = True

            If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
                Me.DetalleInfo = New CLS_iCicloProcesosDETInfo
            Else
                Me.DetalleEInfo = New CLS_iCicloProcesosEstacionesDETInfo
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuevoCampo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the checked grid rows from the shared list for the current mode and flags, after the
    ''' user confirms.
    ''' </summary>
    Private Sub SimpleButtonEliminar_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminar.Click
        Try

            If TempGridCheckMark.SelectedCount = 0 Then
                MessageBox.Show("Debe seleccionar un registro.", "Eliminar", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' On Yes, it first collects the matching list rows and only then removes them. This
            ' keeps the grid's data source intact while the selector is still being read by index.
            If TempGridCheckMark.SelectedCount > 0 AndAlso MessageBox.Show("Desea eliminar las columnas seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
                    DetalleEliminadosInfo = New List(Of CLS_iCicloProcesosDETInfo)
                ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then
                    DetalleEliminadosEInfo = New List(Of CLS_iCicloProcesosEstacionesDETInfo)
                End If

                For i As Integer = 0 To TempGridCheckMark.SelectedCount - 1
                    ' Declared as Object, so .Campo and .Parametro are resolved at run time. One
                    ' loop body therefore serves both detail types.
                    Dim DetalleInfoSelected As Object = TempGridCheckMark.GetSelectedRow(i)

                    If DetalleInfoSelected IsNot Nothing Then
                        If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
                            ' Looks up the first full-list row with the same Campo, Parametro and
                            ' current flags as the grid row. The grid holds copies of references
                            ' from a filtered snapshot, so the lookup goes back to the shared
                            ' list.
                            DetalleEliminadosInfo.Add(Me.DetallesInfo.FindAll(Function(x) x.Campo = DetalleInfoSelected.Campo And x.Parametro = DetalleInfoSelected.Parametro And x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar).FirstOrDefault)
                        ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then
                            Me.DetalleEliminadosEInfo.Add(Me.DetallesEInfo.FindAll(Function(x) x.Campo = DetalleInfoSelected.Campo And x.Parametro = DetalleInfoSelected.Parametro And x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar).FirstOrDefault)
                        End If
                    End If
                Next

                'Eliminar elementos de la lista
                If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
                    ' RemoveAll drops every row that matches Campo, Parametro and the current
                    ' flags. Duplicates of a selected pair go together, and rows under the other
                    ' flag combination are kept.
                    For Each itemEliminar In DetalleEliminadosInfo
                        DetallesInfo.RemoveAll(Function(x) x.Campo = itemEliminar.Campo And x.Parametro = itemEliminar.Parametro And x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)
                    Next
                ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then
                    For Each itemEliminar In DetalleEliminadosEInfo
                        'RemoveAll requiere una funcion predicado
                        Me.DetallesEInfo.RemoveAll(Function(x) x.Campo = itemEliminar.Campo And x.Parametro = itemEliminar.Parametro And x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)
                    Next
                End If

                ' Rebinds to a fresh filtered snapshot, because the old data source still holds
                ' the removed rows.
                If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
                    Me.GridControlDetalles.DataSource = Me.DetallesInfo.FindAll(Function(x) x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)
                ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then
                    Me.GridControlDetalles.DataSource = Me.DetallesEInfo.FindAll(Function(x) x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)
                End If
                ' Cleared because the checked rows referred to the previous data source.
                TempGridCheckMark.ClearSelection()

            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonELiminarCampo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the panel's choices, rejects a parameter already mapped under the current flags,
    ''' appends the pending detail, then restores the panel to its closed state.
    ''' </summary>
    Private Sub SimpleButtonAceptar_Click(sender As Object, e As EventArgs) Handles SimpleButtonAceptar.Click
        Try
            ' Both a field and a parameter must be chosen. The parameter's EditValue is converted
            ' to String here, so Nothing and an empty value both fail.
            If Me.LookUpEditCampos.EditValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(Me.LookUpEditParametros.EditValue) Then

                If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then

                    If Me.DetallesInfo IsNot Nothing AndAlso Me.DetallesInfo.Count <> 0 Then
                        Dim list As New List(Of CLS_iCicloProcesosDETInfo)

                        ' The duplicate check looks only at Parametro within the current flags. A
                        ' field can back several parameters, but each parameter maps once. For
                        ' example, if P1 is already mapped to C1, choosing P1 with C2 is refused.
                        list = Me.DetallesInfo.FindAll(Function(x) x.Parametro = Me.LookUpEditParametros.EditValue And x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)

                        If list IsNot Nothing AndAlso list.Count > 0 Then
                            MessageBox.Show("El parametro ya ha sido capturado.", "Confirmar", MessageBoxButtons.OK)
                            Exit Sub
                        End If
                    End If

                ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then

                    'Validar si ya ha sido capturado el valor del parametro
                    If Me.DetallesEInfo IsNot Nothing AndAlso Me.DetallesEInfo.Count <> 0 Then

                        'Obtener la lista de parametros ya capturados para validar
                        Dim list As New List(Of CLS_iCicloProcesosEstacionesDETInfo)

                        list = Me.DetallesEInfo.FindAll(Function(x) x.Parametro = Me.LookUpEditParametros.EditValue And x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)

                        If list IsNot Nothing AndAlso list.Count > 0 Then
                            MessageBox.Show("El parametro ya ha sido capturado.", "Confirmar", MessageBoxButtons.OK)
                            Exit Sub
                        End If
                    End If

                End If


                If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
                    Me.DetalleInfo.Campo = Me.LookUpEditCampos.EditValue
                    Me.DetalleInfo.Parametro = Me.LookUpEditParametros.EditValue

                    ' Sets the flags from the form's mode. If both Autorizar and Rechazar are
                    ' true, the second If runs last, so the row ends up with Autorizacion False
                    ' and Rechazo True. If both are false, the row keeps whatever flags its
                    ' constructor gave it.
                    If Autorizar Then
                        Me.DetalleInfo.Autorizacion = True
                        Me.DetalleInfo.Rechazo = False
                    End If

                    If Rechazar Then
                        Me.DetalleInfo.Autorizacion = False
                        Me.DetalleInfo.Rechazo = True
                    End If

                    ' Adds the same object New created. The next New replaces DetalleInfo, so this
                    ' row is not changed later.
                    Me.DetallesInfo.Add(Me.DetalleInfo)
                ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then
                    Me.DetalleEInfo.Campo = Me.LookUpEditCampos.EditValue
                    Me.DetalleEInfo.Parametro = Me.LookUpEditParametros.EditValue

                    If Autorizar Then
                        Me.DetalleEInfo.Autorizacion = True
                        Me.DetalleEInfo.Rechazo = False
                    End If

                    If Rechazar Then
                        Me.DetalleEInfo.Autorizacion = False
                        Me.DetalleEInfo.Rechazo = True
                    End If

                    Me.DetallesEInfo.Add(Me.DetalleEInfo)

                End If

                ' Same panel reset as Cancel, plus a grid rebind so the new row shows.
                Me.LayoutControlItemParametros.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                Me.SimpleButtonNuevo.Enabled = True
                Me.SimpleButtonEliminar.Enabled = True

                Me.SimpleButtonAceptar.Visible = False
                Me.SimpleButtonCancelar.Visible = False

                Me.SimpleButtonCancelar.Enabled = False
                Me.SimpleButtonAceptar.Enabled = False

                Me.LookUpEditParametros.EditValue = Nothing
                Me.LookUpEditCampos.EditValue = Nothing

                ' NullText is what the lookups display while EditValue is Nothing.
                Me.LookUpEditParametros.Properties.NullText = "[Vacío]"
                Me.LookUpEditCampos.Properties.NullText = "[Vacío]"

                If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
                    ' Rebound from the full list, because the earlier snapshot does not contain
                    ' the new row.
                    Me.GridControlDetalles.DataSource = Me.DetallesInfo.FindAll(Function(x) x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)
                ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then
                    Me.GridControlDetalles.DataSource = Me.DetallesEInfo.FindAll(Function(x) x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)
                End If

            Else
                MessageBox.Show("No se ha seleccionado una comlumna.", "Confirmar", MessageBoxButtons.OK)
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonConfirmarCampo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the pending detail without adding it. Neither list changes, so a refresh is enough
    ''' here and no rebind is needed.
    ''' </summary>
    Private Sub SimpleButtonCancelar_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelar.Click
        Try

            Me.LayoutControlItemParametros.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            Me.SimpleButtonNuevo.Enabled = True
            Me.SimpleButtonEliminar.Enabled = True

            Me.SimpleButtonAceptar.Visible = False
            Me.SimpleButtonCancelar.Visible = False

            Me.SimpleButtonCancelar.Enabled = False
            Me.SimpleButtonAceptar.Enabled = False

            Me.LookUpEditParametros.EditValue = Nothing
            Me.LookUpEditCampos.EditValue = Nothing

            Me.LookUpEditParametros.Properties.NullText = "[Vacío]"
            Me.LookUpEditCampos.Properties.NullText = "[Vacío]"
            Me.GridControlDetalles.RefreshDataSource()

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonCancelarCampos_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Confirms the mapping. It requires a non-empty list for the mode, then requires every program
    ''' parameter to be mapped under the current flags, and then publishes the results and closes
    ''' with OK.
    ''' </summary>
    Private Sub BarButtonItemAplizar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemAplizar.ItemClick
        Try

            Dim Mensaje As String = ""

            If TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Procesos Then
                If Me.DetallesInfo IsNot Nothing AndAlso Me.DetallesInfo.Count > 0 Then

                    Guardar = True

                    NuevosDetalles = New List(Of CLS_iCicloProcesosDETInfo)

                    ' Returns the names of unmapped parameters, separated by commas. An empty
                    ' result means every parameter is covered.
                    Mensaje = StringParametersByCycles()
                    If Not String.IsNullOrEmpty(Mensaje) Then
                        MessageBox.Show(String.Format("No se han capturado parametros {0}", Mensaje), "Aplicar", MessageBoxButtons.OK)
                        Exit Sub
                    End If

                    ' Every row goes into NuevosDetalles, but only rows with the current flags
                    ' feed CadenaParametros.
                    For Each item As CLS_iCicloProcesosDETInfo In DetallesInfo
                        NuevosDetalles.Add(item)

                        If item.Autorizacion = Me.Autorizar And item.Rechazo = Me.Rechazar Then
                            If String.IsNullOrEmpty(Me.CadenaParametros) Then
                                Me.CadenaParametros = String.Format("{0}&{1}|", item.Parametro, item.Campo)
                            Else
                                Me.CadenaParametros = String.Format("{0}{1}&{2}|", Me.CadenaParametros, item.Parametro, item.Campo)
                            End If
                        End If
                    Next

                    ' Set before Close. Because Guardar is true, FormClosing leaves this OK result
                    ' in place.
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()

                Else
                    ' Guardar stays false here, so closing the form afterwards yields Cancel.
                    MessageBox.Show("No se han capturado parametros", "Aplicar", MessageBoxButtons.OK)
                    Exit Sub
                End If
            ElseIf TipoProcesoCiclo = CLS_EnumInfo.TipoProcesoCiclo.Estaciones Then
                If Me.DetallesEInfo IsNot Nothing AndAlso Me.DetallesEInfo.Count > 0 Then

                    'Validar todos los parámetros, con la variable global para saber si es autorización o rechazo
                    Guardar = True
                    ' Recreated on each Apply so the output list holds only the current rows.
                    Me.NuevosDetallesE = New List(Of CLS_iCicloProcesosEstacionesDETInfo)

                    'validar todos los parámetros
                    Mensaje = StringParametersStations()
                    If Not String.IsNullOrEmpty(Mensaje) Then
                        MessageBox.Show(String.Format("No se han capturado parametros {0}", Mensaje), "Aplicar", MessageBoxButtons.OK)
                        Exit Sub
                    End If

                    For Each item As CLS_iCicloProcesosEstacionesDETInfo In Me.DetallesEInfo
                        'Como van a cerrar el formulario, no se crean ids y se pasa la informacion tal cual
                        Me.NuevosDetallesE.Add(item)

                        If item.Autorizacion = Me.Autorizar And item.Rechazo = Me.Rechazar Then
                            ' The station branch also appends to CadenaParametros, in the same
                            ' Parametro&Campo| format as the cycle branch.
                            If String.IsNullOrEmpty(Me.CadenaParametros) Then
                                Me.CadenaParametros = String.Format("{0}&{1}|", item.Parametro, item.Campo)
                            Else
                                Me.CadenaParametros = String.Format("{0}{1}&{2}|", Me.CadenaParametros, item.Parametro, item.Campo)
                            End If
                        End If

                    Next

                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()

                Else
                    MessageBox.Show("No se han capturado parametros", "Aplicar", MessageBoxButtons.OK)
                End If


            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemAplizar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Any close that did not go through a successful Apply reports Cancel, including the window's
    ''' close box.
    ''' </summary>
    Private Sub ParameterConfigForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not Me.Guardar Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ParameterConfigForm_FormClosing: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Proceso para los ciclos
    ''' </summary>
    Private Function StringParametersByCycles() As String
        ' For each program parameter, looks for a cycle row with that name and the current flags,
        ' and collects the names with none. For example, parameters A, B and C with only B mapped
        ' return "A,C".
        Try
            Dim Text As String = ""

            For Each ParameterInfo As CLS_ProgramParametersInfo In Me.ProgramParametersInfo
                Dim ItemInfo As List(Of CLS_iCicloProcesosDETInfo) = Me.DetallesInfo.FindAll(Function(x) x.Parametro = ParameterInfo.Name And x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)

                ' FindAll returns an empty list rather than Nothing when nothing matches, so a
                ' missing parameter is recorded in the Count = 0 branch.
                If ItemInfo Is Nothing Then
                    If String.IsNullOrEmpty(Text) Then
                        Text = ParameterInfo.Name
                    Else
                        Text = String.Format("{0},{1}", Text, ParameterInfo.Name)
                    End If
                ElseIf ItemInfo IsNot Nothing AndAlso ItemInfo.Count = 0 Then
                    If String.IsNullOrEmpty(Text) Then
                        Text = ParameterInfo.Name
                    Else
                        Text = String.Format("{0},{1}", Text, ParameterInfo.Name)
                    End If
                End If


            Next

            StringParametersByCycles = Text

        Catch ex As Exception
            ' The message is wrapped with this function's name. Apply's handler catches it and
            ' shows it.
            Throw New Exception(String.Format("StringParametersByCycles: {0}", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Proceso para validar si se han seleccionado todos los parámetros
    ''' </summary>
    Private Function StringParametersStations() As String
        ' The same check as StringParametersByCycles, run against DetallesEInfo for station rows.
        ' An empty string means every parameter is mapped.
        Try
            Dim Text As String = ""

            For Each ParameterInfo As CLS_ProgramParametersInfo In Me.ProgramParametersInfo
                ' Matches by parameter name and the current flags only, so a row under the other
                ' flag combination does not count as mapped.
                Dim ItemInfo As List(Of CLS_iCicloProcesosEstacionesDETInfo) = Me.DetallesEInfo.FindAll(Function(x) x.Parametro = ParameterInfo.Name And x.Autorizacion = Me.Autorizar And x.Rechazo = Me.Rechazar)

                If ItemInfo Is Nothing Then
                    If String.IsNullOrEmpty(Text) Then
                        Text = ParameterInfo.Name
                    Else
                        Text = String.Format("{0},{1}", Text, ParameterInfo.Name)
                    End If
                ElseIf ItemInfo IsNot Nothing AndAlso ItemInfo.Count = 0 Then
                    If String.IsNullOrEmpty(Text) Then
                        Text = ParameterInfo.Name
                    Else
                        Text = String.Format("{0},{1}", Text, ParameterInfo.Name)
                    End If
                End If
            Next

            StringParametersStations = Text


        Catch ex As Exception
            ' Wrapped the same way, so Apply's error box names this function.
            Throw New Exception(String.Format("StringParametersStations: {0}", ex.Message))
        End Try
    End Function

End Class
