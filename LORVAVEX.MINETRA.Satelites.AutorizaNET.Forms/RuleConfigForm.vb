' Edits one routing rule for a station of a cycle: a rule key, a later destination station, a
' description, and a grid of detail rows, each a condition on a book field, from which the
' business layer builds the rule's filter string. The caller sets the public properties before
' showing the form, and supplies NuevaRegla when AccionCiclo is Actualizar. NuevaRegla.Detalle is
' the grid's data source and the list that every handler edits. New adds one pending row with a
' negative id and locks the detail buttons; the detail Accept validates it and Cancel removes it;
' the toolbar Aceptar saves the rule and closes with OK. Any other close ends with
' DialogResult.Cancel.
Imports System.ComponentModel
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls


Public Class RuleConfigForm

    ''' <summary>
    ''' Check-box row selector used by SimpleButtonEliminar. Load replaces this instance with one
    ''' bound to GridViewDET.
    ''' </summary>
    Private TempGridCheckMark As New WinForms.Common.GridCheckBoxRowSelector 'Para seleccionar registros
    Private ReglasBAL As New CLS_iCicloReglasBAL
    Private FuncionesBAL As New CLS_FuncionesBAL
    Private _ClaveEstacion As String
    Private _ListaReglasInfo As New List(Of CLS_iCicloReglasInfo)
    Public NuevaListaReglasInfo As New List(Of CLS_iCicloReglasInfo)
    ''' <summary>
    ''' Holds every detail row created by SimpleButtonNuevo. Rows leave it again on delete or
    ''' cancel, in step with NuevaRegla.Detalle. The toolbar Aceptar refuses to save when both this
    ''' list and ListaReglasInfo are empty.
    ''' </summary>
    Public ListDet As New List(Of CLS_iCicloReglasDETInfo)
    Public ListDetEliminar As New List(Of CLS_iCicloReglasDETInfo)


    ''' <summary>
    ''' The rule being edited. In update mode the caller must set it before Load, which reads its
    ''' fields. Otherwise it stays Nothing until the first New creates it from the editors. After an
    ''' OK result the caller can read the saved Id from it.
    ''' </summary>
    Public NuevaRegla As CLS_iCicloReglasInfo
    Private _BookName As String
    ''' <summary>
    ''' Template fields of the book named by BookName. Loaded once in Load and searched again
    ''' whenever a field is picked for a detail row.
    ''' </summary>
    Private Fields As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection
    Private FieldInfo As CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields
    Private temp As New List(Of CLS_iCicloReglasDETInfo)
    Private _ListaEstacionesInfo As New List(Of CLS_iCicloConfigEstacionesInfo)
    Dim DtDet As New DataTable
    Dim IdDet As Integer = 0
    ''' <summary>
    ''' Always holds the id of the row most recently added. Accept and Cancel act on that row only.
    ''' </summary>
    Dim IdDetTMP As Integer = 0
    Dim Field As New CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields
    Private _OrdenEntrga As Integer
    Private _AccionCiclo As CLS_EnumInfo.AccionesCiclo
    ''' <summary>
    ''' Carries the reason a rule key failed, from TextEditClave_Validating to
    ''' TextEditClave_InvalidValue. The second handler turns it into the message shown and resets it
    ''' to NoError.
    ''' </summary>
    Private ErroresCiclo As String = String.Empty
    ''' <summary>
    ''' Set only by the toolbar Aceptar before saving. FormClosed reads it to decide whether the OK
    ''' result may stand.
    ''' </summary>
    Private Guardar As Boolean = False
    Private _ReglaInfo As New CLS_iCicloReglasInfo
    Private _AccionCicloPrincipal As CLS_EnumInfo.AccionesCiclo
    Private _ClaveCiclo As String

#Region "Propiedades"
    Public Property ClaveEstacion As String
        Get
            Return _ClaveEstacion
        End Get
        Set(value As String)
            _ClaveEstacion = value
        End Set
    End Property

    ''' <summary>
    ''' Rules that already exist for this cycle. ValidateKey rejects a new key that repeats one of
    ''' them at the same station.
    ''' </summary>
    Public Property ListaReglasInfo As List(Of CLS_iCicloReglasInfo)
        Get
            Return _ListaReglasInfo
        End Get
        Set(value As List(Of CLS_iCicloReglasInfo))
            _ListaReglasInfo = value
        End Set
    End Property

    Public Property BookName As String
        Get
            Return _BookName
        End Get
        Set(value As String)
            _BookName = value
        End Set
    End Property

    ''' <summary>
    ''' Candidate destination stations. Load filters them by OrdenEstacion relative to the current
    ''' station before binding them to LookUpEditEstaciones.
    ''' </summary>
    Public Property ListaEstacionesInfo As List(Of CLS_iCicloConfigEstacionesInfo)
        Get
            Return _ListaEstacionesInfo
        End Get
        Set(value As List(Of CLS_iCicloConfigEstacionesInfo))
            _ListaEstacionesInfo = value
        End Set
    End Property

    Public Property OrdenEntrga As Integer
        Get
            Return _OrdenEntrga
        End Get
        Set(value As Integer)
            _OrdenEntrga = value
        End Set
    End Property

    ''' <summary>
    ''' Actualizar makes Load fill the editors from NuevaRegla. Nuevo makes the toolbar Cancelar
    ''' delete the stored rule by its Id.
    ''' </summary>
    Public Property AccionCiclo As CLS_EnumInfo.AccionesCiclo
        Get
            Return _AccionCiclo
        End Get
        Set(value As CLS_EnumInfo.AccionesCiclo)
            _AccionCiclo = value
        End Set
    End Property

    Public Property ReglaInfo As CLS_iCicloReglasInfo
        Get
            Return _ReglaInfo
        End Get
        Set(value As CLS_iCicloReglasInfo)
            _ReglaInfo = value
        End Set
    End Property

    Public Property AccionCicloPrincipal As CLS_EnumInfo.AccionesCiclo
        Get
            Return _AccionCicloPrincipal
        End Get
        Set(value As CLS_EnumInfo.AccionesCiclo)
            _AccionCicloPrincipal = value
        End Set
    End Property

    Public Property ClaveCiclo As String
        Get
            Return _ClaveCiclo
        End Get
        Set(value As String)
            _ClaveCiclo = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Errors anywhere in loading are shown in a message box, and the form still opens. For
    ''' example, a missing NuevaRegla in update mode stops the remaining setup steps.
    ''' </summary>
    Private Sub RuleConfigForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name

            ' The lookup shows each field's Description but stores its FieldName in the row. The
            ' EditValueChanged handler matches on that FieldName.
            Fields = FuncionesBAL.GetFieldsBook(BookName)
            If Not Fields Is Nothing AndAlso Fields.Count > 0 Then
                'Llenar campos Lookupedit grid
                RepositoryItemLookUpEditCampos.DataSource = Fields
                RepositoryItemLookUpEditCampos.DisplayMember = "Description"
                RepositoryItemLookUpEditCampos.ValueMember = "FieldName"

            End If

            ' In update mode the key is always locked, whichever action the main cycle form is in.
            ' The rule key therefore cannot change once the rule exists.
            If AccionCiclo = CLS_EnumInfo.AccionesCiclo.Actualizar Then
                If AccionCicloPrincipal = CLS_EnumInfo.AccionesCiclo.Consultar Then
                    TextEditClave.Enabled = False
                End If
                TextEditClave.EditValue = NuevaRegla.Clave

                TextEditClave.Enabled = False
                MemoEditDescripcion.EditValue = NuevaRegla.FilterDescrip
                LookUpEditEstaciones.EditValue = NuevaRegla.ClaveEstacionDestino
                TextEditFiltro.EditValue = NuevaRegla.FilterString
            End If

            If Not NuevaRegla Is Nothing Then
                GridControlDET.DataSource = NuevaRegla.Detalle
            End If

            ' Destination choices are limited to stations ordered after the current one, and the
            ' current station is excluded by key.
            If Not ListaEstacionesInfo Is Nothing AndAlso ListaEstacionesInfo.Count > 0 Then

                ListaEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion)
                Dim cicloConfigEstacionesBal As New CLS_iCicloConfigEstacionesBAL
                ' Looks up the current station's own record by cycle and station key. Its
                ' OrdenEstacion is the lower bound for the choices, and its EstacionInicio flag
                ' picks the filter.
                Dim EstacionInfo As CLS_iCicloConfigEstacionesInfo = cicloConfigEstacionesBal.GetEntityObjectByCodeCycleAndCodeStation(ClaveCiclo, ClaveEstacion)
                ' A start station may not send straight to a final station. With the current
                ' station at order 2 and stations at orders 1, 3 and 4 (4 final), a start station
                ' gets only 3, while any other station gets 3 and 4.
                If EstacionInfo.EstacionInicio Then
                    LookUpEditEstaciones.Properties.DataSource = ListaEstacionesInfo.FindAll(Function(x) x.Clave <> ClaveEstacion And x.EstacionFinal = False And x.OrdenEstacion > EstacionInfo.OrdenEstacion).OrderBy(Function(x) x.OrdenEstacion)
                Else
                    LookUpEditEstaciones.Properties.DataSource = ListaEstacionesInfo.FindAll(Function(x) x.Clave <> ClaveEstacion And x.OrdenEstacion > EstacionInfo.OrdenEstacion).OrderBy(Function(x) x.OrdenEstacion)
                End If
                ' Display and value are both Clave, so LookUpEditEstaciones.Text is the station
                ' key. The save and New handlers copy that key into ClaveEstacionDestino.
                LookUpEditEstaciones.Properties.DisplayMember = "Clave"
                LookUpEditEstaciones.Properties.ValueMember = "Clave"
            End If

            'Llenamos los diferentes combos
            Dim operadordesc As String() = System.Enum.GetNames(GetType(CLS_EnumInfo.OperadoresLogicos))

            ' The logical-operator combo lists the enum member names of OperadoresLogicos as plain
            ' strings. These are the values stored in OperadorLogico.
            If Not operadordesc Is Nothing AndAlso operadordesc.Length > 0 Then
                For Each lis As String In operadordesc
                    RepositoryItemComboBoxOperador.Items.Add(lis)
                Next
            End If


            TempGridCheckMark = New WinForms.Common.GridCheckBoxRowSelector(GridViewDET)
            GridViewDET = GridControlDET.MainView ' definimos el mainview 
            ' The per-cell editor handler is attached here, not through Handles, so type-dependent
            ' editors apply only once Load has run.
            AddHandler GridViewDET.CustomRowCellEdit, AddressOf GridViewDET_CustomRowCellEdit

            ' Shows editor buttons in every cell, not only the focused one, so drop-downs are
            ' visible without first clicking the cell.
            GridViewDET.OptionsView.ShowButtonMode = ShowButtonModeEnum.ShowAlways
        Catch ex As Exception
            MessageBox.Show(String.Format("RuleConfigForm_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the rule with all its detail rows and closes with OK. Any exception, including the "no
    ''' rule" check below, shows a message and leaves the form open.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemAceptar.ItemClick
        Try
            If ListaReglasInfo.Count = 0 And ListDet.Count = 0 Then
                Throw New Exception("Debe agregar una Regla.")
            End If

            ' Set before saving so FormClosed does not overwrite the OK result.
            Guardar = True
            ' Negative ids come only from SimpleButtonNuevo and mark unsaved rows. They are reset
            ' to 0 before the list goes to ReglasBAL.Save.
            For Each cabecera As CLS_iCicloReglasDETInfo In NuevaRegla.Detalle
                If cabecera.IdDET < 0 Then
                    cabecera.IdDET = 0
                End If
            Next


            ' Destination and description are re-read from the editors, so edits made after the
            ' first New are still saved.
            NuevaRegla.ClaveEstacionDestino = LookUpEditEstaciones.Text
            NuevaRegla.FilterDescrip = MemoEditDescripcion.Text

            ' The id returned by Save is kept on NuevaRegla. The toolbar Cancelar uses it for
            ' deletion and the caller reads it after OK.
            Dim ruleId As Integer = ReglasBAL.Save(NuevaRegla)
            NuevaRegla.Id = ruleId

            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            MessageBox.Show(String.Format("RuleConfigForm_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new pending detail row. The toolbar Aceptar is disabled first, so the rule cannot be
    ''' saved while a row is being edited; the detail Accept or Cancel re-enables it.
    ''' </summary>
    Private Sub SimpleButtonNuevo_Click(sender As Object, e As EventArgs) Handles SimpleButtonNuevo.Click
        Try
            BarButtonItemAceptar.Enabled = False
            If String.IsNullOrEmpty(TextEditClave.Text) Then
                MessageBox.Show("No se ha capturado una clave de regla.", "Nuevo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If String.IsNullOrEmpty(LookUpEditEstaciones.Text) Then
                MessageBox.Show("No se ha seleccionado una estacion destino.", "Nuevo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Switches the detail buttons to edit mode. Only the pending row can now be accepted
            ' or cancelled, which is why the single IdDetTMP value is enough to find it.
            ToBlock()

            Dim BookInfo As CoreFoundation.eBook.EntityObjects.CLS_BookInfo = (New CoreFoundation.eBOOK.BusinessLayer.CLS_Book).GetBook(BookName)
            Dim NewDET As New CLS_iCicloReglasDETInfo
            ' The first New of a new rule builds NuevaRegla from the current editors and the
            ' book's TemplateId. The filter string starts empty.
            If NuevaRegla Is Nothing Then
                NuevaRegla = New CLS_iCicloReglasInfo
                NuevaRegla.ClaveCiclo = ClaveCiclo
                NuevaRegla.ClaveEstacion = ClaveEstacion
                NuevaRegla.ClaveEstacionDestino = LookUpEditEstaciones.Text
                NuevaRegla.Clave = TextEditClave.Text
                NuevaRegla.FilterDescrip = MemoEditDescripcion.Text
                NuevaRegla.TemplateId = BookInfo.TemplateId
                NuevaRegla.FilterString = ""
                NuevaRegla.Detalle = New List(Of CLS_iCicloReglasDETInfo)
            End If

            If NuevaRegla.Detalle Is Nothing Then
                NuevaRegla.Detalle = New List(Of CLS_iCicloReglasDETInfo)
            End If

            If Not NuevaRegla.Detalle Is Nothing Then
                NewDET.ClaveFiltro = ""
                NewDET.ClaveRegla = TextEditClave.Text
                ' Temporary ids count down from 0. The first row added gets -1 and the second gets
                ' -2, so they never clash with each other or with saved ids, which are not
                ' negative.
                IdDetTMP = IdDetTMP - 1
                NewDET.IdDET = IdDetTMP
                NewDET.Temporal = True
                NewDET.Temporal_2 = True
                ListDet.Add(NewDET)
                NuevaRegla.Detalle.Add(NewDET)
                GridControlDET.DataSource = NuevaRegla.Detalle

            End If
            GridControlDET.RefreshDataSource()

        Catch ex As Exception
            BarButtonItemAceptar.Enabled = True
            MessageBox.Show(String.Format("SimpleButtonNuevo_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen field's name, its type and its displayed description onto the focused
    ''' detail row. The type then decides the cell editors and the date normalisation in the other
    ''' grid handlers.
    ''' </summary>
    Private Sub RepositoryItemLookUpEditCampos_EditValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemLookUpEditCampos.EditValueChanged
        Try
            Dim cycleDETInfo As CLS_iCicloReglasDETInfo
            GridViewDET.GetFocusedDataRow()

            ' The grid is bound to a list of CLS_iCicloReglasDETInfo objects, so GetRow returns
            ' the row object itself and changes made here go straight into NuevaRegla.Detalle.
            cycleDETInfo = GridViewDET.GetRow(GridViewDET.FocusedRowHandle)
            ' If no template field matches the selected value, the row is left unchanged.
            For Each FieldsBAL As CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields In Fields
                If FieldsBAL.FieldName = sender.EditValue Then
                    cycleDETInfo.dbFieldNameType = FieldsBAL.FieldType
                    cycleDETInfo.dbFieldName = sender.EditValue
                    cycleDETInfo.dbDescFieldName = sender.text
                    GridControlDET.RefreshDataSource()
                    Exit For
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(String.Format("RepositoryItemLookUpEditCampos_EditValueChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the checked detail rows after confirmation, then clears the check marks.
    ''' </summary>
    Private Sub SimpleButtonEliminar_Click(sender As Object, e As EventArgs) Handles SimpleButtonEliminar.Click
        Try
            If TempGridCheckMark.SelectedCount >= 1 Then
                If MessageBox.Show("Desea eliminar los detalles seleccionados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' Walks the selection from the last index down to 0 for the count taken at the
                    ' start.
                    For i As Integer = TempGridCheckMark.SelectedCount - 1 To 0 Step -1
                        Dim RowDeleteDet As CLS_iCicloReglasDETInfo = TempGridCheckMark.GetSelectedRow(i)
                        If Not NuevaRegla.Detalle Is Nothing AndAlso NuevaRegla.Detalle.Count > 0 Then
                            ' Rows are removed by ClaveFiltro, not by id, so every row sharing the
                            ' selected row's filter key goes. For example, two unsaved rows still
                            ' holding the initial empty key are both removed when either one is
                            ' checked.
                            NuevaRegla.Detalle.RemoveAll(Function(x) x.ClaveFiltro = RowDeleteDet.ClaveFiltro)
                            ListDet.RemoveAll(Function(x) x.ClaveFiltro = RowDeleteDet.ClaveFiltro)
                            GridControlDET.DataSource = NuevaRegla.Detalle
                            GridControlDET.RefreshDataSource()

                            ' The filter string is rebuilt from the remaining rows after each
                            ' removal, so the text box always matches the list.
                            NuevaRegla.FilterString = ReglasBAL.GenerateFilterString2(NuevaRegla.Detalle)
                            TextEditFiltro.Text = NuevaRegla.FilterString
                        End If
                    Next
                    MessageBox.Show("Detalles Eliminados", "Eliminar", MessageBoxButtons.OK)
                    TempGridCheckMark.ClearSelection()
                End If
            Else
                MessageBox.Show("No se ha seleccionado Conexion a Eliminar", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonEliminar_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Discards the pending detail row opened by New. It then returns the buttons to idle and
    ''' rebuilds the filter string without that row.
    ''' </summary>
    Private Sub SimpleButtonCancelar_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelar.Click

        Try

            If Not NuevaRegla.Detalle Is Nothing AndAlso NuevaRegla.Detalle.Count > 0 Then
                ' Removes from both lists the row whose id equals IdDetTMP.
                NuevaRegla.Detalle.RemoveAll(Function(x) x.IdDET = IdDetTMP)
                ListDet.RemoveAll(Function(x) x.IdDET = IdDetTMP)
                NuevaRegla.FilterString = ReglasBAL.GenerateFilterString2(NuevaRegla.Detalle)
                AcceptAndCancelDetail()

                TempGridCheckMark.ClearSelection()
                TextEditFiltro.Text = NuevaRegla.FilterString
                GridControlDET.RefreshDataSource()
            End If
            ' Re-enabled even when Detalle is empty, so the rule can be saved again after a
            ' cancel.
            BarButtonItemAceptar.Enabled = True
        Catch ex As Exception
            BarButtonItemAceptar.Enabled = True
            MessageBox.Show(String.Format("SimpleButtonEliminar_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the pending row. It stays in the list, the filter string is rebuilt and the rule may
    ''' be saved. When validation fails the form stays in edit mode and saving stays disabled.
    ''' </summary>
    Private Sub SimpleButtonAceptar_Click(sender As Object, e As EventArgs) Handles SimpleButtonAceptar.Click
        Try
            If ValidateFields() Then
                AcceptAndCancelDetail()
                If Not NuevaRegla Is Nothing Then
                    NuevaRegla.FilterString = ReglasBAL.GenerateFilterString2(NuevaRegla.Detalle)
                    TextEditFiltro.Text = NuevaRegla.FilterString

                End If
                BarButtonItemAceptar.Enabled = True
            End If

        Catch ex As Exception
            BarButtonItemAceptar.Enabled = True
            MessageBox.Show(String.Format("SimpleButtonAceptar_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the editor for each DefaultValue and OperadorComparacion cell from the row's field
    ''' type, compared in upper case. A row with no field chosen yet has an empty type.
    ''' </summary>
    Private Sub GridViewDET_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim fieldtype As String = ""
            Dim cicloDetInfo As CLS_iCicloReglasDETInfo = DirectCast(view.GetRow(e.RowHandle), CLS_iCicloReglasDETInfo)
            fieldtype = If(cicloDetInfo.dbFieldNameType Is Nothing, "", cicloDetInfo.dbFieldNameType.ToString).ToUpper()
            Dim DefaultValue As String = If(cicloDetInfo.DefaultValue Is Nothing, "", cicloDetInfo.DefaultValue.ToString)
            If e.Column.FieldName = "DefaultValue" Then
                ' Text, file, key and not-yet-typed fields use the plain text editor. NUMERO is
                ' not listed and keeps the column's own editor.
                If fieldtype = "TEXTO".ToString.ToUpper Or String.IsNullOrEmpty(fieldtype) Or fieldtype = "ARCHIVO".ToString.ToUpper Or fieldtype = "CLAVE".ToString.ToUpper Then
                    e.RepositoryItem = RepositoryItemTextEditRepTextAndNumAndFile
                ElseIf fieldtype = "FECHA".ToString.ToUpper Then
                    RepositoryItemDateEditRepDate.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                    RepositoryItemDateEditRepDate.EditFormat.FormatString = "yyyy-MM-dd"
                    e.RepositoryItem = RepositoryItemDateEditRepDate
                ElseIf fieldtype = "SINO".ToString.ToUpper Then
                    e.RepositoryItem = RepositoryItemComboBoxRepBit
                End If
            End If

            ' A fresh combo is built on every call, with comparators that suit the type. NUMERO
            ' gets seven (no "Similar a"), FECHA six, ARCHIVO three and SINO two.
            If e.Column.FieldName = "OperadorComparacion" Then
                If fieldtype = "TEXTO".ToString.ToUpper Or fieldtype = "CLAVE".ToString.ToUpper Then
                    RepositoryItemComboBoxComparador = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
                    RepositoryItemComboBoxComparador.Items.Add("Igual a")
                    RepositoryItemComboBoxComparador.Items.Add("Mayor que")
                    RepositoryItemComboBoxComparador.Items.Add("Menor que")
                    RepositoryItemComboBoxComparador.Items.Add("Mayor o igual")
                    RepositoryItemComboBoxComparador.Items.Add("Menor o igual")
                    RepositoryItemComboBoxComparador.Items.Add("Diferente a")
                    RepositoryItemComboBoxComparador.Items.Add("Similar a")
                    RepositoryItemComboBoxComparador.Items.Add("En la lista")
                ElseIf fieldtype = "NUMERO".ToString.ToUpper Then
                    RepositoryItemComboBoxComparador = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
                    RepositoryItemComboBoxComparador.Items.Add("Igual a")
                    RepositoryItemComboBoxComparador.Items.Add("Mayor que")
                    RepositoryItemComboBoxComparador.Items.Add("Menor que")
                    RepositoryItemComboBoxComparador.Items.Add("Mayor o igual")
                    RepositoryItemComboBoxComparador.Items.Add("Menor o igual")
                    RepositoryItemComboBoxComparador.Items.Add("Diferente a")
                    RepositoryItemComboBoxComparador.Items.Add("En la lista")
                ElseIf fieldtype = "ARCHIVO".ToString.ToUpper Then
                    RepositoryItemComboBoxComparador = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
                    RepositoryItemComboBoxComparador.Items.Add("Igual a")
                    RepositoryItemComboBoxComparador.Items.Add("Diferente a")
                    RepositoryItemComboBoxComparador.Items.Add("En la lista")
                ElseIf fieldtype = "SINO".ToString.ToUpper Then
                    RepositoryItemComboBoxComparador = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
                    RepositoryItemComboBoxComparador.Items.Add("Igual a")
                    RepositoryItemComboBoxComparador.Items.Add("Diferente a")
                ElseIf fieldtype = "FECHA".ToString.ToUpper Then
                    RepositoryItemComboBoxComparador = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
                    RepositoryItemComboBoxComparador.Items.Add("Igual a")
                    RepositoryItemComboBoxComparador.Items.Add("Mayor que")
                    RepositoryItemComboBoxComparador.Items.Add("Menor que")
                    RepositoryItemComboBoxComparador.Items.Add("Mayor o igual")
                    RepositoryItemComboBoxComparador.Items.Add("Menor o igual")
                    RepositoryItemComboBoxComparador.Items.Add("Diferente a")
                End If

                ' For a type not listed above, including an empty one, no new combo is built. The
                ' cell then gets whichever combo instance the field last held.
                e.RepositoryItem = RepositoryItemComboBoxComparador
                ' Disabling the text editor limits the cell to the listed comparators, so
                ' OperadorComparacion holds only one of those strings.
                RepositoryItemComboBoxComparador.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("GridViewDET_CustomRowCellEdit: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a non-empty rule key in a fixed order, and the first failure wins. An empty key
    ''' passes here; SimpleButtonNuevo rejects it instead.
    ''' </summary>
    Private Sub TextEditClave_Validating(sender As Object, e As CancelEventArgs) Handles TextEditClave.Validating
        If Not String.IsNullOrEmpty(TextEditClave.EditValue) Then
            ' Length is checked before anything else. "AB" fails as too short even if it is also
            ' in use.
            If TextEditClave.EditValue.ToString.Length < 6 Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.LongitudRegla
                'Validacion para el caracter inicial
            ElseIf Not ReglasBAL.ValidateRuleKey(TextEditClave.EditValue, ClaveEstacion, ClaveCiclo) Or Not ValidateKey() Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.LongitudRegla2
            ElseIf Char.IsDigit(Mid(TextEditClave.EditValue, 1, 1)) Or Mid(TextEditClave.EditValue, 1, 1) = "_" Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.LetraInicial
            Else
                e.Cancel = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Raised when Validating cancels. It maps the stored reason to the message shown on the editor
    ''' and then clears the reason, so a later failure starts fresh.
    ''' </summary>
    Private Sub TextEditClave_InvalidValue(sender As Object, e As InvalidValueExceptionEventArgs) Handles TextEditClave.InvalidValue
        If ErroresCiclo = CLS_EnumInfo.TiposErrores.LongitudRegla2 Then
            e.ErrorText = "Clave ya esta siendo usada"
            ErroresCiclo = CLS_EnumInfo.TiposErrores.NoError
        ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.LetraInicial Then
            e.ErrorText = "La clave debe Iniciar con letra"
            ErroresCiclo = CLS_EnumInfo.TiposErrores.NoError
        ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.LongitudRegla Then
            e.ErrorText = "Tamaño minimo 6 caracteres"
            ErroresCiclo = CLS_EnumInfo.TiposErrores.NoError
        End If
    End Sub

    ''' <summary>
    ''' Any DefaultValue that parses as a date is shown as yyyy-MM-dd, whatever the field type, so a
    ''' text value that happens to parse as a date is shown reformatted. A null value throws inside
    ''' the empty Catch and keeps the default text.
    ''' </summary>
    Private Sub GridViewDET_CustomColumnDisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs) Handles GridViewDET.CustomColumnDisplayText
        If e.Column.FieldName = "DefaultValue" Then
            Try
                Dim fecha As DateTime = DateTime.MinValue

                If (DateTime.TryParse(e.Value.ToString(), fecha)) Then
                    e.DisplayText = fecha.ToString("yyyy-MM-dd")
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' NoAction stops the grid from showing its own dialog for an invalid row. Problems are
    ''' reported through column errors and ValidateFields instead.
    ''' </summary>
    Private Sub GridViewDET_InvalidRowException(sender As Object, e As DevExpress.XtraGrid.Views.Base.InvalidRowExceptionEventArgs) Handles GridViewDET.InvalidRowException
        e.ExceptionMode = DevExpress.XtraEditors.Controls.ExceptionMode.NoAction
    End Sub

    ''' <summary>
    ''' Validates a changed filter key and normalises date defaults. Column errors set here make
    ''' ValidateFields refuse the row through HasColumnErrors.
    ''' </summary>
    Private Sub GridViewDET_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles GridViewDET.CellValueChanged

        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim cicloDetInfo As CLS_iCicloReglasDETInfo = DirectCast(view.GetRow(e.RowHandle), CLS_iCicloReglasDETInfo)
            Dim ClaveDet As String = If(cicloDetInfo.ClaveFiltro Is Nothing, "", cicloDetInfo.ClaveFiltro.ToString)
            Dim fieldtype As String = If(cicloDetInfo.dbFieldNameType Is Nothing, "", cicloDetInfo.dbFieldNameType.ToString)
            Dim idDetalle As String = cicloDetInfo.IdDET.ToString
            Dim operador As String = If(cicloDetInfo.OperadorLogico Is Nothing, "", cicloDetInfo.OperadorLogico.ToString)
            ' A new key must have at least six characters, start with a letter, and be unique
            ' among this rule's other rows and in the business layer. Setting the error to an
            ' empty string clears it.
            If e.Column.FieldName = "ClaveFiltro" Then
                'Aqui validar clave
                If String.IsNullOrEmpty(ClaveDet) Or ClaveDet.Length < 6 Then 'Clave Vacia
                    view.SetColumnError(view.Columns("Clave"), "Tamaño minimo 6 caracteres")
                ElseIf Char.IsDigit(Mid(ClaveDet, 1, 1)) Or Mid(ClaveDet, 1, 1) = "_" Then 'la primer letra es digito
                    view.SetColumnError(view.Columns("Clave"), "La clave debe Iniciar con letra")
                ElseIf Not ValidateDetailKey(ClaveDet, TextEditClave.EditValue, cicloDetInfo.IdDET) Or Not ReglasBAL.ValidateDetailKey(TextEditClave.EditValue, ClaveDet, ClaveEstacion, ClaveCiclo) Then
                    view.SetColumnError(view.Columns("Clave"), "Clave ya esta siendo usada")
                Else
                    view.SetColumnError(view.Columns("Clave"), "")
                End If
            End If

            Dim datetstos As DateTime = DateTime.MinValue
            ' Runs after any cell change on a date row, not only on DefaultValue, so the stored
            ' default is always rewritten in yyyy-MM-dd form.
            If fieldtype.ToUpper = "FECHA".ToString.ToUpper Then   'VALIDAR SI ES FECHA
                If NuevaRegla.Detalle IsNot Nothing AndAlso NuevaRegla.Detalle.Count > 0 Then

                    For Each det As CLS_iCicloReglasDETInfo In NuevaRegla.Detalle
                        If det.IdDET = cicloDetInfo.IdDET Then
                            If det.DefaultValue Is Nothing Then
                                det.DefaultValue = ""
                            End If
                            ' When parsing fails, TryParse leaves DateTime.MinValue, so a
                            ' non-empty value that is not a date is stored as "0001-01-01". An
                            ' empty value stays empty.
                            DateTime.TryParse(det.DefaultValue.ToString(), datetstos)
                            If Not String.IsNullOrEmpty(det.DefaultValue.ToString()) Then
                                det.DefaultValue = datetstos.ToString("yyyy-MM-dd")
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("GridViewDET_CellValueChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' After confirmation the dialog closes with Cancel; answering No leaves the form open with
    ''' nothing changed.
    ''' </summary>
    Private Sub BarButtonItemCancelar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemCancelar.ItemClick
        If (MessageBox.Show("Desea cancelar, se perderan los cambios realizados?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
            ' For a new rule, the stored rule and its details are deleted by NuevaRegla.Id before
            ' closing. With no detail row added yet, there is no rule to delete.
            If AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo AndAlso NuevaRegla IsNot Nothing Then
                ReglasBAL.Delete(NuevaRegla.Id)
                ReglasBAL.DeleteDetail(NuevaRegla.Id)
            End If
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Any close not preceded by a save reports Cancel to the caller, including closing from the
    ''' title bar.
    ''' </summary>
    Private Sub RuleConfigForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        If Not Guardar Then
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Returns the detail buttons to idle: New and Delete are available, and Accept and Cancel are
    ''' hidden and disabled. ToBlock is its exact opposite.
    ''' </summary>
    Private Sub AcceptAndCancelDetail()


        Try
            SimpleButtonNuevo.Enabled = True
            SimpleButtonCancelar.Enabled = False
            SimpleButtonAceptar.Enabled = False

            SimpleButtonEliminar.Enabled = True
            SimpleButtonCancelar.Visible = False
            SimpleButtonAceptar.Visible = False

        Catch ex As Exception
            MessageBox.Show(String.Format("AcceptAndCancelDetail: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Puts the detail buttons into edit mode for the pending row: New and Delete are locked, and
    ''' Accept and Cancel are shown and enabled.
    ''' </summary>
    Private Sub ToBlock()
        Try
            SimpleButtonNuevo.Enabled = False
            SimpleButtonCancelar.Enabled = True
            SimpleButtonAceptar.Enabled = True
            SimpleButtonEliminar.Enabled = False
            SimpleButtonCancelar.Visible = True
            SimpleButtonAceptar.Visible = True
        Catch ex As Exception
            MessageBox.Show(String.Format("AcceptAndCancelDetail: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#Region "Metodos"
    ''' <summary>
    ''' Validates only the pending row, found by IdDetTMP. It returns False with no message when
    ''' Detalle is empty, and with an error message if that row is missing, because reading its
    ''' fields then throws.
    ''' </summary>
    Private Function ValidateFields() As Boolean
        Try
            Dim templateField As New CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields()

            If Not NuevaRegla.Detalle Is Nothing AndAlso NuevaRegla.Detalle.Count > 0 Then
                Dim det As CLS_iCicloReglasDETInfo = NuevaRegla.Detalle.FindAll(Function(x) x.IdDET = IdDetTMP).FirstOrDefault
                Dim clave As String = If(det.ClaveFiltro Is Nothing, "", det.ClaveFiltro.ToString)
                Dim campo As String = If(det.dbDescFieldName Is Nothing, "", det.dbDescFieldName.ToString)
                Dim operador As String = If(det.OperadorLogico Is Nothing, "", det.OperadorLogico.ToString)
                Dim comparador As String = If(det.OperadorComparacion Is Nothing, "", det.OperadorComparacion.ToString)
                Dim defvalue As String = If(det.DefaultValue Is Nothing, "", det.DefaultValue.ToString)

                ' Column errors from CellValueChanged are checked first, so a duplicate or
                ' malformed key blocks the row even though the checks below would pass.
                If GridViewDET.HasColumnErrors Then
                    MessageBox.Show("Algun Dato no se ha Capturado Correctamente.", "Validar", MessageBoxButtons.OK)
                    Return False
                End If

                If String.IsNullOrEmpty(clave) Or clave.Length < 6 Then
                    MessageBox.Show("No se ha capturado la clave del filtro o contiene un formato invalido.", "Validar", MessageBoxButtons.OK)
                    Return False
                End If

                If String.IsNullOrEmpty(campo) Then
                    MessageBox.Show("No se ha seleccionado el campo para el filtro.", "Validar", MessageBoxButtons.OK)
                    Return False
                End If

                ' The logical operator may be empty only on the rule's first detail row. Every
                ' later row must join the previous one with an operator.
                If String.IsNullOrEmpty(operador) And Not NuevaRegla.Detalle.IndexOf(det) = 0 Then
                    MessageBox.Show("No se ha seleccionado un operador.", "Validar", MessageBoxButtons.OK)
                    Return False
                End If

                If String.IsNullOrEmpty(comparador) Then
                    MessageBox.Show("No se ha seleccionado un comparador.", "Validar", MessageBoxButtons.OK)
                    Return False
                End If

                If String.IsNullOrEmpty(defvalue) Then
                    MessageBox.Show("No se ha capturado el valor default.", "Validar", MessageBoxButtons.OK)
                    Return False
                End If
                Return True


            End If
            ' Reached only when Detalle is null or empty.
            Return False
        Catch ex As Exception
            MessageBox.Show(String.Format("ValidateFields: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when another row of the same rule already uses ClaveDet. The row being edited
    ''' (IdDetalle) is not counted.
    ''' </summary>
    Private Function ValidateDetailKey(ClaveDet As String, ClaveRegla As String, IdDetalle As Integer) As Boolean
        Try
            ' If Detalle is null or empty the block is skipped and the function returns the
            ' default False, which CellValueChanged reports as a key in use. The row being edited
            ' is normally in Detalle, so the list is not empty.
            If Not NuevaRegla.Detalle Is Nothing AndAlso NuevaRegla.Detalle.Count > 0 Then
                Dim det As List(Of CLS_iCicloReglasDETInfo) = NuevaRegla.Detalle.FindAll(Function(x) x.ClaveFiltro = ClaveDet And x.ClaveRegla = ClaveRegla And x.IdDET <> IdDetalle)
                If Not det Is Nothing AndAlso det.Count > 0 Then
                    Return False
                End If
                Return True
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("ValidateDetailKey: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when no rule in ListaReglasInfo has the typed key at this station. Keys used at other
    ''' stations do not count, and a null list ends in the Catch with False.
    ''' </summary>
    Private Function ValidateKey() As Boolean
        Try
            Dim Bscrule As List(Of CLS_iCicloReglasInfo) = ListaReglasInfo.FindAll(Function(x) x.Clave = TextEditClave.EditValue And x.ClaveEstacion = ClaveEstacion)
            If Not Bscrule Is Nothing AndAlso Bscrule.Count > 0 Then
                Return False
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(String.Format("ValidateKey: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function


#End Region


End Class
