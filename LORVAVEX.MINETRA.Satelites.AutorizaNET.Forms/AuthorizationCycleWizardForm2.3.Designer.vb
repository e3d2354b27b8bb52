Partial Public Class AuthorizationCycleWizardForm2
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuthorizationCycleWizardForm2))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem1 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem2 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem3 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditSupervisor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonNuevoFiltro.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditFiltrarBook.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditFiltro.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditBook.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEditDescripcion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditNombreCiclo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditClaveCiclo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditMinutos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditEjcutarCiclo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl2.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonBajar.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonSubir.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonCambiar.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonEliminar.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonModificar.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonNuevo.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlEstaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewEstaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl3.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonEliminarRegla.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonModificarRegla.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleButtonNuevaRegla.ImageOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TreeListEstaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.AutoHeight = False
        Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
        '
        'GridColumn21
        '
        Me.GridColumn21.Caption = "Rechazar"
        Me.GridColumn21.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GridColumn21.FieldName = "Rechazar"
        Me.GridColumn21.Name = "GridColumn21"
        Me.GridColumn21.OptionsColumn.AllowEdit = False
        Me.GridColumn21.Visible = True
        Me.GridColumn21.VisibleIndex = 3
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'RepositoryItemComboBoxProcesoRechazar
        '
        Me.RepositoryItemComboBoxProcesoRechazar.AutoHeight = False
        Me.RepositoryItemComboBoxProcesoRechazar.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxProcesoRechazar.Items.AddRange(New Object() {"Proceso 1", "Proceso 2", "Proceso 3", "Proceso 4", "Proceso 5", "Proceso 6", "Proceso 7", "Proceso 8"})
        Me.RepositoryItemComboBoxProcesoRechazar.Name = "RepositoryItemComboBoxProcesoRechazar"
        Me.RepositoryItemComboBoxProcesoRechazar.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemComboBoxProcesosAutorizacion
        '
        Me.RepositoryItemComboBoxProcesosAutorizacion.AutoHeight = False
        Me.RepositoryItemComboBoxProcesosAutorizacion.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxProcesosAutorizacion.Items.AddRange(New Object() {"Proceso 1", "Proceso 2", "Proceso 3", "Proceso 4", "Proceso 5", "Proceso 6", "Proceso 7", "Proceso 8"})
        Me.RepositoryItemComboBoxProcesosAutorizacion.Name = "RepositoryItemComboBoxProcesosAutorizacion"
        Me.RepositoryItemComboBoxProcesosAutorizacion.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'WizardControl1
        '
        Me.WizardControl1.Controls.Add(Me.WelcomeWizardPage1)
        Me.WizardControl1.Controls.Add(Me.WizardPageDatosGenerales)
        Me.WizardControl1.Controls.Add(Me.CompletionWizardPageFinalizar)
        Me.WizardControl1.Controls.Add(Me.WizardPageEstaciones)
        Me.WizardControl1.Controls.Add(Me.WizardPageReglas)
        Me.WizardControl1.Controls.Add(Me.WizardPageProcesos)
        Me.WizardControl1.Controls.Add(Me.WizardPageGrafico)
        Me.WizardControl1.Controls.Add(Me.WizardPageCampos)
        Me.WizardControl1.Controls.Add(Me.WizardPageProcesosPorEstacion)
        Me.WizardControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.WelcomeWizardPage1, Me.WizardPageDatosGenerales, Me.WizardPageCampos, Me.WizardPageEstaciones, Me.WizardPageReglas, Me.WizardPageProcesosPorEstacion, Me.WizardPageProcesos, Me.WizardPageGrafico, Me.CompletionWizardPageFinalizar})
        Me.WizardControl1.Size = New System.Drawing.Size(798, 519)
        '
        'WelcomeWizardPage1
        '
        Me.WelcomeWizardPage1.IntroductionText = "Asistente para crear ciclo de estaciones mediante ciclo de Autorizaciones."
        Me.WelcomeWizardPage1.Name = "WelcomeWizardPage1"
        Me.WelcomeWizardPage1.Size = New System.Drawing.Size(581, 386)
        '
        'WizardPageDatosGenerales
        '
        Me.WizardPageDatosGenerales.Controls.Add(Me.LayoutControl1)
        Me.WizardPageDatosGenerales.DescriptionText = "Captura de datos generales para las ciclo de estaciones"
        Me.WizardPageDatosGenerales.Name = "WizardPageDatosGenerales"
        Me.WizardPageDatosGenerales.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageDatosGenerales.Text = "Datos generales"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ButtonEditSupervisor)
        Me.LayoutControl1.Controls.Add(Me.SimpleButtonNuevoFiltro)
        Me.LayoutControl1.Controls.Add(Me.CheckEditFiltrarBook)
        Me.LayoutControl1.Controls.Add(Me.ButtonEditFiltro)
        Me.LayoutControl1.Controls.Add(Me.ButtonEditBook)
        Me.LayoutControl1.Controls.Add(Me.MemoEditDescripcion)
        Me.LayoutControl1.Controls.Add(Me.TextEditNombreCiclo)
        Me.LayoutControl1.Controls.Add(Me.TextEditClaveCiclo)
        Me.LayoutControl1.Controls.Add(Me.TextEditMinutos)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1016, 373, 650, 400))
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ButtonEditSupervisor
        '
        Me.ButtonEditSupervisor.Location = New System.Drawing.Point(262, 213)
        Me.ButtonEditSupervisor.MenuManager = Me.RibbonControl
        Me.ButtonEditSupervisor.Name = "ButtonEditSupervisor"
        Me.ButtonEditSupervisor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditSupervisor.Size = New System.Drawing.Size(142, 20)
        Me.ButtonEditSupervisor.StyleController = Me.LayoutControl1
        Me.ButtonEditSupervisor.TabIndex = 28
        '
        'SimpleButtonNuevoFiltro
        '
        Me.SimpleButtonNuevoFiltro.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevoFiltro.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevoFiltro.Location = New System.Drawing.Point(632, 272)
        Me.SimpleButtonNuevoFiltro.Name = "SimpleButtonNuevoFiltro"
        Me.SimpleButtonNuevoFiltro.Size = New System.Drawing.Size(24, 22)
        Me.SimpleButtonNuevoFiltro.StyleController = Me.LayoutControl1
        ToolTipTitleItem1.Text = "Filtros"
        ToolTipItem1.Text = "Permite la configuracion de nuevos filtros"
        ToolTipItem2.Text = "Brightfield Labs"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem1)
        SuperToolTip1.Items.Add(ToolTipItem2)
        Me.SimpleButtonNuevoFiltro.SuperTip = SuperToolTip1
        Me.SimpleButtonNuevoFiltro.TabIndex = 26
        '
        'CheckEditFiltrarBook
        '
        Me.CheckEditFiltrarBook.Location = New System.Drawing.Point(100, 249)
        Me.CheckEditFiltrarBook.MenuManager = Me.RibbonControl
        Me.CheckEditFiltrarBook.Name = "CheckEditFiltrarBook"
        Me.CheckEditFiltrarBook.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEditFiltrarBook.Properties.Appearance.Options.UseFont = True
        Me.CheckEditFiltrarBook.Properties.Caption = "Filtro:"
        Me.CheckEditFiltrarBook.Size = New System.Drawing.Size(556, 19)
        Me.CheckEditFiltrarBook.StyleController = Me.LayoutControl1
        ToolTipTitleItem2.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToolTipTitleItem2.Appearance.Options.UseFont = True
        ToolTipTitleItem2.Text = "Filtro de Book"
        ToolTipItem3.Text = "Si se le aplicara un filtro al book para los registros a utilizar."
        ToolTipTitleItem3.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToolTipTitleItem3.Appearance.Options.UseFont = True
        ToolTipTitleItem3.Text = "Brightfield Labs"
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        SuperToolTip2.Items.Add(ToolTipItem3)
        SuperToolTip2.Items.Add(ToolTipSeparatorItem2)
        SuperToolTip2.Items.Add(ToolTipTitleItem3)
        Me.CheckEditFiltrarBook.SuperTip = SuperToolTip2
        Me.CheckEditFiltrarBook.TabIndex = 24
        '
        'ButtonEditFiltro
        '
        Me.ButtonEditFiltro.Enabled = False
        Me.ButtonEditFiltro.Location = New System.Drawing.Point(262, 272)
        Me.ButtonEditFiltro.MenuManager = Me.RibbonControl
        Me.ButtonEditFiltro.Name = "ButtonEditFiltro"
        Me.ButtonEditFiltro.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditFiltro.Size = New System.Drawing.Size(142, 20)
        Me.ButtonEditFiltro.StyleController = Me.LayoutControl1
        ToolTipTitleItem4.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToolTipTitleItem4.Appearance.Options.UseFont = True
        ToolTipTitleItem4.Text = "Seleccionar Filtro"
        ToolTipItem4.Text = "Seleccionar filtro que se le aplicara al book origen."
        ToolTipTitleItem5.Text = "Brightfield Labs"
        SuperToolTip3.Items.Add(ToolTipTitleItem4)
        SuperToolTip3.Items.Add(ToolTipItem4)
        SuperToolTip3.Items.Add(ToolTipSeparatorItem3)
        SuperToolTip3.Items.Add(ToolTipTitleItem5)
        Me.ButtonEditFiltro.SuperTip = SuperToolTip3
        Me.ButtonEditFiltro.TabIndex = 23
        '
        'ButtonEditBook
        '
        Me.ButtonEditBook.Location = New System.Drawing.Point(262, 179)
        Me.ButtonEditBook.MenuManager = Me.RibbonControl
        Me.ButtonEditBook.Name = "ButtonEditBook"
        Me.ButtonEditBook.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditBook.Size = New System.Drawing.Size(142, 20)
        Me.ButtonEditBook.StyleController = Me.LayoutControl1
        Me.ButtonEditBook.TabIndex = 7
        '
        'MemoEditDescripcion
        '
        Me.MemoEditDescripcion.Location = New System.Drawing.Point(100, 102)
        Me.MemoEditDescripcion.MenuManager = Me.RibbonControl
        Me.MemoEditDescripcion.Name = "MemoEditDescripcion"
        Me.MemoEditDescripcion.Size = New System.Drawing.Size(556, 63)
        Me.MemoEditDescripcion.StyleController = Me.LayoutControl1
        Me.MemoEditDescripcion.TabIndex = 6
        '
        'TextEditNombreCiclo
        '
        Me.TextEditNombreCiclo.Location = New System.Drawing.Point(155, 62)
        Me.TextEditNombreCiclo.MenuManager = Me.RibbonControl
        Me.TextEditNombreCiclo.Name = "TextEditNombreCiclo"
        Me.TextEditNombreCiclo.Size = New System.Drawing.Size(501, 20)
        Me.TextEditNombreCiclo.StyleController = Me.LayoutControl1
        Me.TextEditNombreCiclo.TabIndex = 5
        '
        'TextEditClaveCiclo
        '
        Me.TextEditClaveCiclo.Location = New System.Drawing.Point(155, 38)
        Me.TextEditClaveCiclo.MenuManager = Me.RibbonControl
        Me.TextEditClaveCiclo.Name = "TextEditClaveCiclo"
        Me.TextEditClaveCiclo.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.Strong
        Me.TextEditClaveCiclo.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.TextEditClaveCiclo.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditClaveCiclo.Properties.Mask.ShowPlaceHolders = False
        Me.TextEditClaveCiclo.Size = New System.Drawing.Size(184, 20)
        Me.TextEditClaveCiclo.StyleController = Me.LayoutControl1
        Me.TextEditClaveCiclo.TabIndex = 4
        '
        'TextEditMinutos
        '
        Me.TextEditMinutos.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextEditMinutos.Location = New System.Drawing.Point(262, 296)
        Me.TextEditMinutos.MenuManager = Me.RibbonControl
        Me.TextEditMinutos.Name = "TextEditMinutos"
        Me.TextEditMinutos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TextEditMinutos.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.[Default]
        Me.TextEditMinutos.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.TextEditMinutos.Size = New System.Drawing.Size(142, 20)
        Me.TextEditMinutos.StyleController = Me.LayoutControl1
        Me.TextEditMinutos.TabIndex = 29
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.EmptySpaceItem1, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.EmptySpaceItem2, Me.EmptySpaceItem3, Me.EmptySpaceItem4, Me.EmptySpaceItem5, Me.LayoutControlItem20, Me.LayoutControlItem19, Me.EmptySpaceItem7, Me.LayoutControlItem21, Me.EmptySpaceItem8, Me.LayoutControlItem2, Me.EmptySpaceItem9, Me.EmptySpaceItem14, Me.EmptySpaceItem15, Me.LayoutControlItem25, Me.EmptySpaceItem17, Me.LayoutControlItem28, Me.EmptySpaceItem18})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(766, 374)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem1.Control = Me.TextEditClaveCiclo
        Me.LayoutControlItem1.Location = New System.Drawing.Point(88, 26)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(243, 24)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(243, 24)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(243, 24)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "Clave:"
        Me.LayoutControlItem1.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(50, 13)
        Me.LayoutControlItem1.TextToControlDistance = 5
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(88, 308)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(560, 46)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.MemoEditDescripcion
        Me.LayoutControlItem3.Location = New System.Drawing.Point(88, 74)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(560, 83)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(560, 83)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(560, 83)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "Descripcion:"
        Me.LayoutControlItem3.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(159, 13)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem4.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem4.Control = Me.ButtonEditBook
        Me.LayoutControlItem4.Location = New System.Drawing.Point(88, 167)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(308, 24)
        Me.LayoutControlItem4.Text = "Documento Digital:"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(396, 167)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(252, 24)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(88, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(560, 26)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(88, 354)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(648, 0)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(98, 354)
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.CheckEditFiltrarBook
        Me.LayoutControlItem20.Location = New System.Drawing.Point(88, 237)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(560, 23)
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.ButtonEditFiltro
        Me.LayoutControlItem19.Location = New System.Drawing.Point(88, 260)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(308, 24)
        Me.LayoutControlItem19.Text = "Seleccionar Filtro:"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(396, 260)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(224, 24)
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.SimpleButtonNuevoFiltro
        Me.LayoutControlItem21.Location = New System.Drawing.Point(620, 260)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(28, 48)
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(88, 157)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(560, 10)
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem2.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem2.Control = Me.TextEditNombreCiclo
        Me.LayoutControlItem2.Location = New System.Drawing.Point(88, 50)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(560, 24)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(560, 24)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(560, 24)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "Nombre:"
        Me.LayoutControlItem2.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(50, 13)
        Me.LayoutControlItem2.TextToControlDistance = 5
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(331, 26)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(317, 24)
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem14
        '
        Me.EmptySpaceItem14.AllowHotTrack = False
        Me.EmptySpaceItem14.Location = New System.Drawing.Point(88, 191)
        Me.EmptySpaceItem14.Name = "EmptySpaceItem14"
        Me.EmptySpaceItem14.Size = New System.Drawing.Size(560, 10)
        Me.EmptySpaceItem14.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem15
        '
        Me.EmptySpaceItem15.AllowHotTrack = False
        Me.EmptySpaceItem15.Location = New System.Drawing.Point(88, 225)
        Me.EmptySpaceItem15.Name = "EmptySpaceItem15"
        Me.EmptySpaceItem15.Size = New System.Drawing.Size(560, 12)
        Me.EmptySpaceItem15.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem25
        '
        Me.LayoutControlItem25.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem25.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem25.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem25.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem25.Control = Me.ButtonEditSupervisor
        Me.LayoutControlItem25.Location = New System.Drawing.Point(88, 201)
        Me.LayoutControlItem25.Name = "LayoutControlItem25"
        Me.LayoutControlItem25.Size = New System.Drawing.Size(308, 24)
        Me.LayoutControlItem25.Text = "Supervisor:"
        Me.LayoutControlItem25.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem17
        '
        Me.EmptySpaceItem17.AllowHotTrack = False
        Me.EmptySpaceItem17.Location = New System.Drawing.Point(396, 201)
        Me.EmptySpaceItem17.Name = "EmptySpaceItem17"
        Me.EmptySpaceItem17.Size = New System.Drawing.Size(252, 24)
        Me.EmptySpaceItem17.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem28
        '
        Me.LayoutControlItem28.Control = Me.TextEditMinutos
        Me.LayoutControlItem28.Location = New System.Drawing.Point(88, 284)
        Me.LayoutControlItem28.Name = "LayoutControlItem28"
        Me.LayoutControlItem28.Size = New System.Drawing.Size(308, 24)
        Me.LayoutControlItem28.Text = "Actualizar Buzon Cada (Minutos):"
        Me.LayoutControlItem28.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem18
        '
        Me.EmptySpaceItem18.AllowHotTrack = False
        Me.EmptySpaceItem18.Location = New System.Drawing.Point(396, 284)
        Me.EmptySpaceItem18.Name = "EmptySpaceItem18"
        Me.EmptySpaceItem18.Size = New System.Drawing.Size(224, 24)
        Me.EmptySpaceItem18.TextSize = New System.Drawing.Size(0, 0)
        '
        'CompletionWizardPageFinalizar
        '
        Me.CompletionWizardPageFinalizar.Controls.Add(Me.CheckEditEjcutarCiclo)
        Me.CompletionWizardPageFinalizar.FinishText = ""
        Me.CompletionWizardPageFinalizar.Name = "CompletionWizardPageFinalizar"
        Me.CompletionWizardPageFinalizar.Size = New System.Drawing.Size(581, 386)
        '
        'CheckEditEjcutarCiclo
        '
        Me.CheckEditEjcutarCiclo.Location = New System.Drawing.Point(18, 44)
        Me.CheckEditEjcutarCiclo.MenuManager = Me.RibbonControl
        Me.CheckEditEjcutarCiclo.Name = "CheckEditEjcutarCiclo"
        Me.CheckEditEjcutarCiclo.Properties.Caption = "Iniciar ciclo con los documentos existente."
        Me.CheckEditEjcutarCiclo.Size = New System.Drawing.Size(351, 19)
        Me.CheckEditEjcutarCiclo.StyleController = Me.LayoutControl1
        Me.CheckEditEjcutarCiclo.TabIndex = 28
        '
        'WizardPageEstaciones
        '
        Me.WizardPageEstaciones.Controls.Add(Me.LayoutControl2)
        Me.WizardPageEstaciones.DescriptionText = "Seccion para configurar estaciones y relacionar a ciclo de frimas"
        Me.WizardPageEstaciones.Name = "WizardPageEstaciones"
        Me.WizardPageEstaciones.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageEstaciones.Text = "Configurar Estaciones"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.PanelControl1)
        Me.LayoutControl2.Controls.Add(Me.GridControlEstaciones)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1045, 571, 650, 400))
        Me.LayoutControl2.Root = Me.LayoutControlGroup1
        Me.LayoutControl2.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl2.TabIndex = 0
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.SimpleButtonBajar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonSubir)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonCambiar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonEliminar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonModificar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonNuevo)
        Me.PanelControl1.Location = New System.Drawing.Point(707, 12)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(47, 350)
        Me.PanelControl1.TabIndex = 7
        '
        'SimpleButtonBajar
        '
        Me.SimpleButtonBajar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonBajar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonBajar.Location = New System.Drawing.Point(5, 236)
        Me.SimpleButtonBajar.Name = "SimpleButtonBajar"
        Me.SimpleButtonBajar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonBajar.TabIndex = 4
        Me.SimpleButtonBajar.Visible = False
        '
        'SimpleButtonSubir
        '
        Me.SimpleButtonSubir.ImageOptions.Image = CType(resources.GetObject("SimpleButtonSubir.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonSubir.Location = New System.Drawing.Point(5, 192)
        Me.SimpleButtonSubir.Name = "SimpleButtonSubir"
        Me.SimpleButtonSubir.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonSubir.TabIndex = 3
        Me.SimpleButtonSubir.Visible = False
        '
        'SimpleButtonCambiar
        '
        Me.SimpleButtonCambiar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonCambiar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonCambiar.Location = New System.Drawing.Point(2, 139)
        Me.SimpleButtonCambiar.Name = "SimpleButtonCambiar"
        Me.SimpleButtonCambiar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonCambiar.TabIndex = 2
        '
        'SimpleButtonEliminar
        '
        Me.SimpleButtonEliminar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminar.Location = New System.Drawing.Point(2, 95)
        Me.SimpleButtonEliminar.Name = "SimpleButtonEliminar"
        Me.SimpleButtonEliminar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonEliminar.TabIndex = 2
        '
        'SimpleButtonModificar
        '
        Me.SimpleButtonModificar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificar.Location = New System.Drawing.Point(2, 50)
        Me.SimpleButtonModificar.Name = "SimpleButtonModificar"
        Me.SimpleButtonModificar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificar.TabIndex = 1
        '
        'SimpleButtonNuevo
        '
        Me.SimpleButtonNuevo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevo.ImageOptions.ImageIndex = 0
        Me.SimpleButtonNuevo.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonNuevo.Name = "SimpleButtonNuevo"
        Me.SimpleButtonNuevo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuevo.TabIndex = 0
        '
        'GridControlEstaciones
        '
        Me.GridControlEstaciones.Location = New System.Drawing.Point(12, 12)
        Me.GridControlEstaciones.MainView = Me.GridViewEstaciones
        Me.GridControlEstaciones.MenuManager = Me.RibbonControl
        Me.GridControlEstaciones.Name = "GridControlEstaciones"
        Me.GridControlEstaciones.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemImageComboBox1, Me.RepositoryItemImageComboBox2, Me.RepositoryItemCheckEdit3})
        Me.GridControlEstaciones.Size = New System.Drawing.Size(691, 350)
        Me.GridControlEstaciones.TabIndex = 6
        Me.GridControlEstaciones.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewEstaciones})
        '
        'GridViewEstaciones
        '
        Me.GridViewEstaciones.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn17, Me.GridColumn20, Me.GridColumn3, Me.GridColumn24})
        Me.GridViewEstaciones.GridControl = Me.GridControlEstaciones
        Me.GridViewEstaciones.Name = "GridViewEstaciones"
        Me.GridViewEstaciones.OptionsBehavior.Editable = False
        Me.GridViewEstaciones.OptionsView.ShowViewCaption = True
        Me.GridViewEstaciones.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumn24, DevExpress.Data.ColumnSortOrder.Ascending)})
        Me.GridViewEstaciones.ViewCaption = "Estaciones"
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Clave"
        Me.GridColumn1.FieldName = "Clave"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 103
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Nombre"
        Me.GridColumn2.FieldName = "Nombre"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 251
        '
        'GridColumn17
        '
        Me.GridColumn17.Caption = "Cambiar Orden"
        Me.GridColumn17.ColumnEdit = Me.RepositoryItemCheckEdit3
        Me.GridColumn17.FieldName = "CambiarOrden"
        Me.GridColumn17.Name = "GridColumn17"
        Me.GridColumn17.OptionsColumn.AllowEdit = False
        Me.GridColumn17.Width = 105
        '
        'RepositoryItemCheckEdit3
        '
        Me.RepositoryItemCheckEdit3.AutoHeight = False
        Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
        '
        'GridColumn20
        '
        Me.GridColumn20.Caption = "Siguiente Estacion"
        Me.GridColumn20.FieldName = "SiguienteEstacion"
        Me.GridColumn20.Name = "GridColumn20"
        Me.GridColumn20.OptionsColumn.AllowEdit = False
        Me.GridColumn20.Visible = True
        Me.GridColumn20.VisibleIndex = 2
        Me.GridColumn20.Width = 109
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Tipo"
        Me.GridColumn3.ColumnEdit = Me.RepositoryItemImageComboBox1
        Me.GridColumn3.FieldName = "TipoDeCiclo"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Width = 142
        '
        'RepositoryItemImageComboBox1
        '
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox1.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Jerarquica", 0R, -1), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Mancomunada", 1R, -1)})
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        '
        'GridColumn24
        '
        Me.GridColumn24.Caption = "Orden"
        Me.GridColumn24.FieldName = "OrdenEstacion"
        Me.GridColumn24.Name = "GridColumn24"
        Me.GridColumn24.OptionsColumn.AllowEdit = False
        Me.GridColumn24.Visible = True
        Me.GridColumn24.VisibleIndex = 3
        Me.GridColumn24.Width = 105
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemImageComboBox2
        '
        Me.RepositoryItemImageComboBox2.AutoHeight = False
        Me.RepositoryItemImageComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox2.Name = "RepositoryItemImageComboBox2"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem7, Me.LayoutControlItem8})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.GridControlEstaciones
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(695, 354)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.PanelControl1
        Me.LayoutControlItem8.Location = New System.Drawing.Point(695, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(51, 354)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'WizardPageReglas
        '
        Me.WizardPageReglas.Controls.Add(Me.LayoutControl3)
        Me.WizardPageReglas.DescriptionText = "Seccion para crear y asignar reglas a estaciones"
        Me.WizardPageReglas.Name = "WizardPageReglas"
        Me.WizardPageReglas.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageReglas.Text = "Crear reglas"
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Controls.Add(Me.PanelControl2)
        Me.LayoutControl3.Controls.Add(Me.GridControlReglas)
        Me.LayoutControl3.Controls.Add(Me.TreeListEstaciones)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1020, 639, 650, 400))
        Me.LayoutControl3.Root = Me.LayoutControlGroup2
        Me.LayoutControl3.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl3.TabIndex = 0
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.SimpleButtonEliminarRegla)
        Me.PanelControl2.Controls.Add(Me.SimpleButtonModificarRegla)
        Me.PanelControl2.Controls.Add(Me.SimpleButtonNuevaRegla)
        Me.PanelControl2.Location = New System.Drawing.Point(710, 12)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(44, 350)
        Me.PanelControl2.TabIndex = 7
        '
        'SimpleButtonEliminarRegla
        '
        Me.SimpleButtonEliminarRegla.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminarRegla.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminarRegla.Location = New System.Drawing.Point(3, 95)
        Me.SimpleButtonEliminarRegla.Name = "SimpleButtonEliminarRegla"
        Me.SimpleButtonEliminarRegla.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonEliminarRegla.TabIndex = 2
        '
        'SimpleButtonModificarRegla
        '
        Me.SimpleButtonModificarRegla.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificarRegla.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificarRegla.Location = New System.Drawing.Point(3, 50)
        Me.SimpleButtonModificarRegla.Name = "SimpleButtonModificarRegla"
        Me.SimpleButtonModificarRegla.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonModificarRegla.TabIndex = 1
        '
        'SimpleButtonNuevaRegla
        '
        Me.SimpleButtonNuevaRegla.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevaRegla.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevaRegla.Location = New System.Drawing.Point(3, 5)
        Me.SimpleButtonNuevaRegla.Name = "SimpleButtonNuevaRegla"
        Me.SimpleButtonNuevaRegla.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonNuevaRegla.TabIndex = 0
        '
        'TreeListEstaciones
        '
        Me.TreeListEstaciones.ActiveFilterEnabled = False
        Me.TreeListEstaciones.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1, Me.TreeListColumn2, Me.TreeListColumn3})
        Me.TreeListEstaciones.Location = New System.Drawing.Point(12, 12)
        Me.TreeListEstaciones.MenuManager = Me.RibbonControl
        Me.TreeListEstaciones.Name = "TreeListEstaciones"
        Me.TreeListEstaciones.Size = New System.Drawing.Size(232, 350)
        Me.TreeListEstaciones.TabIndex = 5
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "Clave"
        Me.TreeListColumn1.FieldName = "Clave"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.OptionsColumn.AllowEdit = False
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        Me.TreeListColumn1.Width = 77
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.Caption = "Estacion"
        Me.TreeListColumn2.FieldName = "Nombre"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.OptionsColumn.AllowEdit = False
        Me.TreeListColumn2.Visible = True
        Me.TreeListColumn2.VisibleIndex = 1
        Me.TreeListColumn2.Width = 146
        '
        'TreeListColumn3
        '
        Me.TreeListColumn3.Caption = "OrdenEstacion"
        Me.TreeListColumn3.FieldName = "OrdenEstacion"
        Me.TreeListColumn3.Name = "TreeListColumn3"
        Me.TreeListColumn3.SortOrder = System.Windows.Forms.SortOrder.Ascending
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem14, Me.LayoutControlItem13, Me.LayoutControlItem15})
        Me.LayoutControlGroup2.Name = "Root"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.TreeListEstaciones
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(236, 354)
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.GridControlReglas
        Me.LayoutControlItem13.Location = New System.Drawing.Point(236, 0)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(462, 354)
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.PanelControl2
        Me.LayoutControlItem15.Location = New System.Drawing.Point(698, 0)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(48, 354)
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditSupervisor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonNuevoFiltro.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditFiltrarBook.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditFiltro.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditBook.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEditDescripcion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditNombreCiclo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditClaveCiclo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditMinutos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditEjcutarCiclo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl2.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonBajar.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonSubir.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonCambiar.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonEliminar.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonModificar.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonNuevo.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlEstaciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewEstaciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl3.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonEliminarRegla.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonModificarRegla.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleButtonNuevaRegla.ImageOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TreeListEstaciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
