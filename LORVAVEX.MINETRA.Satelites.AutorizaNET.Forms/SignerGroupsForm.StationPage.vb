' Drives the station page of a signer-groups wizard. The caller sets the public properties before
' the form loads, and the load handler branches on AccionCiclo. For a new station it builds an
' empty EstacionInfo with defaults; to edit or view one it copies NuevaEstacionInfo in and binds
' that station's signer groups. Code validation works in two steps: Validating records an error
' kind in ErroresCiclo, and InvalidValue turns it into a message and clears it. Committing the
' page writes EstacionInfo back into NuevaEstacionInfo for the caller.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.Common

Partial Public Class SignerGroupsForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region "[Propiedades]"
    ''' <summary>
    ''' Selects the Nuevo, Editar or Ver path in the load handler, and validation checks it again.
    ''' Set it before the form is shown.
    ''' </summary>
    Public Property AccionCiclo As CLS_EnumInfo.AccionesCiclo
        Get
            Return _AccionCiclo
        End Get
        Set(value As CLS_EnumInfo.AccionesCiclo)
            _AccionCiclo = value
        End Set
    End Property
    Public Property IdEstacion As Integer
        Get
            Return _IdEstacion
        End Get
        Set(value As Integer)
            _IdEstacion = value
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
    ''' <summary>
    ''' Id de bol a crear y aplicar
    ''' </summary>
    Public Property BookId As Integer
        Get
            Return _BookId
        End Get
        Set(value As Integer)
            _BookId = value
        End Set
    End Property
    ''' <summary>
    ''' Nombre del libro a crear y aplicar.
    ''' </summary>
    Public Property BookName As String
        Get
            Return _BookName
        End Get
        Set(value As String)
            _BookName = value
        End Set
    End Property

    ''' <summary>
    ''' Used both ways: it is the station read in Editar and Ver mode, and it is overwritten with
    ''' EstacionInfo when the station page commits.
    ''' </summary>
    Public Property NuevaEstacionInfo As CLS_iCicloConfigEstacionesInfo
        Get
            Return _NuevaEstacionInfo
        End Get
        Set(value As CLS_iCicloConfigEstacionesInfo)
            _NuevaEstacionInfo = value
        End Set
    End Property
    ''' <summary>
    ''' Load calls Count on this list in Nuevo mode, so it must be assigned before a new station is
    ''' created.
    ''' </summary>
    Public Property ListaEstacionesOrigenIno As List(Of CLS_iCicloConfigEstacionesInfo)
        Get
            Return _ListaEstacionesOrigenIno
        End Get
        Set(value As List(Of CLS_iCicloConfigEstacionesInfo))
            _ListaEstacionesOrigenIno = value
        End Set
    End Property

    Public Property NuevaEstacion As Boolean
        Get
            Return _NuevaEstacion
        End Get
        Set(value As Boolean)
            _NuevaEstacion = value
        End Set
    End Property
    Public Property EditarEstacion As Boolean
        Get
            Return _EditarEstacion
        End Get
        Set(value As Boolean)
            _EditarEstacion = value
        End Set
    End Property


#End Region

    Private Sub SignerGroupsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormNameBarStaticItem.Caption = Me.Name
        ErroresCiclo = Nothing

        ' Nuevo starts from an empty station with zero minimum signatures and a zero time limit.
        If AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo Then
            EstacionInfo = New CLS_iCicloConfigEstacionesInfo
            TextEditMinFirmas.EditValue = 0
            ' This reads CheckEditOrden before the line further down clears it, so the
            ' minimum-signature field follows the checkbox state the form had before the reset.
            If CheckEditOrden.Checked = False Then
                TextEditMinFirmas.Enabled = True
            Else
                TextEditMinFirmas.Enabled = False
            End If
            SpinEditOrdenEstacion.Enabled = True
            TextEditOrdenEntrega.Enabled = True
            TextEditTiempoLimite.EditValue = 0
            CheckEditOrden.Checked = False
            ' A new order is proposed only when other stations exist; otherwise the spin editor
            ' keeps its designer value.
            If ListaEstacionesOrigenIno.Count > 0 Then
                SpinEditOrdenEstacion.Text = NuevoOrdenEstacion()
            End If
            CheckEditEjectProcess.Checked = True

        ElseIf AccionCiclo = CLS_EnumInfo.AccionesCiclo.Editar Or AccionCiclo = CLS_EnumInfo.AccionesCiclo.Ver Then
            ' In Editar and Ver the caller's station becomes the working EstacionInfo before
            ' LoadEstacion fills the controls from it.
            EstacionInfo = NuevaEstacionInfo
            LoadEstacion()
            ' Groups are sorted by OrdenEntrega before filtering, so the grid lists them in
            ' delivery order. FindAll then keeps only groups whose ClaveCiclo matches this form
            ' and whose ClaveEstacion matches the loaded station.
            Dim GruposOrdenados As List(Of CLS_iCicloConfigGruposFirmantesInfo) = ListGruposFirmantes.OrderBy(Function(x) x.OrdenEntrega).ToList()
            GruposFirmantesGridControl.DataSource = GruposOrdenados.FindAll(Function(x) x.ClaveCiclo = Me.ClaveCiclo And x.ClaveEstacion = EstacionInfo.Clave)
            GruposFirmantesGridControl.RefreshDataSource()
            GruposFirmantesGridView.ExpandAllGroups()
            ' An existing station keeps its book, station code and group key fixed; only its other
            ' settings can change.
            BookIdButtonEdit.Enabled = False
            CodeTextEdit.Enabled = False
            TextEditClaveGrupo.Enabled = False
            If CheckEditOrden.Checked = False Then
                TextEditMinFirmas.Enabled = True
            Else
                TextEditMinFirmas.Enabled = False
            End If
        End If

        ' The cycle key can be typed only when none was supplied; a prefilled key stays read-only.
        If String.IsNullOrEmpty(ButtonEditClaveCiclo.Text) Then
            ButtonEditClaveCiclo.Enabled = True
        Else
            ButtonEditClaveCiclo.Enabled = False
        End If

        ' The checkbox row selectors are attached after the group grid receives its data source.
        TempGridCheckMarkGruposFirmantes = New GridCheckBoxRowSelector(GruposFirmantesGridView)
        TempGridCheckMarkUsuariosFirmantes = New GridCheckBoxRowSelector(GridViewUsuariosFirmantes)
        TempGridCheckMarkProcesosGrupos = New GridCheckBoxRowSelector(GridViewProcesos)

        ' A preset book is shown only when the id is positive and the name is non-empty. The id
        ' goes into Tag and the name into Text.
        If BookId > 0 And Not String.IsNullOrEmpty(BookName) Then
            BookIdButtonEdit.Tag = BookId
            BookIdButtonEdit.Text = BookName
        End If

        CodeTextEdit.Focus()
        GridViewProcesos.ViewCaption = " "
        GridViewUsuariosFirmantes.ViewCaption = " "

        ' Ver locks the controls last, so it overrides every Enabled value set earlier in this
        ' handler.
        If AccionCiclo = CLS_EnumInfo.AccionesCiclo.Ver Then
            LockControls()
        End If

    End Sub

#Region " Validaicones "

    ''' <summary>
    ''' Reads the error kind that Validating stored, sets the matching message, then resets
    ''' ErroresCiclo so a later failure starts clean. When ErroresCiclo is Nothing, no branch
    ''' matches and the editor's default text stays.
    ''' </summary>
    Private Sub CodeTextEdit_InvalidValue(sender As Object, e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles CodeTextEdit.InvalidValue
        Try
            If ErroresCiclo = CLS_EnumInfo.TiposErrores.ErrorChcChartClaves Then
                e.ErrorText = "Clave ya esta siendo usada"
                ErroresCiclo = Nothing

            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.ErrorChcPrimerLetra Then
                e.ErrorText = "La clave debe Iniciar con letra"
                ErroresCiclo = Nothing

            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.ErrorChcTamnoClave Then
                e.ErrorText = "Tamaño minimo 6 caracteres"
                ErroresCiclo = Nothing

            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "CodeTextEdit_InvalidValue", ex.Message), "Error", MessageBoxButtons.OK)

        End Try

    End Sub

    Private Sub CodeTextEdit_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CodeTextEdit.Validating
        Try
            ' Checks run in order: the business-layer key check and then the local check (both
            ' only in Nuevo), then the first character, then the length. Both key checks report
            ' the same error kind. Because And does not short-circuit, ValidateStationKey runs
            ' even when editing.
            If Not EstacionBAL.ValidateStationKey(CodeTextEdit.EditValue, ClaveCiclo, EstacionInfo.Id) And AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ErrorChcChartClaves

            ElseIf Not ValidarClaveEstacion() And AccionCiclo = CLS_EnumInfo.AccionesCiclo.Nuevo Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ErrorChcChartClaves

            ElseIf Char.IsDigit(Mid(CodeTextEdit.EditValue, 1, 1)) Or Mid(CodeTextEdit.EditValue, 1, 1) = "_" Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ErrorChcPrimerLetra

            ElseIf CodeTextEdit.EditValue IsNot Nothing AndAlso CodeTextEdit.EditValue.ToString.Length < 6 Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ErrorChcTamnoClave

            Else
                ' Clearing Cancel lets focus leave the code editor.
                e.Cancel = False

            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "CodeTextEdit_Validating", ex.Message), "Error", MessageBoxButtons.OK)

        End Try

    End Sub


#End Region

#Region "[Confirguracion Filtro]"

    ''' <summary>
    ''' Passes index 0 to GetHelp. Unlike the handlers below, it does not skip the lookup in Ver
    ''' mode.
    ''' </summary>
    Private Sub ProcesoTerminalCicloComboBoxEdit_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Try
            GetHelp(sender, 0)

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "ProcesoTerminalCicloComboBoxEdit_ButtonPressed", ex.Message), "Error", MessageBoxButtons.OK)

        End Try
    End Sub

    Private Sub BookIdButtonEdit_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles BookIdButtonEdit.ButtonPressed
        Try
            ' In Ver mode the book lookup is not opened.
            If AccionCiclo <> CLS_EnumInfo.AccionesCiclo.Ver Then
                Call BookHelp(sender)
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "ProcesoTerminalCicloComboBoxEdit_ButtonPressed", ex.Message), "Error", MessageBoxButtons.OK)

        End Try
    End Sub

    ''' <summary>
    ''' Filter lookup uses GetHelp index 1, blocked in Ver mode.
    ''' </summary>
    Private Sub ButtonEditFiltro_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Try
            If AccionCiclo <> CLS_EnumInfo.AccionesCiclo.Ver Then
                GetHelp(sender, 1)
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "ButtonEditFiltro_ButtonPressed", ex.Message), "Error", MessageBoxButtons.OK)

        End Try
    End Sub

    ''' <summary>
    ''' Batch-signature report lookup uses GetHelp index 2.
    ''' </summary>
    Private Sub ReporteFirmaLoteButtonEdit_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Try
            If AccionCiclo <> CLS_EnumInfo.AccionesCiclo.Ver Then
                GetHelp(sender, 2)
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "ReporteFirmaLoteButtonEdit_ButtonPressed", ex.Message), "Error", MessageBoxButtons.OK)

        End Try
    End Sub

    ''' <summary>
    ''' The return report lookup also uses index 2, the same lookup type as the batch-signature
    ''' report.
    ''' </summary>
    Private Sub ButtonEditReporteDevolucion_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Try
            If AccionCiclo <> CLS_EnumInfo.AccionesCiclo.Ver Then
                GetHelp(sender, 2)
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "ReporteFirmaLoteButtonEdit_ButtonPressed", ex.Message), "Error", MessageBoxButtons.OK)

        End Try
    End Sub


#End Region

    Private Sub WizardPageEstacion_PageCommit(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardPageEstacion.PageCommit
        Try
            ' Pending edits are pushed through the bindings before EstacionInfo is published
            ' below.
            EndBindingControls()
            TextEditClaveGrupo.Focus()
            ' Select(0, 0) puts the caret at the start of the group key without selecting text.
            TextEditClaveGrupo.Select(0, 0)

            ' Hands the edited station back through NuevaEstacionInfo for the caller to read after
            ' the page commits.
            NuevaEstacionInfo = EstacionInfo

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}: {1}", "WizardPageEstacion_PageCommit", ex.Message), "Error", MessageBoxButtons.OK)

        End Try
    End Sub
End Class
