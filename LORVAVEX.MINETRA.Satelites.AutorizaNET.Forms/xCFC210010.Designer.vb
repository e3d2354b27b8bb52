Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCFC210010
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xCFC210010))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem2 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.RibbonPageHerramientas = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroupOpciones = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemAceptar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemCancelar = New DevExpress.XtraBars.BarButtonItem()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.GroupControlDatos = New DevExpress.XtraEditors.GroupControl()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.DescriptionTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.BotonNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ClaveTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ProcessComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.FullPathExeButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.StoredProcedureTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.MinetraOptionTypeComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.IdOptionMinetraButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.ParametersExeTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ParametersButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditUpdateAfterExecution = New DevExpress.XtraEditors.CheckEdit()
        Me.EnableCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.OrderSpinEdit = New DevExpress.XtraEditors.SpinEdit()
        Me.IconPathButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.DescriptionLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.BotonNameLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ClaveLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.ProcessLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.FullPathExeLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.StoredProcedureLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.MinetraOptionTypeLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.IdOptionMinetraLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ParametersExeLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemParametros = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemEjecutar = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemVisible = New DevExpress.XtraLayout.LayoutControlItem()
        Me.OrderLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PathIconLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TextEditCveCiclo = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditCveEstacion = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditCveGrupo = New DevExpress.XtraEditors.TextEdit()
        Me.SeccionComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.GroupsLookUpEdit = New DevExpress.XtraEditors.LookUpEdit()
        Me.ConfigGroupSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SeccionLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.GroupLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GroupControlDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlDatos.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.DescriptionTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BotonNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClaveTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProcessComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FullPathExeButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StoredProcedureTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinetraOptionTypeComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IdOptionMinetraButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ParametersExeTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ParametersButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditUpdateAfterExecution.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EnableCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderSpinEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconPathButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BotonNameLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClaveLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProcessLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FullPathExeLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StoredProcedureLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinetraOptionTypeLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IdOptionMinetraLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ParametersExeLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemParametros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemEjecutar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemVisible, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathIconLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditCveCiclo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditCveEstacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditCveGrupo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeccionComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupsLookUpEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeccionLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = My.Resources.Resources.Estuder16x16
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemAceptar, Me.BarButtonItemCancelar})
        Me.RibbonControl.MaxItemId = 11
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPageHerramientas})
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(499, 141)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 141)
        Me.ClientPanel.Size = New System.Drawing.Size(499, 499)
        '
        'GeneralSmallImageCollection
        '
        Me.GeneralSmallImageCollection.ImageStream = CType(resources.GetObject("GeneralSmallImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.GeneralSmallImageCollection.Images.SetKeyName(0, "exit_24_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(1, "user_32.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(2, "win_32_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(3, "Help.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(4, "1412975925_Revert.png")
        '
        'RibbonPageHerramientas
        '
        Me.RibbonPageHerramientas.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroupOpciones})
        Me.RibbonPageHerramientas.Name = "RibbonPageHerramientas"
        Me.RibbonPageHerramientas.Text = "Herramientas"
        '
        'RibbonPageGroupOpciones
        '
        Me.RibbonPageGroupOpciones.ItemLinks.Add(Me.BarButtonItemAceptar)
        Me.RibbonPageGroupOpciones.ItemLinks.Add(Me.BarButtonItemCancelar)
        Me.RibbonPageGroupOpciones.Name = "RibbonPageGroupOpciones"
        Me.RibbonPageGroupOpciones.Text = "Opciones"
        '
        'BarButtonItemAceptar
        '
        Me.BarButtonItemAceptar.Caption = "Aceptar"
        Me.BarButtonItemAceptar.Id = 9
        Me.BarButtonItemAceptar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemAceptar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemAceptar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemAceptar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemAceptar.Name = "BarButtonItemAceptar"
        Me.BarButtonItemAceptar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemCancelar
        '
        Me.BarButtonItemCancelar.Caption = "Cancelar"
        Me.BarButtonItemCancelar.Id = 10
        Me.BarButtonItemCancelar.ImageOptions.Image = My.Resources.Resources.Cancel4
        Me.BarButtonItemCancelar.Name = "BarButtonItemCancelar"
        Me.BarButtonItemCancelar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.InsertImage(My.Resources.Resources.Close16x16, "Close16x16", GetType(My.Resources.Resources), 0)
        Me.ImageCollection1.Images.SetKeyName(0, "Close16x16")
        Me.ImageCollection1.Images.SetKeyName(1, "customer_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(2, "windows_16x16.png")
        Me.ImageCollection1.InsertImage(My.Resources.Resources.Help16X16_2, "Help16X16_2", GetType(My.Resources.Resources), 3)
        Me.ImageCollection1.Images.SetKeyName(3, "Help16X16_2")
        Me.ImageCollection1.Images.SetKeyName(4, "reset_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(5, "index_16x16.png")
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.GroupControlDatos)
        Me.LayoutControl1.Controls.Add(Me.TextEditCveCiclo)
        Me.LayoutControl1.Controls.Add(Me.TextEditCveEstacion)
        Me.LayoutControl1.Controls.Add(Me.TextEditCveGrupo)
        Me.LayoutControl1.Controls.Add(Me.SeccionComboBoxEdit)
        Me.LayoutControl1.Controls.Add(Me.GroupsLookUpEdit)
        Me.LayoutControl1.Controls.Add(Me.ConfigGroupSimpleButton)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(878, 384, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(499, 499)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'GroupControlDatos
        '
        Me.GroupControlDatos.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupControlDatos.AppearanceCaption.ForeColor = System.Drawing.Color.Red
        Me.GroupControlDatos.AppearanceCaption.Options.UseFont = True
        Me.GroupControlDatos.AppearanceCaption.Options.UseForeColor = True
        Me.GroupControlDatos.Controls.Add(Me.LayoutControl2)
        Me.GroupControlDatos.Location = New System.Drawing.Point(12, 106)
        Me.GroupControlDatos.Name = "GroupControlDatos"
        Me.GroupControlDatos.Size = New System.Drawing.Size(475, 381)
        Me.GroupControlDatos.TabIndex = 28
        Me.GroupControlDatos.Text = "Datos Botón:"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.DescriptionTextEdit)
        Me.LayoutControl2.Controls.Add(Me.BotonNameTextEdit)
        Me.LayoutControl2.Controls.Add(Me.ClaveTextEdit)
        Me.LayoutControl2.Controls.Add(Me.ProcessComboBoxEdit)
        Me.LayoutControl2.Controls.Add(Me.FullPathExeButtonEdit)
        Me.LayoutControl2.Controls.Add(Me.StoredProcedureTextEdit)
        Me.LayoutControl2.Controls.Add(Me.MinetraOptionTypeComboBoxEdit)
        Me.LayoutControl2.Controls.Add(Me.IdOptionMinetraButtonEdit)
        Me.LayoutControl2.Controls.Add(Me.ParametersExeTextEdit)
        Me.LayoutControl2.Controls.Add(Me.ParametersButtonEdit)
        Me.LayoutControl2.Controls.Add(Me.CheckEditUpdateAfterExecution)
        Me.LayoutControl2.Controls.Add(Me.EnableCheckEdit)
        Me.LayoutControl2.Controls.Add(Me.OrderSpinEdit)
        Me.LayoutControl2.Controls.Add(Me.IconPathButtonEdit)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(2, 23)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(739, 372, 650, 400)
        Me.LayoutControl2.Root = Me.LayoutControlGroup1
        Me.LayoutControl2.Size = New System.Drawing.Size(471, 356)
        Me.LayoutControl2.TabIndex = 0
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'DescriptionTextEdit
        '
        Me.DescriptionTextEdit.Location = New System.Drawing.Point(144, 60)
        Me.DescriptionTextEdit.Name = "DescriptionTextEdit"
        Me.DescriptionTextEdit.Properties.MaxLength = 100
        Me.DescriptionTextEdit.Size = New System.Drawing.Size(315, 20)
        Me.DescriptionTextEdit.StyleController = Me.LayoutControl2
        Me.DescriptionTextEdit.TabIndex = 6
        '
        'BotonNameTextEdit
        '
        Me.BotonNameTextEdit.Location = New System.Drawing.Point(144, 36)
        Me.BotonNameTextEdit.Name = "BotonNameTextEdit"
        Me.BotonNameTextEdit.Properties.MaxLength = 50
        Me.BotonNameTextEdit.Size = New System.Drawing.Size(315, 20)
        Me.BotonNameTextEdit.StyleController = Me.LayoutControl2
        Me.BotonNameTextEdit.TabIndex = 4
        '
        'ClaveTextEdit
        '
        Me.ClaveTextEdit.Location = New System.Drawing.Point(144, 12)
        Me.ClaveTextEdit.Name = "ClaveTextEdit"
        Me.ClaveTextEdit.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.ClaveTextEdit.Properties.Mask.IgnoreMaskBlank = False
        Me.ClaveTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.ClaveTextEdit.Properties.Mask.ShowPlaceHolders = False
        Me.ClaveTextEdit.Properties.MaxLength = 50
        Me.ClaveTextEdit.Size = New System.Drawing.Size(167, 20)
        Me.ClaveTextEdit.StyleController = Me.LayoutControl2
        ToolTipTitleItem4.Text = "Clave"
        ToolTipItem4.Text = "Clave única del botón"
        ToolTipTitleItem5.Text = "Sistemas Ejemplo"
        SuperToolTip1.Items.Add(ToolTipTitleItem4)
        SuperToolTip1.Items.Add(ToolTipItem4)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem2)
        SuperToolTip1.Items.Add(ToolTipTitleItem5)
        Me.ClaveTextEdit.SuperTip = SuperToolTip1
        Me.ClaveTextEdit.TabIndex = 24
        '
        'ProcessComboBoxEdit
        '
        Me.ProcessComboBoxEdit.Location = New System.Drawing.Point(144, 84)
        Me.ProcessComboBoxEdit.Name = "ProcessComboBoxEdit"
        Me.ProcessComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ProcessComboBoxEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ProcessComboBoxEdit.Size = New System.Drawing.Size(167, 20)
        Me.ProcessComboBoxEdit.StyleController = Me.LayoutControl2
        Me.ProcessComboBoxEdit.TabIndex = 7
        '
        'FullPathExeButtonEdit
        '
        Me.FullPathExeButtonEdit.Location = New System.Drawing.Point(144, 108)
        Me.FullPathExeButtonEdit.Name = "FullPathExeButtonEdit"
        Me.FullPathExeButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.FullPathExeButtonEdit.Size = New System.Drawing.Size(315, 20)
        Me.FullPathExeButtonEdit.StyleController = Me.LayoutControl2
        Me.FullPathExeButtonEdit.TabIndex = 10
        '
        'StoredProcedureTextEdit
        '
        Me.StoredProcedureTextEdit.Location = New System.Drawing.Point(144, 156)
        Me.StoredProcedureTextEdit.Name = "StoredProcedureTextEdit"
        Me.StoredProcedureTextEdit.Properties.MaxLength = 50
        Me.StoredProcedureTextEdit.Size = New System.Drawing.Size(315, 20)
        Me.StoredProcedureTextEdit.StyleController = Me.LayoutControl2
        Me.StoredProcedureTextEdit.TabIndex = 11
        '
        'MinetraOptionTypeComboBoxEdit
        '
        Me.MinetraOptionTypeComboBoxEdit.Location = New System.Drawing.Point(144, 180)
        Me.MinetraOptionTypeComboBoxEdit.Name = "MinetraOptionTypeComboBoxEdit"
        Me.MinetraOptionTypeComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MinetraOptionTypeComboBoxEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.MinetraOptionTypeComboBoxEdit.Size = New System.Drawing.Size(315, 20)
        Me.MinetraOptionTypeComboBoxEdit.StyleController = Me.LayoutControl2
        Me.MinetraOptionTypeComboBoxEdit.TabIndex = 15
        '
        'IdOptionMinetraButtonEdit
        '
        Me.IdOptionMinetraButtonEdit.Location = New System.Drawing.Point(144, 204)
        Me.IdOptionMinetraButtonEdit.Name = "IdOptionMinetraButtonEdit"
        Me.IdOptionMinetraButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.IdOptionMinetraButtonEdit.Size = New System.Drawing.Size(315, 20)
        Me.IdOptionMinetraButtonEdit.StyleController = Me.LayoutControl2
        Me.IdOptionMinetraButtonEdit.TabIndex = 16
        '
        'ParametersExeTextEdit
        '
        Me.ParametersExeTextEdit.Location = New System.Drawing.Point(144, 132)
        Me.ParametersExeTextEdit.Name = "ParametersExeTextEdit"
        Me.ParametersExeTextEdit.Properties.MaxLength = 100
        Me.ParametersExeTextEdit.Size = New System.Drawing.Size(315, 20)
        Me.ParametersExeTextEdit.StyleController = Me.LayoutControl2
        Me.ParametersExeTextEdit.TabIndex = 13
        '
        'ParametersButtonEdit
        '
        Me.ParametersButtonEdit.Location = New System.Drawing.Point(144, 228)
        Me.ParametersButtonEdit.Name = "ParametersButtonEdit"
        Me.ParametersButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ParametersButtonEdit.Size = New System.Drawing.Size(315, 20)
        Me.ParametersButtonEdit.StyleController = Me.LayoutControl2
        Me.ParametersButtonEdit.TabIndex = 19
        '
        'CheckEditUpdateAfterExecution
        '
        Me.CheckEditUpdateAfterExecution.Location = New System.Drawing.Point(12, 252)
        Me.CheckEditUpdateAfterExecution.Name = "CheckEditUpdateAfterExecution"
        Me.CheckEditUpdateAfterExecution.Properties.Caption = "Actualizar despues de Ejecutar"
        Me.CheckEditUpdateAfterExecution.Size = New System.Drawing.Size(447, 20)
        Me.CheckEditUpdateAfterExecution.StyleController = Me.LayoutControl2
        Me.CheckEditUpdateAfterExecution.TabIndex = 20
        '
        'EnableCheckEdit
        '
        Me.EnableCheckEdit.EditValue = True
        Me.EnableCheckEdit.Location = New System.Drawing.Point(12, 276)
        Me.EnableCheckEdit.Name = "EnableCheckEdit"
        Me.EnableCheckEdit.Properties.Caption = "Visible"
        Me.EnableCheckEdit.Size = New System.Drawing.Size(447, 20)
        Me.EnableCheckEdit.StyleController = Me.LayoutControl2
        Me.EnableCheckEdit.TabIndex = 21
        '
        'OrderSpinEdit
        '
        Me.OrderSpinEdit.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.OrderSpinEdit.Location = New System.Drawing.Point(144, 300)
        Me.OrderSpinEdit.Name = "OrderSpinEdit"
        Me.OrderSpinEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.OrderSpinEdit.Properties.Mask.EditMask = "n0"
        Me.OrderSpinEdit.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.OrderSpinEdit.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.OrderSpinEdit.Size = New System.Drawing.Size(315, 20)
        Me.OrderSpinEdit.StyleController = Me.LayoutControl2
        Me.OrderSpinEdit.TabIndex = 14
        '
        'IconPathButtonEdit
        '
        Me.IconPathButtonEdit.Location = New System.Drawing.Point(144, 324)
        Me.IconPathButtonEdit.Name = "IconPathButtonEdit"
        Me.IconPathButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.IconPathButtonEdit.Size = New System.Drawing.Size(315, 20)
        Me.IconPathButtonEdit.StyleController = Me.LayoutControl2
        Me.IconPathButtonEdit.TabIndex = 12
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.DescriptionLayoutControlItem, Me.BotonNameLayoutControlItem, Me.ClaveLayoutControlItem, Me.EmptySpaceItem3, Me.ProcessLayoutControlItem, Me.EmptySpaceItem4, Me.FullPathExeLayoutControlItem, Me.StoredProcedureLayoutControlItem, Me.MinetraOptionTypeLayoutControlItem, Me.IdOptionMinetraLayoutControlItem, Me.ParametersExeLayoutControlItem, Me.LayoutControlItemParametros, Me.LayoutControlItemEjecutar, Me.LayoutControlItemVisible, Me.OrderLayoutControlItem, Me.PathIconLayoutControlItem})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(471, 356)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'DescriptionLayoutControlItem
        '
        Me.DescriptionLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Black
        Me.DescriptionLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.DescriptionLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.DescriptionLayoutControlItem.Control = Me.DescriptionTextEdit
        Me.DescriptionLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.DescriptionLayoutControlItem.CustomizationFormText = "Descripción :"
        Me.DescriptionLayoutControlItem.Location = New System.Drawing.Point(0, 48)
        Me.DescriptionLayoutControlItem.Name = "DescriptionLayoutControlItem"
        Me.DescriptionLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.DescriptionLayoutControlItem.Text = "Descripción:"
        Me.DescriptionLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        '
        'BotonNameLayoutControlItem
        '
        Me.BotonNameLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BotonNameLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.BotonNameLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.BotonNameLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.BotonNameLayoutControlItem.Control = Me.BotonNameTextEdit
        Me.BotonNameLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.BotonNameLayoutControlItem.CustomizationFormText = "Nombre :"
        Me.BotonNameLayoutControlItem.Location = New System.Drawing.Point(0, 24)
        Me.BotonNameLayoutControlItem.Name = "BotonNameLayoutControlItem"
        Me.BotonNameLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.BotonNameLayoutControlItem.Text = "Nombre:"
        Me.BotonNameLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        '
        'ClaveLayoutControlItem
        '
        Me.ClaveLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClaveLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.ClaveLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.ClaveLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.ClaveLayoutControlItem.Control = Me.ClaveTextEdit
        Me.ClaveLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.ClaveLayoutControlItem.CustomizationFormText = "Clave Proceso:"
        Me.ClaveLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.ClaveLayoutControlItem.Name = "ClaveLayoutControlItem"
        Me.ClaveLayoutControlItem.Size = New System.Drawing.Size(303, 24)
        Me.ClaveLayoutControlItem.Text = "Clave Proceso:"
        Me.ClaveLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(303, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(148, 24)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'ProcessLayoutControlItem
        '
        Me.ProcessLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProcessLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.ProcessLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.ProcessLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.ProcessLayoutControlItem.Control = Me.ProcessComboBoxEdit
        Me.ProcessLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.ProcessLayoutControlItem.CustomizationFormText = "Tipo de proceso :"
        Me.ProcessLayoutControlItem.Location = New System.Drawing.Point(0, 72)
        Me.ProcessLayoutControlItem.Name = "ProcessLayoutControlItem"
        Me.ProcessLayoutControlItem.Size = New System.Drawing.Size(303, 24)
        Me.ProcessLayoutControlItem.Text = "Tipo de proceso:"
        Me.ProcessLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(303, 72)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(148, 24)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'FullPathExeLayoutControlItem
        '
        Me.FullPathExeLayoutControlItem.Control = Me.FullPathExeButtonEdit
        Me.FullPathExeLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.FullPathExeLayoutControlItem.CustomizationFormText = "Ubicación del exe :"
        Me.FullPathExeLayoutControlItem.Location = New System.Drawing.Point(0, 96)
        Me.FullPathExeLayoutControlItem.Name = "FullPathExeLayoutControlItem"
        Me.FullPathExeLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.FullPathExeLayoutControlItem.Text = "Ubicación del Exe:"
        Me.FullPathExeLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        Me.FullPathExeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'StoredProcedureLayoutControlItem
        '
        Me.StoredProcedureLayoutControlItem.Control = Me.StoredProcedureTextEdit
        Me.StoredProcedureLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.StoredProcedureLayoutControlItem.CustomizationFormText = "Nombre del SP :"
        Me.StoredProcedureLayoutControlItem.Location = New System.Drawing.Point(0, 144)
        Me.StoredProcedureLayoutControlItem.Name = "StoredProcedureLayoutControlItem"
        Me.StoredProcedureLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.StoredProcedureLayoutControlItem.Text = "Nombre del SP:"
        Me.StoredProcedureLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        Me.StoredProcedureLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'MinetraOptionTypeLayoutControlItem
        '
        Me.MinetraOptionTypeLayoutControlItem.Control = Me.MinetraOptionTypeComboBoxEdit
        Me.MinetraOptionTypeLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.MinetraOptionTypeLayoutControlItem.CustomizationFormText = "Tipo de opción en Minetra :"
        Me.MinetraOptionTypeLayoutControlItem.Location = New System.Drawing.Point(0, 168)
        Me.MinetraOptionTypeLayoutControlItem.Name = "MinetraOptionTypeLayoutControlItem"
        Me.MinetraOptionTypeLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.MinetraOptionTypeLayoutControlItem.Text = "Tipo de opción en Minetra:"
        Me.MinetraOptionTypeLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        '
        'IdOptionMinetraLayoutControlItem
        '
        Me.IdOptionMinetraLayoutControlItem.Control = Me.IdOptionMinetraButtonEdit
        Me.IdOptionMinetraLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.IdOptionMinetraLayoutControlItem.CustomizationFormText = "Opción :"
        Me.IdOptionMinetraLayoutControlItem.Location = New System.Drawing.Point(0, 192)
        Me.IdOptionMinetraLayoutControlItem.Name = "IdOptionMinetraLayoutControlItem"
        Me.IdOptionMinetraLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.IdOptionMinetraLayoutControlItem.Text = "Opción :"
        Me.IdOptionMinetraLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        '
        'ParametersExeLayoutControlItem
        '
        Me.ParametersExeLayoutControlItem.Control = Me.ParametersExeTextEdit
        Me.ParametersExeLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.ParametersExeLayoutControlItem.CustomizationFormText = "Parámetros del exe :"
        Me.ParametersExeLayoutControlItem.Location = New System.Drawing.Point(0, 120)
        Me.ParametersExeLayoutControlItem.Name = "ParametersExeLayoutControlItem"
        Me.ParametersExeLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.ParametersExeLayoutControlItem.Text = "Parámetros del exe:"
        Me.ParametersExeLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        Me.ParametersExeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItemParametros
        '
        Me.LayoutControlItemParametros.Control = Me.ParametersButtonEdit
        Me.LayoutControlItemParametros.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItemParametros.CustomizationFormText = "Parametros :"
        Me.LayoutControlItemParametros.Location = New System.Drawing.Point(0, 216)
        Me.LayoutControlItemParametros.Name = "LayoutControlItemParametros"
        Me.LayoutControlItemParametros.Size = New System.Drawing.Size(451, 24)
        Me.LayoutControlItemParametros.Text = "Parametros:"
        Me.LayoutControlItemParametros.TextSize = New System.Drawing.Size(129, 13)
        '
        'LayoutControlItemEjecutar
        '
        Me.LayoutControlItemEjecutar.Control = Me.CheckEditUpdateAfterExecution
        Me.LayoutControlItemEjecutar.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItemEjecutar.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItemEjecutar.Location = New System.Drawing.Point(0, 240)
        Me.LayoutControlItemEjecutar.Name = "LayoutControlItemEjecutar"
        Me.LayoutControlItemEjecutar.Size = New System.Drawing.Size(451, 24)
        Me.LayoutControlItemEjecutar.Text = "LayoutControlItem2"
        Me.LayoutControlItemEjecutar.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemEjecutar.TextVisible = False
        '
        'LayoutControlItemVisible
        '
        Me.LayoutControlItemVisible.Control = Me.EnableCheckEdit
        Me.LayoutControlItemVisible.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItemVisible.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItemVisible.Location = New System.Drawing.Point(0, 264)
        Me.LayoutControlItemVisible.Name = "LayoutControlItemVisible"
        Me.LayoutControlItemVisible.Size = New System.Drawing.Size(451, 24)
        Me.LayoutControlItemVisible.Text = "LayoutControlItem3"
        Me.LayoutControlItemVisible.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemVisible.TextVisible = False
        Me.LayoutControlItemVisible.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'OrderLayoutControlItem
        '
        Me.OrderLayoutControlItem.Control = Me.OrderSpinEdit
        Me.OrderLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.OrderLayoutControlItem.CustomizationFormText = "Orden :"
        Me.OrderLayoutControlItem.Location = New System.Drawing.Point(0, 288)
        Me.OrderLayoutControlItem.Name = "OrderLayoutControlItem"
        Me.OrderLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.OrderLayoutControlItem.Text = "Orden del Botón:"
        Me.OrderLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        '
        'PathIconLayoutControlItem
        '
        Me.PathIconLayoutControlItem.Control = Me.IconPathButtonEdit
        Me.PathIconLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.PathIconLayoutControlItem.CustomizationFormText = "Ruta del ícono :"
        Me.PathIconLayoutControlItem.Location = New System.Drawing.Point(0, 312)
        Me.PathIconLayoutControlItem.Name = "PathIconLayoutControlItem"
        Me.PathIconLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.PathIconLayoutControlItem.Text = "Ruta del ícono :"
        Me.PathIconLayoutControlItem.TextSize = New System.Drawing.Size(129, 13)
        '
        'TextEditCveCiclo
        '
        Me.TextEditCveCiclo.Location = New System.Drawing.Point(87, 12)
        Me.TextEditCveCiclo.Name = "TextEditCveCiclo"
        Me.TextEditCveCiclo.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.TextEditCveCiclo.Properties.Appearance.Options.UseBackColor = True
        Me.TextEditCveCiclo.Properties.ReadOnly = True
        Me.TextEditCveCiclo.Size = New System.Drawing.Size(149, 20)
        Me.TextEditCveCiclo.StyleController = Me.LayoutControl1
        Me.TextEditCveCiclo.TabIndex = 25
        '
        'TextEditCveEstacion
        '
        Me.TextEditCveEstacion.Location = New System.Drawing.Point(330, 12)
        Me.TextEditCveEstacion.Name = "TextEditCveEstacion"
        Me.TextEditCveEstacion.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.TextEditCveEstacion.Properties.Appearance.Options.UseBackColor = True
        Me.TextEditCveEstacion.Properties.ReadOnly = True
        Me.TextEditCveEstacion.Size = New System.Drawing.Size(157, 20)
        Me.TextEditCveEstacion.StyleController = Me.LayoutControl1
        Me.TextEditCveEstacion.TabIndex = 26
        '
        'TextEditCveGrupo
        '
        Me.TextEditCveGrupo.Location = New System.Drawing.Point(87, 36)
        Me.TextEditCveGrupo.Name = "TextEditCveGrupo"
        Me.TextEditCveGrupo.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.TextEditCveGrupo.Properties.Appearance.Options.UseBackColor = True
        Me.TextEditCveGrupo.Properties.ReadOnly = True
        Me.TextEditCveGrupo.Size = New System.Drawing.Size(149, 20)
        Me.TextEditCveGrupo.StyleController = Me.LayoutControl1
        Me.TextEditCveGrupo.TabIndex = 27
        '
        'SeccionComboBoxEdit
        '
        Me.SeccionComboBoxEdit.EditValue = "<Seleccione la Sección donde aparecerá el Botón>"
        Me.SeccionComboBoxEdit.Location = New System.Drawing.Point(330, 36)
        Me.SeccionComboBoxEdit.Name = "SeccionComboBoxEdit"
        Me.SeccionComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SeccionComboBoxEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.SeccionComboBoxEdit.Size = New System.Drawing.Size(157, 20)
        Me.SeccionComboBoxEdit.StyleController = Me.LayoutControl1
        Me.SeccionComboBoxEdit.TabIndex = 18
        '
        'GroupsLookUpEdit
        '
        Me.GroupsLookUpEdit.Location = New System.Drawing.Point(123, 70)
        Me.GroupsLookUpEdit.Name = "GroupsLookUpEdit"
        Me.GroupsLookUpEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GroupsLookUpEdit.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Clave", "Clave"), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Nombre", "Nombre"), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Descripcion", "Descripción")})
        Me.GroupsLookUpEdit.Size = New System.Drawing.Size(338, 20)
        Me.GroupsLookUpEdit.StyleController = Me.LayoutControl1
        Me.GroupsLookUpEdit.TabIndex = 22
        '
        'ConfigGroupSimpleButton
        '
        Me.ConfigGroupSimpleButton.ImageOptions.Image = CType(resources.GetObject("ConfigGroupSimpleButton.ImageOptions.Image"), System.Drawing.Image)
        Me.ConfigGroupSimpleButton.Location = New System.Drawing.Point(465, 70)
        Me.ConfigGroupSimpleButton.Name = "ConfigGroupSimpleButton"
        Me.ConfigGroupSimpleButton.Size = New System.Drawing.Size(22, 22)
        Me.ConfigGroupSimpleButton.StyleController = Me.LayoutControl1
        Me.ConfigGroupSimpleButton.TabIndex = 23
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem7, Me.EmptySpaceItem1, Me.LayoutControlItem6, Me.SeccionLayoutControlItem, Me.GroupLayoutControlItem, Me.LayoutControlItem4, Me.LayoutControlItem1, Me.EmptySpaceItem2})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(499, 499)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem5.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem5.Control = Me.TextEditCveCiclo
        Me.LayoutControlItem5.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem5.CustomizationFormText = "Clave Ciclo:"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(228, 24)
        Me.LayoutControlItem5.Text = "Clave Ciclo:"
        Me.LayoutControlItem5.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(70, 13)
        Me.LayoutControlItem5.TextToControlDistance = 5
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem7.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem7.Control = Me.TextEditCveGrupo
        Me.LayoutControlItem7.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem7.CustomizationFormText = "Clave Grupo:"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(228, 24)
        Me.LayoutControlItem7.Text = "Clave Grupo:"
        Me.LayoutControlItem7.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(70, 13)
        Me.LayoutControlItem7.TextToControlDistance = 5
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 48)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(479, 10)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(479, 10)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(479, 10)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem6.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem6.Control = Me.TextEditCveEstacion
        Me.LayoutControlItem6.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem6.CustomizationFormText = "Clave Estacion:"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(228, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(251, 24)
        Me.LayoutControlItem6.Text = "Clave Estacion:"
        Me.LayoutControlItem6.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(85, 13)
        Me.LayoutControlItem6.TextToControlDistance = 5
        '
        'SeccionLayoutControlItem
        '
        Me.SeccionLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SeccionLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.SeccionLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.SeccionLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.SeccionLayoutControlItem.Control = Me.SeccionComboBoxEdit
        Me.SeccionLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.SeccionLayoutControlItem.CustomizationFormText = "Sección del programa :"
        Me.SeccionLayoutControlItem.Location = New System.Drawing.Point(228, 24)
        Me.SeccionLayoutControlItem.Name = "SeccionLayoutControlItem"
        Me.SeccionLayoutControlItem.Size = New System.Drawing.Size(251, 24)
        Me.SeccionLayoutControlItem.Text = "Sección:"
        Me.SeccionLayoutControlItem.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.SeccionLayoutControlItem.TextSize = New System.Drawing.Size(85, 13)
        Me.SeccionLayoutControlItem.TextToControlDistance = 5
        '
        'GroupLayoutControlItem
        '
        Me.GroupLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.GroupLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.GroupLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.GroupLayoutControlItem.Control = Me.GroupsLookUpEdit
        Me.GroupLayoutControlItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.GroupLayoutControlItem.CustomizationFormText = "Grupo de procesos:"
        Me.GroupLayoutControlItem.Location = New System.Drawing.Point(0, 58)
        Me.GroupLayoutControlItem.Name = "GroupLayoutControlItem"
        Me.GroupLayoutControlItem.Size = New System.Drawing.Size(453, 26)
        Me.GroupLayoutControlItem.Text = "Grupo de procesos:"
        Me.GroupLayoutControlItem.TextSize = New System.Drawing.Size(108, 13)
        Me.GroupLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.ConfigGroupSimpleButton
        Me.LayoutControlItem4.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(453, 58)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(26, 26)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(26, 26)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(26, 26)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        Me.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GroupControlDatos
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 94)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(479, 385)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 84)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(479, 10)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(479, 10)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(479, 10)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'xCFC210010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 664)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.Icon = CType(resources.GetObject("xCFC210010.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = My.Resources.Resources.Estuder24x24
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "xCFC210010"
        Me.Text = "Configuracion de botones de proceso"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GroupControlDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlDatos.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.DescriptionTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BotonNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClaveTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProcessComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FullPathExeButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StoredProcedureTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinetraOptionTypeComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IdOptionMinetraButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ParametersExeTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ParametersButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditUpdateAfterExecution.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EnableCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderSpinEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconPathButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BotonNameLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClaveLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProcessLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FullPathExeLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StoredProcedureLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinetraOptionTypeLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IdOptionMinetraLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ParametersExeLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemParametros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemEjecutar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemVisible, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathIconLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditCveCiclo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditCveEstacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditCveGrupo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeccionComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupsLookUpEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeccionLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarButtonItemAceptar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemCancelar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageHerramientas As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroupOpciones As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents TextEditCveCiclo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TextEditCveEstacion As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TextEditCveGrupo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SeccionComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SeccionLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents GroupsLookUpEdit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ConfigGroupSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GroupControlDatos As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents DescriptionTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BotonNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ClaveTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescriptionLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BotonNameLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ClaveLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents ProcessComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ProcessLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents FullPathExeButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents StoredProcedureTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents MinetraOptionTypeComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents IdOptionMinetraButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents ParametersExeTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ParametersButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents FullPathExeLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents StoredProcedureLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents MinetraOptionTypeLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents IdOptionMinetraLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ParametersExeLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemParametros As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CheckEditUpdateAfterExecution As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItemEjecutar As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EnableCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItemVisible As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents OrderSpinEdit As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents OrderLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents IconPathButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents PathIconLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem

End Class
