Imports DevExpress.XtraDiagram

Partial Class AuthorizationCycleWizardForm2
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuthorizationCycleWizardForm2))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipSeparatorItem1 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem2 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.Location = New System.Drawing.Point(698, 0)
        Me.LayoutControlItem30.Name = "LayoutControlItem30"
        Me.LayoutControlItem30.Size = New System.Drawing.Size(48, 354)
        Me.LayoutControlItem30.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem30.TextVisible = False
        '
        'WizardPageProcesosPorEstacion
        '
        Me.WizardPageProcesosPorEstacion.Controls.Add(Me.LayoutControl9)
        Me.WizardPageProcesosPorEstacion.DescriptionText = "Seleccionar un proceso al autorizar o rechazar un documento en una estación."
        Me.WizardPageProcesosPorEstacion.Name = "WizardPageProcesosPorEstacion"
        Me.WizardPageProcesosPorEstacion.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageProcesosPorEstacion.Text = "Procesos al autorizar o rechazar en una estación."
        '
        'LayoutControl9
        '
        Me.LayoutControl9.Controls.Add(Me.PanelControl7)
        Me.LayoutControl9.Controls.Add(Me.PanelControl5)
        Me.LayoutControl9.Controls.Add(Me.GridControlProcessE)
        Me.LayoutControl9.Controls.Add(Me.TreeListEscacionesProc)
        Me.LayoutControl9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl9.Name = "LayoutControl9"
        Me.LayoutControl9.Root = Me.LayoutControlGroup8
        Me.LayoutControl9.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl9.TabIndex = 0
        Me.LayoutControl9.Text = "LayoutControl9"
        '
        'PanelControl7
        '
        Me.PanelControl7.Controls.Add(Me.LayoutControl10)
        Me.PanelControl7.Location = New System.Drawing.Point(12, 179)
        Me.PanelControl7.Name = "PanelControl7"
        Me.PanelControl7.Size = New System.Drawing.Size(696, 183)
        Me.PanelControl7.TabIndex = 9
        '
        'LayoutControl10
        '
        Me.LayoutControl10.Controls.Add(Me.ComboBoxEditTipoE)
        Me.LayoutControl10.Controls.Add(Me.ButtonEditProcesoRechazarE)
        Me.LayoutControl10.Controls.Add(Me.CheckEditRechazarE)
        Me.LayoutControl10.Controls.Add(Me.ButtonEditProcesoAutorizarE)
        Me.LayoutControl10.Controls.Add(Me.CheckEditAutorizarE)
        Me.LayoutControl10.Controls.Add(Me.TextEditNombreProcesoE)
        Me.LayoutControl10.Controls.Add(Me.TextEditcveProcesoE)
        Me.LayoutControl10.Controls.Add(Me.TextEditParametrosAutorizarE)
        Me.LayoutControl10.Controls.Add(Me.TextEditParametrosRechazarE)
        Me.LayoutControl10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl10.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl10.Name = "LayoutControl10"
        Me.LayoutControl10.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1029, 606, 650, 400)
        Me.LayoutControl10.Root = Me.LayoutControlGroup9
        Me.LayoutControl10.Size = New System.Drawing.Size(692, 179)
        Me.LayoutControl10.TabIndex = 0
        Me.LayoutControl10.Text = "LayoutControl10"
        '
        'ComboBoxEditTipoE
        '
        Me.ComboBoxEditTipoE.Location = New System.Drawing.Point(157, 55)
        Me.ComboBoxEditTipoE.MenuManager = Me.RibbonControl
        Me.ComboBoxEditTipoE.Name = "ComboBoxEditTipoE"
        Me.ComboBoxEditTipoE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBoxEditTipoE.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ComboBoxEditTipoE.Size = New System.Drawing.Size(120, 20)
        Me.ComboBoxEditTipoE.StyleController = Me.LayoutControl10
        Me.ComboBoxEditTipoE.TabIndex = 11
        '
        'ButtonEditProcesoRechazarE
        '
        Me.ButtonEditProcesoRechazarE.Enabled = False
        Me.ButtonEditProcesoRechazarE.Location = New System.Drawing.Point(275, 127)
        Me.ButtonEditProcesoRechazarE.MenuManager = Me.RibbonControl
        Me.ButtonEditProcesoRechazarE.Name = "ButtonEditProcesoRechazarE"
        Me.ButtonEditProcesoRechazarE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditProcesoRechazarE.Size = New System.Drawing.Size(171, 20)
        Me.ButtonEditProcesoRechazarE.StyleController = Me.LayoutControl10
        Me.ButtonEditProcesoRechazarE.TabIndex = 10
        '
        'CheckEditRechazarE
        '
        Me.CheckEditRechazarE.Location = New System.Drawing.Point(7, 127)
        Me.CheckEditRechazarE.MenuManager = Me.RibbonControl
        Me.CheckEditRechazarE.Name = "CheckEditRechazarE"
        Me.CheckEditRechazarE.Properties.Caption = "Rechazar"
        Me.CheckEditRechazarE.Size = New System.Drawing.Size(149, 19)
        Me.CheckEditRechazarE.StyleController = Me.LayoutControl10
        Me.CheckEditRechazarE.TabIndex = 9
        '
        'ButtonEditProcesoAutorizarE
        '
        Me.ButtonEditProcesoAutorizarE.Enabled = False
        Me.ButtonEditProcesoAutorizarE.Location = New System.Drawing.Point(275, 79)
        Me.ButtonEditProcesoAutorizarE.MenuManager = Me.RibbonControl
        Me.ButtonEditProcesoAutorizarE.Name = "ButtonEditProcesoAutorizarE"
        Me.ButtonEditProcesoAutorizarE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditProcesoAutorizarE.Size = New System.Drawing.Size(171, 20)
        Me.ButtonEditProcesoAutorizarE.StyleController = Me.LayoutControl10
        Me.ButtonEditProcesoAutorizarE.TabIndex = 8
        '
        'CheckEditAutorizarE
        '
        Me.CheckEditAutorizarE.Location = New System.Drawing.Point(7, 79)
        Me.CheckEditAutorizarE.MenuManager = Me.RibbonControl
        Me.CheckEditAutorizarE.Name = "CheckEditAutorizarE"
        Me.CheckEditAutorizarE.Properties.Caption = "Autorizar"
        Me.CheckEditAutorizarE.Size = New System.Drawing.Size(149, 19)
        Me.CheckEditAutorizarE.StyleController = Me.LayoutControl10
        Me.CheckEditAutorizarE.TabIndex = 7
        '
        'TextEditNombreProcesoE
        '
        Me.TextEditNombreProcesoE.Location = New System.Drawing.Point(157, 31)
        Me.TextEditNombreProcesoE.MenuManager = Me.RibbonControl
        Me.TextEditNombreProcesoE.Name = "TextEditNombreProcesoE"
        Me.TextEditNombreProcesoE.Size = New System.Drawing.Size(528, 20)
        Me.TextEditNombreProcesoE.StyleController = Me.LayoutControl10
        Me.TextEditNombreProcesoE.TabIndex = 6
        '
        'TextEditcveProcesoE
        '
        Me.TextEditcveProcesoE.Location = New System.Drawing.Point(157, 7)
        Me.TextEditcveProcesoE.MenuManager = Me.RibbonControl
        Me.TextEditcveProcesoE.Name = "TextEditcveProcesoE"
        Me.TextEditcveProcesoE.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.TextEditcveProcesoE.Properties.Mask.IgnoreMaskBlank = False
        Me.TextEditcveProcesoE.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditcveProcesoE.Properties.Mask.ShowPlaceHolders = False
        Me.TextEditcveProcesoE.Size = New System.Drawing.Size(207, 20)
        Me.TextEditcveProcesoE.StyleController = Me.LayoutControl10
        Me.TextEditcveProcesoE.TabIndex = 4
        '
        'TextEditParametrosAutorizarE
        '
        Me.TextEditParametrosAutorizarE.Enabled = False
        Me.TextEditParametrosAutorizarE.Location = New System.Drawing.Point(157, 103)
        Me.TextEditParametrosAutorizarE.MenuManager = Me.RibbonControl
        Me.TextEditParametrosAutorizarE.Name = "TextEditParametrosAutorizarE"
        Me.TextEditParametrosAutorizarE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.TextEditParametrosAutorizarE.Properties.Mask.EditMask = "([A-Z0-9_@|&\-]|\d)+"
        Me.TextEditParametrosAutorizarE.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditParametrosAutorizarE.Size = New System.Drawing.Size(528, 20)
        Me.TextEditParametrosAutorizarE.StyleController = Me.LayoutControl10
        ToolTipTitleItem1.Text = "Parametros proceso Autorizar"
        ToolTipItem1.Text = "Se capturar los parametros que espera el procedimiento y donde lo tomara del book" &
    " origen."
        ToolTipTitleItem2.Text = "Estudio Ejemplo"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem2)
        SuperToolTip1.Items.Add(ToolTipTitleItem2)
        Me.TextEditParametrosAutorizarE.SuperTip = SuperToolTip1
        Me.TextEditParametrosAutorizarE.TabIndex = 12
        '
        'TextEditParametrosRechazarE
        '
        Me.TextEditParametrosRechazarE.Enabled = False
        Me.TextEditParametrosRechazarE.Location = New System.Drawing.Point(157, 151)
        Me.TextEditParametrosRechazarE.MenuManager = Me.RibbonControl
        Me.TextEditParametrosRechazarE.Name = "TextEditParametrosRechazarE"
        Me.TextEditParametrosRechazarE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.TextEditParametrosRechazarE.Properties.Mask.EditMask = "([A-Z0-9_@|&\-]|\d)+"
        Me.TextEditParametrosRechazarE.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditParametrosRechazarE.Size = New System.Drawing.Size(528, 20)
        Me.TextEditParametrosRechazarE.StyleController = Me.LayoutControl10
        Me.TextEditParametrosRechazarE.TabIndex = 13
        '
        'LayoutControlGroup9
        '
        Me.LayoutControlGroup9.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup9.GroupBordersVisible = False
        Me.LayoutControlGroup9.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem36, Me.LayoutControlItem37, Me.LayoutControlItem38, Me.LayoutControlItem39, Me.LayoutControlItem40, Me.EmptySpaceItem16, Me.EmptySpaceItem20, Me.EmptySpaceItem21, Me.LayoutControlItem41, Me.LayoutControlItem42, Me.EmptySpaceItem22, Me.EmptySpaceItem23, Me.LayoutControlItem43, Me.LayoutControlItem44})
        Me.LayoutControlGroup9.Name = "Root"
        Me.LayoutControlGroup9.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup9.Size = New System.Drawing.Size(692, 179)
        Me.LayoutControlGroup9.TextVisible = False
        '
        'LayoutControlItem36
        '
        Me.LayoutControlItem36.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem36.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem36.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem36.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem36.Control = Me.TextEditcveProcesoE
        Me.LayoutControlItem36.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem36.Name = "LayoutControlItem9"
        Me.LayoutControlItem36.Size = New System.Drawing.Size(361, 24)
        Me.LayoutControlItem36.Text = "Clave Proceso:"
        Me.LayoutControlItem36.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem37
        '
        Me.LayoutControlItem37.Control = Me.CheckEditAutorizarE
        Me.LayoutControlItem37.Location = New System.Drawing.Point(0, 72)
        Me.LayoutControlItem37.Name = "LayoutControlItem12"
        Me.LayoutControlItem37.Size = New System.Drawing.Size(153, 24)
        Me.LayoutControlItem37.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem37.TextVisible = False
        '
        'LayoutControlItem38
        '
        Me.LayoutControlItem38.Control = Me.ButtonEditProcesoAutorizarE
        Me.LayoutControlItem38.Location = New System.Drawing.Point(153, 72)
        Me.LayoutControlItem38.Name = "LayoutControlItem17"
        Me.LayoutControlItem38.Size = New System.Drawing.Size(290, 24)
        Me.LayoutControlItem38.Text = "Proceso al Autorizar:"
        Me.LayoutControlItem38.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem38.TextSize = New System.Drawing.Size(110, 13)
        Me.LayoutControlItem38.TextToControlDistance = 5
        '
        'LayoutControlItem39
        '
        Me.LayoutControlItem39.Control = Me.CheckEditRechazarE
        Me.LayoutControlItem39.Location = New System.Drawing.Point(0, 120)
        Me.LayoutControlItem39.Name = "LayoutControlItem18"
        Me.LayoutControlItem39.Size = New System.Drawing.Size(153, 24)
        Me.LayoutControlItem39.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem39.TextVisible = False
        '
        'LayoutControlItem40
        '
        Me.LayoutControlItem40.Control = Me.ButtonEditProcesoRechazarE
        Me.LayoutControlItem40.Location = New System.Drawing.Point(153, 120)
        Me.LayoutControlItem40.Name = "LayoutControlItem24"
        Me.LayoutControlItem40.Size = New System.Drawing.Size(290, 24)
        Me.LayoutControlItem40.Text = "Proceso al Rechazar:"
        Me.LayoutControlItem40.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem40.TextSize = New System.Drawing.Size(110, 13)
        Me.LayoutControlItem40.TextToControlDistance = 5
        '
        'EmptySpaceItem16
        '
        Me.EmptySpaceItem16.AllowHotTrack = False
        Me.EmptySpaceItem16.Location = New System.Drawing.Point(361, 0)
        Me.EmptySpaceItem16.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem16.Size = New System.Drawing.Size(321, 24)
        Me.EmptySpaceItem16.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem20
        '
        Me.EmptySpaceItem20.AllowHotTrack = False
        Me.EmptySpaceItem20.Location = New System.Drawing.Point(443, 72)
        Me.EmptySpaceItem20.Name = "EmptySpaceItem12"
        Me.EmptySpaceItem20.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem20.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem21
        '
        Me.EmptySpaceItem21.AllowHotTrack = False
        Me.EmptySpaceItem21.Location = New System.Drawing.Point(443, 120)
        Me.EmptySpaceItem21.Name = "EmptySpaceItem13"
        Me.EmptySpaceItem21.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem21.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem41
        '
        Me.LayoutControlItem41.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem41.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem41.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem41.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem41.Control = Me.TextEditNombreProcesoE
        Me.LayoutControlItem41.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem41.Name = "LayoutControlItem11"
        Me.LayoutControlItem41.Size = New System.Drawing.Size(682, 24)
        Me.LayoutControlItem41.Text = "Nombre Proceso:"
        Me.LayoutControlItem41.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem42
        '
        Me.LayoutControlItem42.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem42.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem42.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem42.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem42.Control = Me.ComboBoxEditTipoE
        Me.LayoutControlItem42.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem42.Name = "LayoutControlItem10"
        Me.LayoutControlItem42.Size = New System.Drawing.Size(274, 24)
        Me.LayoutControlItem42.Text = "Tipo Proceso:"
        Me.LayoutControlItem42.TextSize = New System.Drawing.Size(147, 13)
        '
        'EmptySpaceItem22
        '
        Me.EmptySpaceItem22.AllowHotTrack = False
        Me.EmptySpaceItem22.Location = New System.Drawing.Point(443, 48)
        Me.EmptySpaceItem22.Name = "EmptySpaceItem11"
        Me.EmptySpaceItem22.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem22.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem23
        '
        Me.EmptySpaceItem23.AllowHotTrack = False
        Me.EmptySpaceItem23.Location = New System.Drawing.Point(274, 48)
        Me.EmptySpaceItem23.Name = "EmptySpaceItem19"
        Me.EmptySpaceItem23.Size = New System.Drawing.Size(169, 24)
        Me.EmptySpaceItem23.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem43
        '
        Me.LayoutControlItem43.Control = Me.TextEditParametrosAutorizarE
        Me.LayoutControlItem43.Location = New System.Drawing.Point(0, 96)
        Me.LayoutControlItem43.Name = "LayoutControlItem32"
        Me.LayoutControlItem43.Size = New System.Drawing.Size(682, 24)
        Me.LayoutControlItem43.Text = "Parametros Proceso Autorizar:"
        Me.LayoutControlItem43.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem44
        '
        Me.LayoutControlItem44.Control = Me.TextEditParametrosRechazarE
        Me.LayoutControlItem44.Location = New System.Drawing.Point(0, 144)
        Me.LayoutControlItem44.Name = "LayoutControlItem33"
        Me.LayoutControlItem44.Size = New System.Drawing.Size(682, 25)
        Me.LayoutControlItem44.Text = "Parametros Proceso Rechazo:"
        Me.LayoutControlItem44.TextSize = New System.Drawing.Size(147, 13)
        '
        'PanelControl5
        '
        Me.PanelControl5.Controls.Add(Me.SimpleButtonConPxE)
        Me.PanelControl5.Controls.Add(Me.SimpleButtonCanPxE)
        Me.PanelControl5.Controls.Add(Me.SimpleButtonEliPxE)
        Me.PanelControl5.Controls.Add(Me.SimpleButtonModPxE)
        Me.PanelControl5.Controls.Add(Me.SimpleButtonNuePxE)
        Me.PanelControl5.Location = New System.Drawing.Point(712, 12)
        Me.PanelControl5.Name = "PanelControl5"
        Me.PanelControl5.Size = New System.Drawing.Size(42, 350)
        Me.PanelControl5.TabIndex = 8
        '
        'SimpleButtonConPxE
        '
        Me.SimpleButtonConPxE.ImageOptions.Image = CType(resources.GetObject("SimpleButtonConPxE.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonConPxE.Location = New System.Drawing.Point(2, 202)
        Me.SimpleButtonConPxE.Name = "SimpleButtonConPxE"
        Me.SimpleButtonConPxE.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonConPxE.TabIndex = 1
        Me.SimpleButtonConPxE.Visible = False
        '
        'SimpleButtonCanPxE
        '
        Me.SimpleButtonCanPxE.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Cancel4
        Me.SimpleButtonCanPxE.Location = New System.Drawing.Point(2, 243)
        Me.SimpleButtonCanPxE.Name = "SimpleButtonCanPxE"
        Me.SimpleButtonCanPxE.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonCanPxE.TabIndex = 2
        Me.SimpleButtonCanPxE.Visible = False
        '
        'SimpleButtonEliPxE
        '
        Me.SimpleButtonEliPxE.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliPxE.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliPxE.Location = New System.Drawing.Point(2, 87)
        Me.SimpleButtonEliPxE.Name = "SimpleButtonEliPxE"
        Me.SimpleButtonEliPxE.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonEliPxE.TabIndex = 4
        '
        'SimpleButtonModPxE
        '
        Me.SimpleButtonModPxE.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModPxE.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModPxE.Location = New System.Drawing.Point(2, 46)
        Me.SimpleButtonModPxE.Name = "SimpleButtonModPxE"
        Me.SimpleButtonModPxE.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModPxE.TabIndex = 5
        '
        'SimpleButtonNuePxE
        '
        Me.SimpleButtonNuePxE.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuePxE.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuePxE.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonNuePxE.Name = "SimpleButtonNuePxE"
        Me.SimpleButtonNuePxE.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuePxE.TabIndex = 6
        '
        'TreeListEscacionesProc
        '
        Me.TreeListEscacionesProc.ActiveFilterEnabled = False
        Me.TreeListEscacionesProc.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn4, Me.TreeListColumn5, Me.TreeListColumn6})
        Me.TreeListEscacionesProc.Location = New System.Drawing.Point(12, 12)
        Me.TreeListEscacionesProc.MenuManager = Me.RibbonControl
        Me.TreeListEscacionesProc.Name = "TreeListEscacionesProc"
        Me.TreeListEscacionesProc.Size = New System.Drawing.Size(189, 163)
        Me.TreeListEscacionesProc.TabIndex = 6
        '
        'TreeListColumn4
        '
        Me.TreeListColumn4.Caption = "Clave"
        Me.TreeListColumn4.FieldName = "Clave"
        Me.TreeListColumn4.Name = "TreeListColumn4"
        Me.TreeListColumn4.OptionsColumn.AllowEdit = False
        Me.TreeListColumn4.Visible = True
        Me.TreeListColumn4.VisibleIndex = 0
        Me.TreeListColumn4.Width = 70
        '
        'TreeListColumn5
        '
        Me.TreeListColumn5.Caption = "Estacion"
        Me.TreeListColumn5.FieldName = "Nombre"
        Me.TreeListColumn5.Name = "TreeListColumn5"
        Me.TreeListColumn5.OptionsColumn.AllowEdit = False
        Me.TreeListColumn5.Visible = True
        Me.TreeListColumn5.VisibleIndex = 1
        Me.TreeListColumn5.Width = 101
        '
        'TreeListColumn6
        '
        Me.TreeListColumn6.Caption = "OrdenEstacion"
        Me.TreeListColumn6.FieldName = "OrdenEstacion"
        Me.TreeListColumn6.Name = "TreeListColumn6"
        Me.TreeListColumn6.SortOrder = System.Windows.Forms.SortOrder.Ascending
        '
        'LayoutControlGroup8
        '
        Me.LayoutControlGroup8.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup8.GroupBordersVisible = False
        Me.LayoutControlGroup8.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem6, Me.LayoutControlItem34, Me.LayoutControlItem35, Me.LayoutControlItemProcbyEstacion})
        Me.LayoutControlGroup8.Name = "LayoutControlGroup8"
        Me.LayoutControlGroup8.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup8.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.TreeListEscacionesProc
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(193, 167)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem34
        '
        Me.LayoutControlItem34.Control = Me.GridControlProcessE
        Me.LayoutControlItem34.Location = New System.Drawing.Point(193, 0)
        Me.LayoutControlItem34.Name = "LayoutControlItem34"
        Me.LayoutControlItem34.Size = New System.Drawing.Size(507, 167)
        Me.LayoutControlItem34.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem34.TextVisible = False
        '
        'LayoutControlItem35
        '
        Me.LayoutControlItem35.Control = Me.PanelControl5
        Me.LayoutControlItem35.Location = New System.Drawing.Point(700, 0)
        Me.LayoutControlItem35.Name = "LayoutControlItem35"
        Me.LayoutControlItem35.Size = New System.Drawing.Size(46, 354)
        Me.LayoutControlItem35.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem35.TextVisible = False
        '
        'LayoutControlItemProcbyEstacion
        '
        Me.LayoutControlItemProcbyEstacion.Control = Me.PanelControl7
        Me.LayoutControlItemProcbyEstacion.Location = New System.Drawing.Point(0, 167)
        Me.LayoutControlItemProcbyEstacion.Name = "LayoutControlItemProcbyEstacion"
        Me.LayoutControlItemProcbyEstacion.Size = New System.Drawing.Size(700, 187)
        Me.LayoutControlItemProcbyEstacion.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemProcbyEstacion.TextVisible = False
        Me.LayoutControlItemProcbyEstacion.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.InsertImage(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Close16x16, "Close16x16", GetType(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources), 0)
        Me.ImageCollection1.Images.SetKeyName(0, "Close16x16")
        Me.ImageCollection1.Images.SetKeyName(1, "customer_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(2, "windows_16x16.png")
        Me.ImageCollection1.InsertImage(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Help16X16_2, "Help16X16_2", GetType(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources), 3)
        Me.ImageCollection1.Images.SetKeyName(3, "Help16X16_2")
        Me.ImageCollection1.Images.SetKeyName(4, "reset_16x16.png")
        '
        'DiagramShape1
        '
        Me.DiagramShape1.BackgroundId = CType(39, DevExpress.Diagram.Core.DiagramThemeColorId?)
        Me.DiagramShape1.Content = "Estacion 1"
        Me.DiagramShape1.ForegroundId = CType(1, DevExpress.Diagram.Core.DiagramThemeColorId?)
        Me.DiagramShape1.Position = New DevExpress.Utils.PointFloat(90.0!, 70.0!)
        Me.DiagramShape1.Size = New System.Drawing.SizeF(170.0!, 75.0!)
        '
        'DiagramShape2
        '
        Me.DiagramShape2.Content = "Estacion 2"
        Me.DiagramShape2.ForegroundId = CType(1, DevExpress.Diagram.Core.DiagramThemeColorId?)
        Me.DiagramShape2.Position = New DevExpress.Utils.PointFloat(360.0!, 70.0!)
        Me.DiagramShape2.Size = New System.Drawing.SizeF(170.0!, 75.0!)
        '
        'DiagramShape3
        '
        Me.DiagramShape3.BackgroundId = CType(43, DevExpress.Diagram.Core.DiagramThemeColorId?)
        Me.DiagramShape3.Content = "Estacion 3"
        Me.DiagramShape3.ForegroundId = CType(1, DevExpress.Diagram.Core.DiagramThemeColorId?)
        Me.DiagramShape3.Position = New DevExpress.Utils.PointFloat(640.0!, 70.0!)
        Me.DiagramShape3.Size = New System.Drawing.SizeF(170.0!, 75.0!)
        '
        'DiagramConnector1
        '
        Me.DiagramConnector1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DiagramConnector1.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DiagramConnector1.Appearance.ContentBackground = System.Drawing.Color.White
        Me.DiagramConnector1.BeginItem = Me.DiagramShape1
        Me.DiagramConnector1.BeginItemPointIndex = 2
        Me.DiagramConnector1.BeginPoint = New DevExpress.Utils.PointFloat(175.0!, 145.0!)
        Me.DiagramConnector1.EndItem = Me.DiagramShape3
        Me.DiagramConnector1.EndItemPointIndex = 2
        Me.DiagramConnector1.EndPoint = New DevExpress.Utils.PointFloat(725.0!, 145.0!)
        Me.DiagramConnector1.Points = New DevExpress.XtraDiagram.PointCollection(New DevExpress.Utils.PointFloat() {New DevExpress.Utils.PointFloat(175.0!, 210.0!), New DevExpress.Utils.PointFloat(725.0!, 210.0!)})
        '
        'DiagramConnector2
        '
        Me.DiagramConnector2.Appearance.ContentBackground = System.Drawing.Color.White
        Me.DiagramConnector2.BeginItem = Me.DiagramShape2
        Me.DiagramConnector2.BeginItemPointIndex = 1
        Me.DiagramConnector2.BeginPoint = New DevExpress.Utils.PointFloat(530.0!, 107.5!)
        Me.DiagramConnector2.EndItem = Me.DiagramShape3
        Me.DiagramConnector2.EndItemPointIndex = 3
        Me.DiagramConnector2.EndPoint = New DevExpress.Utils.PointFloat(640.0!, 107.5!)
        Me.DiagramConnector2.Points = New DevExpress.XtraDiagram.PointCollection(New DevExpress.Utils.PointFloat(-1) {})
        Me.DiagramConnector2.StrokeId = CType(1, DevExpress.Diagram.Core.DiagramThemeColorId?)
        '
        'DiagramConnector3
        '
        Me.DiagramConnector3.Appearance.ContentBackground = System.Drawing.Color.White
        Me.DiagramConnector3.BeginItem = Me.DiagramShape1
        Me.DiagramConnector3.BeginItemPointIndex = 1
        Me.DiagramConnector3.BeginPoint = New DevExpress.Utils.PointFloat(260.0!, 107.5!)
        Me.DiagramConnector3.EndItem = Me.DiagramShape2
        Me.DiagramConnector3.EndItemPointIndex = 3
        Me.DiagramConnector3.EndPoint = New DevExpress.Utils.PointFloat(360.0!, 107.5!)
        Me.DiagramConnector3.Points = New DevExpress.XtraDiagram.PointCollection(New DevExpress.Utils.PointFloat(-1) {})
        Me.DiagramConnector3.StrokeId = CType(1, DevExpress.Diagram.Core.DiagramThemeColorId?)
        '
        'AuthorizationCycleWizardForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 599)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.Icon = CType(resources.GetObject("xCFC120011.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Estuder24x24
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AuthorizationCycleWizardForm2"
        Me.Text = "Asistente de ciclo de autorización"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDetReglas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlReglas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewReglas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDetProceso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlProcessE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewProcessE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlProcesos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewProcesos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxProcesoRechazar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxProcesosAutorizacion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
