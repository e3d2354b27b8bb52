Partial Class AuthorizationCycleWizardForm2
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region "Código generado por el Diseñador de Windows Forms"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuthorizationCycleWizardForm2))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipSeparatorItem1 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem2 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextVisible = False
        Me.WizardPageProcesos.Controls.Add(Me.LayoutControl4)
        Me.WizardPageProcesos.DescriptionText = "Seleccionar un proceso en caso de requerirlo al autorizar o rechazar un documento" &
    " al finalizar el ciclo."
        Me.WizardPageProcesos.Name = "WizardPageProcesos"
        Me.WizardPageProcesos.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageProcesos.Text = "Procesos de Autorizacion y Rechazo al finalizar el ciclo"
        '
        'LayoutControl4
        '
        Me.LayoutControl4.Controls.Add(Me.PanelControl4)
        Me.LayoutControl4.Controls.Add(Me.PanelControl3)
        Me.LayoutControl4.Controls.Add(Me.GridControlProcesos)
        Me.LayoutControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl4.Name = "LayoutControl4"
        Me.LayoutControl4.Root = Me.LayoutControlGroup3
        Me.LayoutControl4.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl4.TabIndex = 0
        Me.LayoutControl4.Text = "LayoutControl4"
        '
        'PanelControl4
        '
        Me.PanelControl4.Controls.Add(Me.LayoutControl5)
        Me.PanelControl4.Location = New System.Drawing.Point(12, 178)
        Me.PanelControl4.Name = "PanelControl4"
        Me.PanelControl4.Size = New System.Drawing.Size(696, 184)
        Me.PanelControl4.TabIndex = 6
        '
        'LayoutControl5
        '
        Me.LayoutControl5.Controls.Add(Me.ComboBoxEditTipo)
        Me.LayoutControl5.Controls.Add(Me.ButtonEditProcesoRechazar)
        Me.LayoutControl5.Controls.Add(Me.CheckEditRechazar)
        Me.LayoutControl5.Controls.Add(Me.ButtonEditProcesoAutorizar)
        Me.LayoutControl5.Controls.Add(Me.CheckEditAutorizar)
        Me.LayoutControl5.Controls.Add(Me.TextEditNombreProceso)
        Me.LayoutControl5.Controls.Add(Me.TextEditcveProceso)
        Me.LayoutControl5.Controls.Add(Me.TextEditParametrosAutorizar)
        Me.LayoutControl5.Controls.Add(Me.TextEditParametrosRechazar)
        Me.LayoutControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl5.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl5.Name = "LayoutControl5"
        Me.LayoutControl5.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1029, 606, 650, 400))
        Me.LayoutControl5.Root = Me.LayoutControlGroup4
        Me.LayoutControl5.Size = New System.Drawing.Size(692, 180)
        Me.LayoutControl5.TabIndex = 0
        Me.LayoutControl5.Text = "LayoutControl5"
        '
        'ComboBoxEditTipo
        '
        Me.ComboBoxEditTipo.Location = New System.Drawing.Point(157, 55)
        Me.ComboBoxEditTipo.MenuManager = Me.RibbonControl
        Me.ComboBoxEditTipo.Name = "ComboBoxEditTipo"
        Me.ComboBoxEditTipo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBoxEditTipo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ComboBoxEditTipo.Size = New System.Drawing.Size(120, 20)
        Me.ComboBoxEditTipo.StyleController = Me.LayoutControl5
        Me.ComboBoxEditTipo.TabIndex = 11
        '
        'ButtonEditProcesoRechazar
        '
        Me.ButtonEditProcesoRechazar.Enabled = False
        Me.ButtonEditProcesoRechazar.Location = New System.Drawing.Point(275, 127)
        Me.ButtonEditProcesoRechazar.MenuManager = Me.RibbonControl
        Me.ButtonEditProcesoRechazar.Name = "ButtonEditProcesoRechazar"
        Me.ButtonEditProcesoRechazar.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditProcesoRechazar.Size = New System.Drawing.Size(171, 20)
        Me.ButtonEditProcesoRechazar.StyleController = Me.LayoutControl5
        Me.ButtonEditProcesoRechazar.TabIndex = 10
        '
        'CheckEditRechazar
        '
        Me.CheckEditRechazar.Location = New System.Drawing.Point(7, 127)
        Me.CheckEditRechazar.MenuManager = Me.RibbonControl
        Me.CheckEditRechazar.Name = "CheckEditRechazar"
        Me.CheckEditRechazar.Properties.Caption = "Rechazar"
        Me.CheckEditRechazar.Size = New System.Drawing.Size(149, 19)
        Me.CheckEditRechazar.StyleController = Me.LayoutControl5
        Me.CheckEditRechazar.TabIndex = 9
        '
        'ButtonEditProcesoAutorizar
        '
        Me.ButtonEditProcesoAutorizar.Enabled = False
        Me.ButtonEditProcesoAutorizar.Location = New System.Drawing.Point(275, 79)
        Me.ButtonEditProcesoAutorizar.MenuManager = Me.RibbonControl
        Me.ButtonEditProcesoAutorizar.Name = "ButtonEditProcesoAutorizar"
        Me.ButtonEditProcesoAutorizar.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditProcesoAutorizar.Size = New System.Drawing.Size(171, 20)
        Me.ButtonEditProcesoAutorizar.StyleController = Me.LayoutControl5
        Me.ButtonEditProcesoAutorizar.TabIndex = 8
        '
        'CheckEditAutorizar
        '
        Me.CheckEditAutorizar.Location = New System.Drawing.Point(7, 79)
        Me.CheckEditAutorizar.MenuManager = Me.RibbonControl
        Me.CheckEditAutorizar.Name = "CheckEditAutorizar"
        Me.CheckEditAutorizar.Properties.Caption = "Autorizar"
        Me.CheckEditAutorizar.Size = New System.Drawing.Size(149, 19)
        Me.CheckEditAutorizar.StyleController = Me.LayoutControl5
        Me.CheckEditAutorizar.TabIndex = 7
        '
        'TextEditNombreProceso
        '
        Me.TextEditNombreProceso.Location = New System.Drawing.Point(157, 31)
        Me.TextEditNombreProceso.MenuManager = Me.RibbonControl
        Me.TextEditNombreProceso.Name = "TextEditNombreProceso"
        Me.TextEditNombreProceso.Size = New System.Drawing.Size(528, 20)
        Me.TextEditNombreProceso.StyleController = Me.LayoutControl5
        Me.TextEditNombreProceso.TabIndex = 6
        '
        'TextEditcveProceso
        '
        Me.TextEditcveProceso.Location = New System.Drawing.Point(157, 7)
        Me.TextEditcveProceso.MenuManager = Me.RibbonControl
        Me.TextEditcveProceso.Name = "TextEditcveProceso"
        Me.TextEditcveProceso.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.TextEditcveProceso.Properties.Mask.IgnoreMaskBlank = False
        Me.TextEditcveProceso.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditcveProceso.Properties.Mask.ShowPlaceHolders = False
        Me.TextEditcveProceso.Size = New System.Drawing.Size(207, 20)
        Me.TextEditcveProceso.StyleController = Me.LayoutControl5
        Me.TextEditcveProceso.TabIndex = 4
        '
        'TextEditParametrosAutorizar
        '
        Me.TextEditParametrosAutorizar.Enabled = False
        Me.TextEditParametrosAutorizar.Location = New System.Drawing.Point(157, 103)
        Me.TextEditParametrosAutorizar.MenuManager = Me.RibbonControl
        Me.TextEditParametrosAutorizar.Name = "TextEditParametrosAutorizar"
        Me.TextEditParametrosAutorizar.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.TextEditParametrosAutorizar.Properties.Mask.EditMask = "([A-Z0-9_@|&\-]|\d)+"
        Me.TextEditParametrosAutorizar.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditParametrosAutorizar.Size = New System.Drawing.Size(528, 20)
        Me.TextEditParametrosAutorizar.StyleController = Me.LayoutControl5
        ToolTipTitleItem1.Text = "Parametros proceso Autorizar"
        ToolTipItem1.Text = "Se capturar los parametros que espera el procedimiento y donde lo tomara del book" &
    " origen."
        ToolTipTitleItem2.Text = "Ejemplotec"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem2)
        SuperToolTip1.Items.Add(ToolTipTitleItem2)
        Me.TextEditParametrosAutorizar.SuperTip = SuperToolTip1
        Me.TextEditParametrosAutorizar.TabIndex = 12
        '
        'TextEditParametrosRechazar
        '
        Me.TextEditParametrosRechazar.Enabled = False
        Me.TextEditParametrosRechazar.Location = New System.Drawing.Point(157, 151)
        Me.TextEditParametrosRechazar.MenuManager = Me.RibbonControl
        Me.TextEditParametrosRechazar.Name = "TextEditParametrosRechazar"
        Me.TextEditParametrosRechazar.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.TextEditParametrosRechazar.Properties.Mask.EditMask = "([A-Z0-9_@|&\-]|\d)+"
        Me.TextEditParametrosRechazar.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditParametrosRechazar.Size = New System.Drawing.Size(528, 20)
        Me.TextEditParametrosRechazar.StyleController = Me.LayoutControl5
        Me.TextEditParametrosRechazar.TabIndex = 13
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup4.GroupBordersVisible = False
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem9, Me.LayoutControlItem12, Me.LayoutControlItem17, Me.LayoutControlItem18, Me.LayoutControlItem24, Me.EmptySpaceItem10, Me.EmptySpaceItem12, Me.EmptySpaceItem13, Me.LayoutControlItem11, Me.LayoutControlItem10, Me.EmptySpaceItem11, Me.EmptySpaceItem19, Me.LayoutControlItem32, Me.LayoutControlItem33})
        Me.LayoutControlGroup4.Name = "Root"
        Me.LayoutControlGroup4.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(692, 180)
        Me.LayoutControlGroup4.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem9.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem9.Control = Me.TextEditcveProceso
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(361, 24)
        Me.LayoutControlItem9.Text = "Clave Proceso:"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.CheckEditAutorizar
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 72)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(153, 24)
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.ButtonEditProcesoAutorizar
        Me.LayoutControlItem17.Location = New System.Drawing.Point(153, 72)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(290, 24)
        Me.LayoutControlItem17.Text = "Proceso al Autorizar:"
        Me.LayoutControlItem17.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(110, 13)
        Me.LayoutControlItem17.TextToControlDistance = 5
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.CheckEditRechazar
        Me.LayoutControlItem18.Location = New System.Drawing.Point(0, 120)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(153, 24)
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.ButtonEditProcesoRechazar
        Me.LayoutControlItem24.Location = New System.Drawing.Point(153, 120)
        Me.LayoutControlItem24.Name = "LayoutControlItem24"
        Me.LayoutControlItem24.Size = New System.Drawing.Size(290, 24)
        Me.LayoutControlItem24.Text = "Proceso al Rechazar:"
        Me.LayoutControlItem24.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(110, 13)
        Me.LayoutControlItem24.TextToControlDistance = 5
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(361, 0)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(321, 24)
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem12
        '
        Me.EmptySpaceItem12.AllowHotTrack = False
        Me.EmptySpaceItem12.Location = New System.Drawing.Point(443, 72)
        Me.EmptySpaceItem12.Name = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem12.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem13
        '
        Me.EmptySpaceItem13.AllowHotTrack = False
        Me.EmptySpaceItem13.Location = New System.Drawing.Point(443, 120)
        Me.EmptySpaceItem13.Name = "EmptySpaceItem13"
        Me.EmptySpaceItem13.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem13.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem11.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem11.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem11.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem11.Control = Me.TextEditNombreProceso
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(682, 24)
        Me.LayoutControlItem11.Text = "Nombre Proceso:"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem10.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem10.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem10.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem10.Control = Me.ComboBoxEditTipo
        Me.LayoutControlItem10.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(274, 24)
        Me.LayoutControlItem10.Text = "Tipo Proceso:"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(147, 13)
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(443, 48)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem19
        '
        Me.EmptySpaceItem19.AllowHotTrack = False
        Me.EmptySpaceItem19.Location = New System.Drawing.Point(274, 48)
        Me.EmptySpaceItem19.Name = "EmptySpaceItem19"
        Me.EmptySpaceItem19.Size = New System.Drawing.Size(169, 24)
        Me.EmptySpaceItem19.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem32
        '
        Me.LayoutControlItem32.Control = Me.TextEditParametrosAutorizar
        Me.LayoutControlItem32.Location = New System.Drawing.Point(0, 96)
        Me.LayoutControlItem32.Name = "LayoutControlItem32"
        Me.LayoutControlItem32.Size = New System.Drawing.Size(682, 24)
        Me.LayoutControlItem32.Text = "Parametros Proceso Autorizar:"
        Me.LayoutControlItem32.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem33
        '
        Me.LayoutControlItem33.Control = Me.TextEditParametrosRechazar
        Me.LayoutControlItem33.Location = New System.Drawing.Point(0, 144)
        Me.LayoutControlItem33.Name = "LayoutControlItem33"
        Me.LayoutControlItem33.Size = New System.Drawing.Size(682, 26)
        Me.LayoutControlItem33.Text = "Parametros Proceso Rechazo:"
        Me.LayoutControlItem33.TextSize = New System.Drawing.Size(147, 13)
        '
        'PanelControl3
        '
        Me.PanelControl3.Controls.Add(Me.SimpleButtonConfirmarProceso)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonCancelarProceso)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonEliminarProceso)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonModificarProceso)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonNuevoProceso)
        Me.PanelControl3.Location = New System.Drawing.Point(712, 12)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(42, 350)
        Me.PanelControl3.TabIndex = 5
        '
        'SimpleButtonConfirmarProceso
        '
        Me.SimpleButtonConfirmarProceso.ImageOptions.Image = CType(resources.GetObject("SimpleButtonConfirmarProceso.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonConfirmarProceso.Location = New System.Drawing.Point(2, 202)
        Me.SimpleButtonConfirmarProceso.Name = "SimpleButtonConfirmarProceso"
        Me.SimpleButtonConfirmarProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonConfirmarProceso.TabIndex = 1
        Me.SimpleButtonConfirmarProceso.Visible = False
        '
        'SimpleButtonCancelarProceso
        '
        Me.SimpleButtonCancelarProceso.ImageOptions.Image = My.Resources.Resources.Cancel4
        Me.SimpleButtonCancelarProceso.Location = New System.Drawing.Point(2, 243)
        Me.SimpleButtonCancelarProceso.Name = "SimpleButtonCancelarProceso"
        Me.SimpleButtonCancelarProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonCancelarProceso.TabIndex = 2
        Me.SimpleButtonCancelarProceso.Visible = False
        '
        'SimpleButtonEliminarProceso
        '
        Me.SimpleButtonEliminarProceso.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminarProceso.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminarProceso.Location = New System.Drawing.Point(2, 87)
        Me.SimpleButtonEliminarProceso.Name = "SimpleButtonEliminarProceso"
        Me.SimpleButtonEliminarProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonEliminarProceso.TabIndex = 4
        '
        'SimpleButtonModificarProceso
        '
        Me.SimpleButtonModificarProceso.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificarProceso.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificarProceso.Location = New System.Drawing.Point(2, 46)
        Me.SimpleButtonModificarProceso.Name = "SimpleButtonModificarProceso"
        Me.SimpleButtonModificarProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificarProceso.TabIndex = 5
        '
        'SimpleButtonNuevoProceso
        '
        Me.SimpleButtonNuevoProceso.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevoProceso.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevoProceso.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonNuevoProceso.Name = "SimpleButtonNuevoProceso"
        Me.SimpleButtonNuevoProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuevoProceso.TabIndex = 6
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup3.GroupBordersVisible = False
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem16, Me.LayoutControlItem5, Me.LayoutControlItemPanelProcesos})
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.GridControlProcesos
        Me.LayoutControlItem16.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(700, 166)
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.PanelControl3
        Me.LayoutControlItem5.Location = New System.Drawing.Point(700, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(46, 0)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(46, 5)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(46, 354)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItemPanelProcesos
        '
        Me.LayoutControlItemPanelProcesos.Control = Me.PanelControl4
        Me.LayoutControlItemPanelProcesos.Location = New System.Drawing.Point(0, 166)
        Me.LayoutControlItemPanelProcesos.Name = "LayoutControlItemPanelProcesos"
        Me.LayoutControlItemPanelProcesos.Size = New System.Drawing.Size(700, 188)
        Me.LayoutControlItemPanelProcesos.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemPanelProcesos.TextVisible = False
        Me.LayoutControlItemPanelProcesos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'WizardPageGrafico
        '
        Me.WizardPageGrafico.Controls.Add(Me.LayoutControl6)
        Me.WizardPageGrafico.DescriptionText = "Guia grafica de como se relacionaran las estaciones"
        Me.WizardPageGrafico.Name = "WizardPageGrafico"
        Me.WizardPageGrafico.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageGrafico.Text = "Resumen grafico de configuracion"
        '
        'LayoutControl6
        '
        Me.LayoutControl6.Controls.Add(Me.SimpleButtonMaximizar)
        Me.LayoutControl6.Controls.Add(Me.DiagramControl1)
        Me.LayoutControl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl6.Name = "LayoutControl6"
        Me.LayoutControl6.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1012, 235, 650, 400))
        Me.LayoutControl6.Root = Me.LayoutControlGroup5
        Me.LayoutControl6.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl6.TabIndex = 1
        Me.LayoutControl6.Text = "LayoutControl6"
        '
        'SimpleButtonMaximizar
        '
        Me.SimpleButtonMaximizar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonMaximizar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonMaximizar.Location = New System.Drawing.Point(730, 12)
        Me.SimpleButtonMaximizar.Name = "SimpleButtonMaximizar"
        Me.SimpleButtonMaximizar.Size = New System.Drawing.Size(24, 22)
        Me.SimpleButtonMaximizar.StyleController = Me.LayoutControl6
        Me.SimpleButtonMaximizar.TabIndex = 13
        '
        'DiagramControl1
        '
        Me.DiagramControl1.Location = New System.Drawing.Point(12, 38)
        Me.DiagramControl1.Name = "DiagramControl1"
        Me.DiagramControl1.OptionsBehavior.SelectedStencils = New DevExpress.Diagram.Core.StencilCollection(New String() {"BasicShapes", "BasicFlowchartShapes", "ArrowShapes", "SDLDiagramShapes", "DecorativeShapes", "SoftwareIcons"})
        Me.DiagramControl1.OptionsView.CanvasSizeMode = DevExpress.Diagram.Core.CanvasSizeMode.Fill
        Me.DiagramControl1.OptionsView.PaperKind = System.Drawing.Printing.PaperKind.Letter
        Me.DiagramControl1.OptionsView.ShowGrid = False
        Me.DiagramControl1.OptionsView.ShowPageBreaks = False
        Me.DiagramControl1.OptionsView.ShowRulers = False
        Me.DiagramControl1.Size = New System.Drawing.Size(742, 324)
        Me.DiagramControl1.StyleController = Me.LayoutControl6
        Me.DiagramControl1.TabIndex = 0
        Me.DiagramControl1.Text = "DiagramControl1"
        '
        'LayoutControlGroup5
        '
        Me.LayoutControlGroup5.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup5.GroupBordersVisible = False
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem22, Me.LayoutControlItem23, Me.EmptySpaceItem6})
        Me.LayoutControlGroup5.Name = "Root"
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.DiagramControl1
        Me.LayoutControlItem22.Location = New System.Drawing.Point(0, 26)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Size = New System.Drawing.Size(746, 328)
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextVisible = False
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.SimpleButtonMaximizar
        Me.LayoutControlItem23.Location = New System.Drawing.Point(718, 0)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Size = New System.Drawing.Size(28, 26)
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextVisible = False
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(718, 26)
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'WizardPageCampos
        '
        Me.WizardPageCampos.Controls.Add(Me.LayoutControl7)
        Me.WizardPageCampos.DescriptionText = "Seleccionar los columnas que se visualizaran en el ciclo (5 columnas maximo)"
        Me.WizardPageCampos.Name = "WizardPageCampos"
        Me.WizardPageCampos.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageCampos.Text = "Columnas a visualizar"
        '
        'LayoutControl7
        '
        Me.LayoutControl7.Controls.Add(Me.PanelControl6)
        Me.LayoutControl7.Controls.Add(Me.PanelControlCapturaCampos)
        Me.LayoutControl7.Controls.Add(Me.GridControlCampos)
        Me.LayoutControl7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl7.Name = "LayoutControl7"
        Me.LayoutControl7.Root = Me.LayoutControlGroup6
        Me.LayoutControl7.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl7.TabIndex = 1
        Me.LayoutControl7.Text = "LayoutControl7"
        '
        'PanelControl6
        '
        Me.PanelControl6.Controls.Add(Me.SimpleButtonModificarCampo)
        Me.PanelControl6.Controls.Add(Me.SimpleButtonConfirmarCampo)
        Me.PanelControl6.Controls.Add(Me.SimpleButtonCancelarCampos)
        Me.PanelControl6.Controls.Add(Me.SimpleButtonELiminarCampo)
        Me.PanelControl6.Controls.Add(Me.SimpleButtonNuevoCampo)
        Me.PanelControl6.Location = New System.Drawing.Point(710, 12)
        Me.PanelControl6.Name = "PanelControl6"
        Me.PanelControl6.Size = New System.Drawing.Size(44, 350)
        Me.PanelControl6.TabIndex = 6
        '
        'SimpleButtonModificarCampo
        '
        Me.SimpleButtonModificarCampo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificarCampo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificarCampo.Location = New System.Drawing.Point(1, 49)
        Me.SimpleButtonModificarCampo.Name = "SimpleButtonModificarCampo"
        Me.SimpleButtonModificarCampo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificarCampo.TabIndex = 7
        '
        'SimpleButtonConfirmarCampo
        '
        Me.SimpleButtonConfirmarCampo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonConfirmarCampo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonConfirmarCampo.Location = New System.Drawing.Point(2, 202)
        Me.SimpleButtonConfirmarCampo.Name = "SimpleButtonConfirmarCampo"
        Me.SimpleButtonConfirmarCampo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonConfirmarCampo.TabIndex = 1
        Me.SimpleButtonConfirmarCampo.Visible = False
        '
        'SimpleButtonCancelarCampos
        '
        Me.SimpleButtonCancelarCampos.ImageOptions.Image = My.Resources.Resources.Cancel4
        Me.SimpleButtonCancelarCampos.Location = New System.Drawing.Point(2, 243)
        Me.SimpleButtonCancelarCampos.Name = "SimpleButtonCancelarCampos"
        Me.SimpleButtonCancelarCampos.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonCancelarCampos.TabIndex = 2
        Me.SimpleButtonCancelarCampos.Visible = False
        '
        'SimpleButtonELiminarCampo
        '
        Me.SimpleButtonELiminarCampo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonELiminarCampo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonELiminarCampo.Location = New System.Drawing.Point(2, 93)
        Me.SimpleButtonELiminarCampo.Name = "SimpleButtonELiminarCampo"
        Me.SimpleButtonELiminarCampo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonELiminarCampo.TabIndex = 4
        '
        'SimpleButtonNuevoCampo
        '
        Me.SimpleButtonNuevoCampo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevoCampo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevoCampo.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonNuevoCampo.Name = "SimpleButtonNuevoCampo"
        Me.SimpleButtonNuevoCampo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuevoCampo.TabIndex = 6
        '
        'PanelControlCapturaCampos
        '
        Me.PanelControlCapturaCampos.Controls.Add(Me.LayoutControl8)
        Me.PanelControlCapturaCampos.Location = New System.Drawing.Point(12, 308)
        Me.PanelControlCapturaCampos.Name = "PanelControlCapturaCampos"
        Me.PanelControlCapturaCampos.Size = New System.Drawing.Size(694, 54)
        Me.PanelControlCapturaCampos.TabIndex = 4
        '
        'LayoutControl8
        '
        Me.LayoutControl8.Controls.Add(Me.CheckEditTitulo)
        Me.LayoutControl8.Controls.Add(Me.LookUpEditPantalla)
        Me.LayoutControl8.Controls.Add(Me.TextEditNombreBD)
        Me.LayoutControl8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl8.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl8.Name = "LayoutControl8"
        Me.LayoutControl8.Root = Me.LayoutControlGroup7
        Me.LayoutControl8.Size = New System.Drawing.Size(690, 50)
        Me.LayoutControl8.TabIndex = 0
        Me.LayoutControl8.Text = "LayoutControl8"
        '
        'CheckEditTitulo
        '
        Me.CheckEditTitulo.Location = New System.Drawing.Point(553, 12)
        Me.CheckEditTitulo.MenuManager = Me.RibbonControl
        Me.CheckEditTitulo.Name = "CheckEditTitulo"
        Me.CheckEditTitulo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEditTitulo.Properties.Appearance.Options.UseFont = True
        Me.CheckEditTitulo.Properties.Caption = "Usar como titulo"
        Me.CheckEditTitulo.Size = New System.Drawing.Size(125, 19)
        Me.CheckEditTitulo.StyleController = Me.LayoutControl8
        Me.CheckEditTitulo.TabIndex = 7
        '
        'LookUpEditPantalla
        '
        Me.LookUpEditPantalla.Location = New System.Drawing.Point(117, 12)
        Me.LookUpEditPantalla.MenuManager = Me.RibbonControl
        Me.LookUpEditPantalla.Name = "LookUpEditPantalla"
        Me.LookUpEditPantalla.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditPantalla.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("FieldName", "NombreDB"), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description", "NombrePantalla")})
        Me.LookUpEditPantalla.Size = New System.Drawing.Size(186, 20)
        Me.LookUpEditPantalla.StyleController = Me.LayoutControl8
        Me.LookUpEditPantalla.TabIndex = 6
        '
        'TextEditNombreBD
        '
        Me.TextEditNombreBD.Location = New System.Drawing.Point(375, 12)
        Me.TextEditNombreBD.MenuManager = Me.RibbonControl
        Me.TextEditNombreBD.Name = "TextEditNombreBD"
        Me.TextEditNombreBD.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.TextEditNombreBD.Properties.Appearance.Options.UseBackColor = True
        Me.TextEditNombreBD.Properties.ReadOnly = True
        Me.TextEditNombreBD.Size = New System.Drawing.Size(174, 20)
        Me.TextEditNombreBD.StyleController = Me.LayoutControl8
        Me.TextEditNombreBD.TabIndex = 5
        '
        'LayoutControlGroup7
        '
        Me.LayoutControlGroup7.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup7.GroupBordersVisible = False
        Me.LayoutControlGroup7.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem29, Me.LayoutControlItem31, Me.LayoutControlItem27})
        Me.LayoutControlGroup7.Name = "LayoutControlGroup7"
        Me.LayoutControlGroup7.Size = New System.Drawing.Size(690, 50)
        Me.LayoutControlGroup7.TextVisible = False
        '
        'LayoutControlItem29
        '
        Me.LayoutControlItem29.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem29.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem29.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem29.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem29.Control = Me.TextEditNombreBD
        Me.LayoutControlItem29.Location = New System.Drawing.Point(295, 0)
        Me.LayoutControlItem29.Name = "LayoutControlItem29"
        Me.LayoutControlItem29.Size = New System.Drawing.Size(246, 30)
        Me.LayoutControlItem29.Text = "Nombre BD:"
        Me.LayoutControlItem29.TextSize = New System.Drawing.Size(65, 13)
        '
        'LayoutControlItem31
        '
        Me.LayoutControlItem31.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem31.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem31.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem31.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem31.Control = Me.LookUpEditPantalla
        Me.LayoutControlItem31.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem31.Name = "LayoutControlItem31"
        Me.LayoutControlItem31.Size = New System.Drawing.Size(295, 30)
        Me.LayoutControlItem31.Text = "Nombre Pantalla:"
        Me.LayoutControlItem31.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem31.TextSize = New System.Drawing.Size(100, 20)
        Me.LayoutControlItem31.TextToControlDistance = 5
        '
        'LayoutControlItem27
        '
        Me.LayoutControlItem27.Control = Me.CheckEditTitulo
        Me.LayoutControlItem27.Location = New System.Drawing.Point(541, 0)
        Me.LayoutControlItem27.Name = "LayoutControlItem27"
        Me.LayoutControlItem27.Size = New System.Drawing.Size(129, 30)
        Me.LayoutControlItem27.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem27.TextVisible = False
        '
        'GridControlCampos
        '
        Me.GridControlCampos.Location = New System.Drawing.Point(12, 12)
        Me.GridControlCampos.MainView = Me.GridViewCampos
        Me.GridControlCampos.MenuManager = Me.RibbonControl
        Me.GridControlCampos.Name = "GridControlCampos"
        Me.GridControlCampos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEditTitulo})
        Me.GridControlCampos.Size = New System.Drawing.Size(694, 292)
        Me.GridControlCampos.TabIndex = 0
        Me.GridControlCampos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewCampos})
        '
        'GridViewCampos
        '
        Me.GridViewCampos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn26, Me.GridColumn28, Me.GridColumn27, Me.GridColumn29})
        Me.GridViewCampos.GridControl = Me.GridControlCampos
        Me.GridViewCampos.Name = "GridViewCampos"
        '
        'GridColumn26
        '
        Me.GridColumn26.Caption = "ID"
        Me.GridColumn26.FieldName = "NUM_DOC"
        Me.GridColumn26.Name = "GridColumn26"
        Me.GridColumn26.OptionsColumn.AllowEdit = False
        Me.GridColumn26.Width = 113
        '
        'GridColumn28
        '
        Me.GridColumn28.Caption = "Nombre Columna Pantalla"
        Me.GridColumn28.FieldName = "Descripcion"
        Me.GridColumn28.Name = "GridColumn28"
        Me.GridColumn28.OptionsColumn.AllowEdit = False
        Me.GridColumn28.Visible = True
        Me.GridColumn28.VisibleIndex = 0
        Me.GridColumn28.Width = 465
        '
        'GridColumn27
        '
        Me.GridColumn27.Caption = "Nombre Columna BD"
        Me.GridColumn27.FieldName = "NombreBD"
        Me.GridColumn27.Name = "GridColumn27"
        Me.GridColumn27.OptionsColumn.AllowEdit = False
        Me.GridColumn27.Visible = True
        Me.GridColumn27.VisibleIndex = 1
        Me.GridColumn27.Width = 204
        '
        'GridColumn29
        '
        Me.GridColumn29.Caption = "Titulo"
        Me.GridColumn29.ColumnEdit = Me.RepositoryItemCheckEditTitulo
        Me.GridColumn29.FieldName = "Titulo"
        Me.GridColumn29.Name = "GridColumn29"
        Me.GridColumn29.Visible = True
        Me.GridColumn29.VisibleIndex = 2
        '
        'RepositoryItemCheckEditTitulo
        '
        Me.RepositoryItemCheckEditTitulo.AutoHeight = False
        Me.RepositoryItemCheckEditTitulo.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.Custom
        Me.RepositoryItemCheckEditTitulo.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEditTitulo.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEditTitulo.ImageOptions.ImageGrayed = My.Resources.Resources.Disabled_16x16
        Me.RepositoryItemCheckEditTitulo.ImageOptions.ImageUnchecked = My.Resources.Resources.Disabled_16x16
        Me.RepositoryItemCheckEditTitulo.Name = "RepositoryItemCheckEditTitulo"
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup6.GroupBordersVisible = False
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem26, Me.LayoutControlItemcampos, Me.LayoutControlItem30})
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.Control = Me.GridControlCampos
        Me.LayoutControlItem26.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem26.Name = "LayoutControlItem26"
        Me.LayoutControlItem26.Size = New System.Drawing.Size(698, 296)
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem26.TextVisible = False
        '
        'LayoutControlItemcampos
        '
        Me.LayoutControlItemcampos.Control = Me.PanelControlCapturaCampos
        Me.LayoutControlItemcampos.Location = New System.Drawing.Point(0, 296)
        Me.LayoutControlItemcampos.Name = "LayoutControlItemcampos"
        Me.LayoutControlItemcampos.Size = New System.Drawing.Size(698, 58)
        Me.LayoutControlItemcampos.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemcampos.TextVisible = False
        Me.LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.Control = Me.PanelControl6
    End Sub

#End Region

End Class
