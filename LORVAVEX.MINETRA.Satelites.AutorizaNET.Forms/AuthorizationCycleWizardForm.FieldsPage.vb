' Drives the column-selection page of the authorization-cycle wizard (Pages(2)) and the step that
' turns its result into stations. New and Modify open an edit panel, set the NuevoCampo or
' ModificarCampo flag and lock the wizard's Next and Back buttons. Confirm applies the edit to
' ListFieldsBookInfo and Cancel discards it, and both close the panel and unlock navigation.
' Delete moves the checked rows from ListFieldsBookInfo into ListFieldsBookEliminadosInfo. Forward
' navigation is refused while the column list is empty, and committing the page makes sure
' ListEstacionesInfo has a start and an end station, then reorders it by OrdenEstacion.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Partial Public Class AuthorizationCycleWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm


    Private Sub SimpleButtonNuevoCampo_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevoCampo.Click
        Try

            ' At most five columns are allowed: with 4 entries Count < 5 passes and the add brings
            ' the list to 5, and with 5 entries the limit message is shown. A list that is Nothing
            ' also ends in the message.
            If ListFieldsBookInfo IsNot Nothing AndAlso ListFieldsBookInfo.Count < 5 Then

                ' Next and Back stay locked while the edit panel is open, so the page cannot be
                ' left mid-edit; Confirm and Cancel restore both.
                WizardControl1.Pages(2).AllowNext = False
                WizardControl1.Pages(2).AllowBack = False
                LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                SimpleButtonNuevoCampo.Enabled = False
                SimpleButtonELiminarCampo.Enabled = False
                SimpleButtonModificarCampo.Enabled = False
                SimpleButtonConfirmarCampo.Visible = True
                SimpleButtonCancelarCampos.Visible = True


                ' Modify makes the column lookup read-only, so a new entry has to reopen it for a
                ' column to be chosen.
                LookUpEditPantalla.ReadOnly = False
                CheckEditTitulo.Checked = False
                ' Tells Confirm to add a new entry rather than update an existing one.
                NuevoCampo = True

            Else

                MessageBox.Show("Solo se puede agregar 5 columnas de referencia", "Nuevo", MessageBoxButtons.OK)


            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonNuevoCampo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonELiminarCampo_Click(sender As Object, e As EventArgs) Handles SimpleButtonELiminarCampo.Click
        Try
            If TempGridCheckMarkCampos.SelectedCount = 0 Then

                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Return

            ElseIf TempGridCheckMarkCampos.SelectedCount > 0 Then

                If MessageBox.Show("Desea eliminar las columnas seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim InicioEliminados As Integer = ListFieldsBookEliminadosInfo.Count
                    ' Walks the rows checked in the grid's check-mark selection and queues each
                    ' matching entry, found by NombreBD, for removal; the first match is taken
                    ' when there are several.
                    For I = 0 To TempGridCheckMarkCampos.SelectedCount - 1

                        Dim BookFieldsInfo As CLS_iCIcloFieldsBookDD_Info = DirectCast(TempGridCheckMarkCampos.GetSelectedRow(I), CLS_iCIcloFieldsBookDD_Info)
                        If BookFieldsInfo IsNot Nothing Then
                            ListFieldsBookEliminadosInfo.Add(ListFieldsBookInfo.FindAll(Function(x) x.NombreBD = BookFieldsInfo.NombreBD).FirstOrDefault)
                        End If

                    Next

                    ' ListFieldsBookEliminadosInfo is never cleared here, so it gathers every
                    ' column removed so far. Only the entries added in this deletion are
                    ' removed from the list.
                    For Each xInfo In ListFieldsBookEliminadosInfo.Skip(InicioEliminados)
                        ListFieldsBookInfo.RemoveAll(Function(x) x.NombreBD = xInfo.NombreBD)
                    Next

                    ' The grid's list changed underneath it, so it is redrawn and the check marks
                    ' are cleared so no selection points at a removed row.
                    GridControlCampos.RefreshDataSource()
                    TempGridCheckMarkCampos.ClearSelection()
                End If

            End If


        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonELiminarCampo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonConfirmarCampo_Click(sender As Object, e As EventArgs) Handles SimpleButtonConfirmarCampo.Click
        Try
            If LookUpEditPantalla.EditValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(LookUpEditPantalla.EditValue) Then
                ' Checks the column's content for the book held in ButtonEditBook.Tag. A False
                ' result with Titulo checked aborts with a warning and leaves the panel open. A
                ' True result with Titulo unchecked offers to mark it as a title, and the answer
                ' is applied before the entry is saved below.
                If Not FieldBookBAL.ValidateContentUniqueField(TextEditNombreBD.EditValue, ButtonEditBook.Tag) And CheckEditTitulo.Checked Then

                    MessageBox.Show(String.Format("No se recomienda poner el campo {0} como titulo, {1} ya se el campo se compone de diferentes datos.", LookUpEditPantalla.Text, vbCrLf), "Confirmar", MessageBoxButtons.OK)
                    Exit Sub
                ElseIf FieldBookBAL.ValidateContentUniqueField(TextEditNombreBD.EditValue, ButtonEditBook.Tag) And Not CheckEditTitulo.Checked Then
                    If MessageBox.Show("Se detecto que el campo contiene el mismo dato,¿Desea colocar como titulo?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                        CheckEditTitulo.Checked = True

                    End If

                End If

                ' The two flags are tested separately: New adds an entry and Modify only updates
                ' an existing one.
                If NuevoCampo Then
                    ' FindAll returns an empty list, not Nothing, when nothing matches, so the
                    ' Count test decides whether NombreBD is a duplicate. A duplicate exits with
                    ' the panel still open and NuevoCampo still set.
                    Dim BookFieldInfoTemp = ListFieldsBookInfo.FindAll(Function(x) x.NombreBD = TextEditNombreBD.EditValue)

                    If BookFieldInfoTemp IsNot Nothing AndAlso BookFieldInfoTemp.Count > 0 Then
                        MessageBox.Show("La columna ya existe en la lista.", "Confirmar", MessageBoxButtons.OK)
                        Exit Sub

                    Else

                        ' Descripcion comes from the lookup's display text, while NombreBD comes
                        ' from the text box.
                        Dim BookFieldsInfo As New CLS_iCIcloFieldsBookDD_Info

                        BookFieldsInfo.ClaveCiclo = TextEditClaveCiclo.EditValue
                        BookFieldsInfo.NombreBD = TextEditNombreBD.EditValue
                        BookFieldsInfo.Descripcion = LookUpEditPantalla.Text
                        BookFieldsInfo.Titulo = CheckEditTitulo.Checked
                        ListFieldsBookInfo.Add(BookFieldsInfo)

                        NuevoCampo = False
                    End If


                End If
                If ModificarCampo Then

                    Dim BookFieldsInfo As CLS_iCIcloFieldsBookDD_Info
                    ' The entry is found by the NombreBD that Modify copied from the selected row
                    ' into TextEditNombreBD. Only Titulo is changed, because the column lookup was
                    ' read-only.
                    BookFieldsInfo = ListFieldsBookInfo.FindAll(Function(x) x.NombreBD = TextEditNombreBD.EditValue).FirstOrDefault
                    BookFieldsInfo.Titulo = CheckEditTitulo.Checked

                    ModificarCampo = False
                End If

                GridControlCampos.RefreshDataSource()

                LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                SimpleButtonNuevoCampo.Enabled = True
                SimpleButtonELiminarCampo.Enabled = True
                SimpleButtonConfirmarCampo.Visible = False
                SimpleButtonCancelarCampos.Visible = False
                SimpleButtonModificarCampo.Enabled = True

                WizardControl1.Pages(2).AllowNext = True
                WizardControl1.Pages(2).AllowBack = True

                ' The inputs are blanked so the next New starts empty.
                TextEditNombreBD.EditValue = ""
                LookUpEditPantalla.EditValue = Nothing
                TempGridCheckMarkCampos.ClearSelection()

            Else

                MessageBox.Show("No se ha seleccionado una comlumna.", "Confirmar", MessageBoxButtons.OK)

            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonConfirmarCampo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SimpleButtonCancelarCampos_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelarCampos.Click
        Try
            ' Closes the panel and restores the buttons and navigation exactly as Confirm does,
            ' without touching ListFieldsBookInfo.
            TempGridCheckMarkCampos.ClearSelection()

            LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            SimpleButtonNuevoCampo.Enabled = True
            SimpleButtonELiminarCampo.Enabled = True
            SimpleButtonModificarCampo.Enabled = True
            SimpleButtonConfirmarCampo.Visible = False
            SimpleButtonCancelarCampos.Visible = False
            WizardControl1.Pages(2).AllowNext = True
            WizardControl1.Pages(2).AllowBack = True

            TextEditNombreBD.EditValue = ""
            LookUpEditPantalla.EditValue = Nothing
            NuevoCampo = False

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonCancelarCampos_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageCampos_PageValidating(sender As Object, e As DevExpress.XtraWizard.WizardPageValidatingEventArgs) Handles WizardPageCampos.PageValidating
        Try

            ' Only forward moves are checked, so Back still works with an empty list. Setting
            ' Valid to False keeps the wizard on this page and shows ErrorText.
            If e.Direction = DevExpress.XtraWizard.Direction.Forward AndAlso ListFieldsBookInfo.Count = 0 Then

                e.ErrorText = "No se ha capturado campos a visualizar"
                e.Valid = False
                Exit Sub

            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageCampos_PageValidating: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    Private Sub SimpleButtonModificarCampo_Click(sender As Object, e As EventArgs) Handles SimpleButtonModificarCampo.Click
        Try


            ' Exactly one checked row is required because the form loads a single entry for
            ' editing.
            If TempGridCheckMarkCampos.SelectedCount > 1 Then

                MessageBox.Show("Solo se puede modificar un registro ala vez", "Modificar", MessageBoxButtons.OK)
                Return

            ElseIf TempGridCheckMarkCampos.SelectedCount = 0 Then

                MessageBox.Show("Debe seleccionar un registro.", "Modificar", MessageBoxButtons.OK)
                Return

            End If

            ' Same locking as New, but the lookup is made read-only so the column itself cannot
            ' change and only its title flag can be edited.
            WizardControl1.Pages(2).AllowNext = False
            WizardControl1.Pages(2).AllowBack = False
            LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

            SimpleButtonNuevoCampo.Enabled = False
            SimpleButtonELiminarCampo.Enabled = False
            SimpleButtonConfirmarCampo.Visible = True
            SimpleButtonCancelarCampos.Visible = True

            LookUpEditPantalla.ReadOnly = True
            LookUpEditPantalla.BackColor = Color.White

            ' Fills the edit controls from the checked row. TextEditNombreBD is later the key
            ' Confirm uses to find this entry again.
            Dim BookFieldsInfo As CLS_iCIcloFieldsBookDD_Info = DirectCast(TempGridCheckMarkCampos.GetSelectedRow(0), CLS_iCIcloFieldsBookDD_Info)

            LookUpEditPantalla.EditValue = BookFieldsInfo.NombreBD
            TextEditNombreBD.EditValue = BookFieldsInfo.NombreBD
            CheckEditTitulo.Checked = BookFieldsInfo.Titulo

            SimpleButtonModificarCampo.Enabled = False
            ' Modify is disabled here as well and is re-enabled only by Confirm or Cancel.
            ModificarCampo = True

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonModificarCampo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub WizardPageCampos_PageCommit(sender As Object, e As EventArgs) Handles WizardPageCampos.PageCommit
        Try

            Dim BookBal As New CLS_Book

            Dim EstacionInicioInfo, EstacionFinInfo As CLS_iCicloConfigEstacionesInfo

            ' An existing list only gets the stations it lacks, while an empty list gets both a
            ' start and an end station.
            If ListEstacionesInfo IsNot Nothing And ListEstacionesInfo.Count > 0 Then

                ' Stations are matched by their EstacionInicio and EstacionFinal flags, not by
                ' Clave, so a start station is added only when none is flagged.
                Dim Rs = ListEstacionesInfo.FindAll(Function(x) x.EstacionInicio)

                If Rs IsNot Nothing AndAlso Rs.Count = 0 Then

                    EstacionInicioInfo = New CLS_iCicloConfigEstacionesInfo
                    EstacionInicioInfo.ClaveCicloEstacion = TextEditClaveCiclo.EditValue
                    EstacionInicioInfo.Clave = "EST-INICIO"
                    EstacionInicioInfo.Nombre = "Inicio"
                    EstacionInicioInfo.Descripcion = "Inicio"
                    EstacionInicioInfo.BookId = ButtonEditBook.Tag
                    ' The start station always gets order 1, whatever orders the existing stations
                    ' already have.
                    EstacionInicioInfo.OrdenEstacion = 1
                    EstacionInicioInfo.SeguirOrden = True
                    EstacionInicioInfo.EstacionInicio = True
                    ListEstacionesInfo.Add(EstacionInicioInfo)

                End If

                ' The search is repeated after the start station may have been added, so that
                ' station counts when the highest order is taken below.
                Rs = ListEstacionesInfo.FindAll(Function(x) x.EstacionFinal)

                If Rs IsNot Nothing AndAlso Rs.Count = 0 Then
                    ' The end station goes one past the highest existing order: with stations
                    ' ordered 1, 2 and 3 it gets 4.
                    Dim Temp = ListEstacionesInfo.OrderByDescending(Function(x) x.OrdenEstacion).FirstOrDefault.OrdenEstacion

                    EstacionFinInfo = New CLS_iCicloConfigEstacionesInfo
                    EstacionFinInfo.ClaveCicloEstacion = TextEditClaveCiclo.EditValue
                    EstacionFinInfo.Clave = "EST-FIN"
                    EstacionFinInfo.Nombre = "Fin"
                    EstacionFinInfo.Descripcion = "Fin"
                    EstacionFinInfo.BookId = ButtonEditBook.Tag
                    EstacionFinInfo.OrdenEstacion = Temp + 1
                    EstacionFinInfo.SeguirOrden = True
                    EstacionFinInfo.EstacionFinal = True
                    ListEstacionesInfo.Add(EstacionFinInfo)

                End If


            Else

                EstacionInicioInfo = New CLS_iCicloConfigEstacionesInfo
                EstacionInicioInfo.ClaveCicloEstacion = TextEditClaveCiclo.EditValue
                EstacionInicioInfo.Clave = "EST-INICIO"
                EstacionInicioInfo.Nombre = "Inicio"
                EstacionInicioInfo.Descripcion = "Inicio"
                EstacionInicioInfo.BookId = ButtonEditBook.Tag
                EstacionInicioInfo.OrdenEstacion = 1
                EstacionInicioInfo.SeguirOrden = True
                EstacionInicioInfo.EstacionInicio = True
                ListEstacionesInfo.Add(EstacionInicioInfo)

                ' Here the list holds only the start station just added, so Temp is 1 and the end
                ' station gets order 2.
                Dim Temp = ListEstacionesInfo.OrderByDescending(Function(x) x.OrdenEstacion).FirstOrDefault.OrdenEstacion

                EstacionFinInfo = New CLS_iCicloConfigEstacionesInfo
                EstacionFinInfo.ClaveCicloEstacion = TextEditClaveCiclo.EditValue
                EstacionFinInfo.Clave = "EST-FIN"
                EstacionFinInfo.Nombre = "Fin"
                EstacionFinInfo.Descripcion = "Fin"
                EstacionFinInfo.BookId = ButtonEditBook.Tag
                EstacionFinInfo.OrdenEstacion = Temp + 1
                EstacionFinInfo.SeguirOrden = True
                EstacionFinInfo.EstacionFinal = True
                ListEstacionesInfo.Add(EstacionFinInfo)

            End If

            ' ToList makes a sorted copy before Clear; a deferred query over the same list would
            ' be emptied by the Clear. OrderBy is stable, so a station that already had order 1
            ' stays ahead of the added start station. The same list object is refilled rather than
            ' replaced, and then the stations grid is redrawn.
            Dim EstacionesOrdenadas = ListEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion).ToList
            ListEstacionesInfo.Clear()
            ListEstacionesInfo.AddRange(EstacionesOrdenadas)
            GridControlEstaciones.RefreshDataSource()

        Catch ex As Exception
            MessageBox.Show(String.Format("WizardPageCampos_PageCommit: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

End Class
