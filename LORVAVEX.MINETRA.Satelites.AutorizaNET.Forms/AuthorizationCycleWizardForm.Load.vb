' Drives the loading and first page of a wizard that sets up an authorization cycle. On load it
' builds the cycle process object, hooks its callback, binds the station grid and fills the type
' combo; when AccionPrincipal is Modificar it also reads the cycle named by CicloEstacion with its
' stations, rules, processes, signing groups, signing users and group-process entries. The key
' editor's Validating handler records the failure kind in ErroresCiclo, and InvalidValue turns
' that kind into a message and resets it, so the two must run in that order. The general data page
' blocks forward moves until its required editors are filled, then loads the book's fields into
' the screen lookup; its commit ends cycle binding and binds the fields grid.
Partial Public Class AuthorizationCycleWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    ''' <summary>
    ''' Read during Load, so it must be set before the form is shown; only Modificar loads an
    ''' existing cycle, and any other value skips that block.
    ''' </summary>
    Public Property AccionPrincipal As Core.EntityObjects.CLS_EnumInfo.AccionesCiclo

    ''' <summary>
    ''' Cycle key used in edit mode to read the cycle, its stations and each station's signing
    ''' groups.
    ''' </summary>
    Public Property CicloEstacion As String

    Private Sub AuthorizationCycleWizardForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.FormNameBarStaticItem.Caption = Me.Name
        Me.Splash = New PROCNASA.Controls.CTRL_LoadingSplash(Me)
        Dim ci As Core.EntityObjects.Procesos.CLS_LorvavexProcess_Info

        ' The process info seeds CicloAutorizacion, and the handler is attached right away so
        ' OnCallback events raised by the cycle reach CallBack_GralCallBack.
        ci = Me.GetProcess
        Me.CicloAutorizacion = New Core.BusinessLayer.Procesos.CLS_CicloAutorizacion(ci)
        AddHandler Me.CicloAutorizacion.OnCallback, AddressOf CallBack_GralCallBack
        ' ListEstacionesInfo must already hold a list here, because OrderBy on Nothing throws; it
        ' is sorted by OrdenEstacion before binding.
        Me.ListEstacionesInfo = Me.ListEstacionesInfo.OrderBy(Function(p) p.OrdenEstacion).ToList()
        Me.GridControlEstaciones.DataSource = Me.ListEstacionesInfo

        ' One checkbox row selector per grid, each tied to its own view.
        Me.TempGridCheckMarkEstaciones = New WinForms.Common.GridCheckBoxRowSelector(Me.GridViewEstaciones)
        Me.TempGridCheckMarkReglas = New WinForms.Common.GridCheckBoxRowSelector(Me.GridViewReglas)
        Me.TempGridCheckMarkProcesos = New WinForms.Common.GridCheckBoxRowSelector(Me.GridViewProcesos)
        Me.TempGridCheckMarkCampos = New WinForms.Common.GridCheckBoxRowSelector(Me.GridViewCampos)

        ' Starts at Ok; the key validation handlers change and reset it.
        Me.ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.Ok
        Me.TextEditMinutos.EditValue = 5
        ' Enum.GetNames returns names ordered by underlying value, so index 0 selects the
        ' lowest-valued type; an enum with no members would leave the combo empty and unselected.
        Dim tipos As String() = [Enum].GetNames(GetType(Core.EntityObjects.CLS_EnumInfo.Tipoproceso))
        If tipos IsNot Nothing AndAlso tipos.Length > 0 Then
            For Each tipo As String In tipos
                Me.ComboBoxEditTipo.Properties.Items.Add(tipo)
            Next
            Me.ComboBoxEditTipo.SelectedIndex = 0
        End If


        ' Edit mode: key and book editors are locked, and the cycle and all its child lists are
        ' reloaded from the business layer.
        If Me.AccionPrincipal = Core.EntityObjects.CLS_EnumInfo.AccionesCiclo.Modificar Then

            Me.TextEditClaveCiclo.Enabled = False
            Me.ButtonEditBook.Enabled = False

            ' CicloInfo is set before LoadCiclo, and its Clave keys the field and process reads
            ' that follow.
            Me.CicloInfo = Me.CicloBAL.GetEntityObjectByClaveCiclo(CicloEstacion)
            Me.LoadCiclo()
            Me.ListFieldsBookInfo =
            Me.FieldBookBAL.GetListEntityObject(Me.CicloInfo.Clave)
            ' An empty list replaces Nothing so the OrderBy in WizardPageDatosGenerales_PageCommit
            ' has a list to sort.
            If Me.ListFieldsBookInfo Is Nothing Then
                Me.ListFieldsBookInfo = New List(Of Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info)
            End If
            ' Replaces the list bound during the common setup with this cycle's stations, then
            ' sorts, rebinds and refreshes the grid.
            Me.ListEstacionesInfo = Me.EstacionBAL.GetStationsList(CicloEstacion)
            Me.ListEstacionesInfo = Me.ListEstacionesInfo.OrderBy(Function(p) p.OrdenEstacion).ToList()
            Me.GridControlEstaciones.DataSource = Me.ListEstacionesInfo
            Me.GridControlEstaciones.RefreshDataSource()
            If Me.ListEstacionesInfo IsNot Nothing AndAlso Me.ListEstacionesInfo.Count > 0 Then
                ' Rules are read for the whole station list at once, and only when stations exist;
                ' otherwise ListReglasInfo keeps its prior value.
                Me.ListReglasInfo = Me.ReglaBAL.ListRulesStation(Me.ListEstacionesInfo)
            End If

            ' Processes are shown in Id order.
            Me.ListaProcesosCicloInfo = Me.ProcesosCicloBAL.GetListProcessObject2(Me.CicloInfo.Clave)
            Me.ListaProcesosCicloInfo = Me.ListaProcesosCicloInfo.OrderBy(Function(p) p.Id).ToList()
            Me.GridControlProcesos.DataSource = Me.ListaProcesosCicloInfo

            Dim TempListGruposFirmantesInfo As List(Of Core.EntityObjects.CLS_iCicloConfigGruposFirmantesInfo)
            Dim TempListUsuariosFirmantesInfo As List(Of Core.EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo)
            Dim TempListBotonesProcesoInfo As List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)

            If Me.ListEstacionesInfo IsNot Nothing AndAlso Me.ListEstacionesInfo.Count > 0 Then

                ' Groups are read per station and appended, not replaced: two stations with 2 and
                ' 3 groups leave 5 entries in ListGruposFirmantesInfo, which must already exist
                ' since AddRange is called on it.
                For Each EstacionInfo As Core.EntityObjects.CLS_iCicloConfigEstacionesInfo In Me.ListEstacionesInfo

                    TempListGruposFirmantesInfo = Me.GruposFirmantesBAL.ListGroupsSignatories(EstacionInfo.Clave, CicloEstacion)

                    If TempListGruposFirmantesInfo IsNot Nothing AndAlso
                       TempListGruposFirmantesInfo.Count > 0 Then
                        Me.ListGruposFirmantesInfo.AddRange(TempListGruposFirmantesInfo)
                    End If
                Next

                If Me.ListGruposFirmantesInfo IsNot Nothing AndAlso
                    Me.ListGruposFirmantesInfo.Count > 0 Then

                    ' Users and group-process entries are read once for the full collected group
                    ' list, and only when at least one group was found.
                    TempListUsuariosFirmantesInfo =
                                 Me.UsuariosFirmantesBAL.SigningUsersList(Me.ListGruposFirmantesInfo)

                    If TempListUsuariosFirmantesInfo IsNot Nothing AndAlso
                       TempListUsuariosFirmantesInfo.Count > 0 Then
                        Me.ListUsuariosFirmantesInfo.AddRange(TempListUsuariosFirmantesInfo)
                    End If

                    TempListBotonesProcesoInfo =
                                 Me.BotonesProcesoBAL.GroupProcessesList(Me.ListGruposFirmantesInfo)

                    If TempListBotonesProcesoInfo IsNot Nothing AndAlso
                       TempListBotonesProcesoInfo.Count > 0 Then
                        Me.ListBotonesProcesoInfo.AddRange(TempListBotonesProcesoInfo)
                    End If

                End If
            End If
        End If

        ' Bound after both branches, so in edit mode the tree shows the reloaded station list.
        Me.TreeListEstaciones.DataSource = Me.ListEstacionesInfo


    End Sub

    Private Sub ButtonEditBook_ButtonPressed(sender As System.Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEditBook.ButtonPressed

        Try
            ' Errors from the book lookup are shown in a message box instead of escaping the
            ' event.
            Me.BookHelp(sender)
        Catch ex As Exception
            MessageBox.Show(String.Format("ButtonEditBook_ButtonPressed: {0}", ex.Message),
                            "Información",
                            MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub TextEditClaveCiclo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TextEditClaveCiclo.Validating
        Try

            ' A false result marks the key as duplicated for the current cycle Id; cancelling
            ' keeps focus in the editor and lets InvalidValue show the text. If CicloInfo is
            ' Nothing the exception is caught and Cancel stays False, so focus leaves.
            If Not Me.CicloBAL.ValidateStationKey(CStr(Me.TextEditClaveCiclo.EditValue),
                                                  Me.CicloInfo.Id) Then
                e.Cancel = True
                Me.ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.Duplicado
                Exit Sub

            Else
                ' Rejects a key whose first character is a digit or underscore: "1ABC" and "_ABC"
                ' fail with ErrorInicio, "A1BC" passes. Or evaluates both sides.
                If Char.IsDigit(CChar(Mid(CStr(Me.TextEditClaveCiclo.EditValue), 1, 1))) Or
                Mid(CStr(Me.TextEditClaveCiclo.EditValue), 1, 1) = "_" Then
                    e.Cancel = True
                    Me.ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ErrorInicio
                    Exit Sub

                Else
                    e.Cancel = False
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("TextEditClaveCiclo_Validating: {0}", ex.Message),
                            "Información",
                            MessageBoxButtons.OK)
        End Try

    End Sub

    Private Sub TextEditClaveCiclo_InvalidValue(sender As Object, e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles TextEditClaveCiclo.InvalidValue
        Try

            ' Maps the kind stored by Validating to a message; each branch resets ErroresCiclo to
            ' the enum's zero value so a stale kind is not reused on the next failure.
            If Me.ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.Duplicado Then
                e.ErrorText = "Clave ya existente"
                Me.ErroresCiclo = New Core.EntityObjects.CLS_EnumInfo.TiposErrores
            ElseIf Me.ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.ErrorInicio Then
                e.ErrorText = "La clave debe Iniciar con letra"
                Me.ErroresCiclo = New Core.EntityObjects.CLS_EnumInfo.TiposErrores
            ElseIf Me.ErroresCiclo = Core.EntityObjects.CLS_EnumInfo.TiposErrores.SinTamano Then
                e.ErrorText = "Tamaño minimo 6 caracteres"
                Me.ErroresCiclo = New Core.EntityObjects.CLS_EnumInfo.TiposErrores
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("TextEditClaveCiclo_InvalidValue: {0}", ex.Message),
                            "Información",
                            MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageDatosGenerales_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageDatosGenerales.PageValidating

        Try
            ' Only forward moves are checked, so going back is never blocked. Checks run in order
            ' and the first failure focuses its editor and stops: with the key filled but the name
            ' empty, the name editor gets focus and the name message.
            If e.Direction = DevExpress.XtraWizard.Direction.Forward Then


                If String.IsNullOrEmpty(CStr(Me.TextEditClaveCiclo.EditValue)) Then
                    Me.TextEditClaveCiclo.Focus()
                    Me.TextEditClaveCiclo.Select(0, 0)
                    e.ErrorText = "El campo clave es obligatorio."
                    e.Valid = False
                    Exit Sub

                ElseIf String.IsNullOrEmpty(Me.TextEditNombreCiclo.Text) Then
                    Me.TextEditNombreCiclo.Focus()
                    Me.TextEditNombreCiclo.Select(0, 0)
                    e.ErrorText = "El campo nombre es obligatorio."
                    e.Valid = False
                    Exit Sub

                ElseIf String.IsNullOrEmpty(Me.ButtonEditBook.Text) Then
                    Me.ButtonEditBook.Focus()
                    e.ErrorText = "El campo codigo es obligatorio."
                    e.Valid = False
                    Exit Sub

                ElseIf String.IsNullOrEmpty(Me.ButtonEditSupervisor.Text) Then
                    Me.ButtonEditSupervisor.Focus()
                    e.ErrorText = "El supervisor es obligatorio."
                    e.Valid = False
                    Exit Sub
                ElseIf Me.CheckEditFiltrarBook.Checked And
                  String.IsNullOrEmpty(Me.ButtonEditFiltro.Text) Then
                    Me.ButtonEditFiltro.Focus()
                    e.ErrorText = "El campo filtro se encuentra vacio."
                    e.Valid = False
                    Exit Sub

                Else
                    ' The book id comes from ButtonEditBook.Tag; a Tag that CInt cannot convert
                    ' throws and the Catch keeps the wizard on this page. The lookup shows
                    ' Description and stores FieldName; an empty result leaves the previous data
                    ' source.
                    Me.Fields = Me.FuncionesBAL.GetListFields(CInt(Me.ButtonEditBook.Tag))

                    If Me.Fields IsNot Nothing AndAlso
                       Me.Fields.Count > 0 Then
                        Me.LookUpEditPantalla.Properties.DataSource = Me.Fields
                        Me.LookUpEditPantalla.Properties.DisplayMember = "Description"
                        Me.LookUpEditPantalla.Properties.ValueMember = "FieldName"

                    End If

                End If

            End If

        Catch ex As Exception
            ' Any failure during validation holds the wizard on the page.
            e.Valid = False
            MessageBox.Show(String.Format("WizardPageDatosGenerales_PageValidating: {0}", ex.Message),
                                          "Error",
                                          MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageDatosGenerales_PageCommit(sender As System.Object, e As System.EventArgs) Handles WizardPageDatosGenerales.PageCommit
        Try

            ' Binding is ended before the fields grid is bound; ListFieldsBookInfo must not be
            ' Nothing, or OrderBy throws and the Catch reports it.
            Me.EndBindingCiclo()
            Me.ListFieldsBookInfo = Me.ListFieldsBookInfo.OrderBy(Function(p) p.Id).ToList()
            Me.GridControlCampos.DataSource = Me.ListFieldsBookInfo

        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageDatosGenerales_PageCommit: {0}", ex.Message),
                "Error",
                MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub ButtonEditFiltro_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEditFiltro.ButtonPressed

        Try
            ' Opens the field filter help for the filter editor.
            Me.GetHelp(sender, Core.EntityObjects.Procesos.Win32.xCFC120010.CLS_Ayudas.HlpFieldFilter)
        Catch ex As Exception
            MessageBox.Show(String.Format("ButtonEditFiltro_ButtonPressed: {0}", ex.Message),
                            "Error",
                            MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonNuevoFiltro_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButtonNuevoFiltro.Click
        Try
            Dim subForm As New WinForms.eBook.Forms.FilterSelectionForm
            With subForm
                .ShowSelectionPanel = False
                'Encaso que subform Filtro tenga campos que se puede seleccionar la parametrizacion por esta propiedad
                'se cargarian.
                .AllowVariableFilters = True
            End With

            ' With a parent form the filter form opens as a non-modal MDI child; otherwise it
            ' opens modal and is disposed once closed.
            If Me.ParentForm IsNot Nothing Then
                subForm.MdiParent = Me.ParentForm
                subForm.Show()
            Else
                subForm.ShowDialog()
                subForm.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuevoFiltro_Click: {0}", ex.Message),
                "Error",
                MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub CheckEditFiltrarBook_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckEditFiltrarBook.CheckedChanged

        ' Keeps the filter editor usable only while filtering is checked, matching the page
        ' validation rule.
        If Me.CheckEditFiltrarBook.Checked Then
            Me.ButtonEditFiltro.Enabled = True

        Else
            Me.ButtonEditFiltro.Enabled = False

        End If
    End Sub

    Private Sub ButtonEditSupervisor_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEditSupervisor.ButtonPressed

        Try

            ' Opens the user help for the supervisor editor.
            Me.GetHelp(sender, Core.EntityObjects.Procesos.Win32.xCFC120010.CLS_Ayudas.HlpUser)
        Catch ex As Exception
            MessageBox.Show(String.Format("ButtonEditBook_ButtonPressed: {0}", ex.Message),
                                          "Información",
                                          MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub LookUpEditPantalla_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles LookUpEditPantalla.EditValueChanged
        Try

            ' EditValue is read late-bound from sender; it holds the lookup's value member,
            ' FieldName, which is copied into the database name editor.
            Me.TextEditNombreBD.EditValue = sender.EditValue
        Catch ex As Exception
            MessageBox.Show(String.Format("LookUpEditPantalla_EditValueChanged: {0}", ex.Message),
                            "Error",
                            MessageBoxButtons.OK)
        End Try
    End Sub

End Class
