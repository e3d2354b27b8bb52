<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParameterConfigForm
    Inherits WinForms.eBookGeneralRibbonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParameterConfigForm))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControlParametros = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.LookUpEditParametros = New DevExpress.XtraEditors.LookUpEdit()
        Me.LookUpEditCampos = New DevExpress.XtraEditors.LookUpEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonEliminar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevo = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControlDetalles = New DevExpress.XtraGrid.GridControl()
        Me.GridViewDetalles = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnParametro = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnCampo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemParametros = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemAplizar = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.PanelControlParametros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlParametros.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.LookUpEditParametros.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookUpEditCampos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.GridControlDetalles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDetalles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemParametros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = My.Resources.Resources.Estuder32x32
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemAplizar})
        Me.RibbonControl.MaxItemId = 10
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(566, 141)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 141)
        Me.ClientPanel.Size = New System.Drawing.Size(566, 374)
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
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.PanelControlParametros)
        Me.LayoutControl1.Controls.Add(Me.PanelControl1)
        Me.LayoutControl1.Controls.Add(Me.GridControlDetalles)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(716, 288, 650, 400))
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(566, 374)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'PanelControlParametros
        '
        Me.PanelControlParametros.Controls.Add(Me.LayoutControl2)
        Me.PanelControlParametros.Location = New System.Drawing.Point(12, 12)
        Me.PanelControlParametros.Name = "PanelControlParametros"
        Me.PanelControlParametros.Size = New System.Drawing.Size(488, 38)
        Me.PanelControlParametros.TabIndex = 8
        Me.PanelControlParametros.Visible = False
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.LookUpEditParametros)
        Me.LayoutControl2.Controls.Add(Me.LookUpEditCampos)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.Root = Me.LayoutControlGroup1
        Me.LayoutControl2.Size = New System.Drawing.Size(484, 34)
        Me.LayoutControl2.TabIndex = 0
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'LookUpEditParametros
        '
        Me.LookUpEditParametros.Location = New System.Drawing.Point(69, 7)
        Me.LookUpEditParametros.MenuManager = Me.RibbonControl
        Me.LookUpEditParametros.Name = "LookUpEditParametros"
        Me.LookUpEditParametros.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditParametros.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Name", "Parametro")})
        Me.LookUpEditParametros.Size = New System.Drawing.Size(170, 20)
        Me.LookUpEditParametros.StyleController = Me.LayoutControl2
        Me.LookUpEditParametros.TabIndex = 6
        '
        'LookUpEditCampos
        '
        Me.LookUpEditCampos.Location = New System.Drawing.Point(305, 7)
        Me.LookUpEditCampos.MenuManager = Me.RibbonControl
        Me.LookUpEditCampos.Name = "LookUpEditCampos"
        Me.LookUpEditCampos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditCampos.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description", "Campo")})
        Me.LookUpEditCampos.Size = New System.Drawing.Size(172, 20)
        Me.LookUpEditCampos.StyleController = Me.LayoutControl2
        Me.LookUpEditCampos.TabIndex = 7
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(484, 34)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.LookUpEditParametros
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(236, 24)
        Me.LayoutControlItem3.Text = "Parametros:"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(59, 13)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.LookUpEditCampos
        Me.LayoutControlItem4.Location = New System.Drawing.Point(236, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(238, 24)
        Me.LayoutControlItem4.Text = "Campos:"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(59, 13)
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.SimpleButtonCancelar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonAceptar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonEliminar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonNuevo)
        Me.PanelControl1.Location = New System.Drawing.Point(504, 12)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(50, 350)
        Me.PanelControl1.TabIndex = 5
        '
        'SimpleButtonCancelar
        '
        Me.SimpleButtonCancelar.Enabled = False
        Me.SimpleButtonCancelar.ImageOptions.Image = My.Resources.Resources.Cancel4
        Me.SimpleButtonCancelar.Location = New System.Drawing.Point(4, 95)
        Me.SimpleButtonCancelar.Name = "SimpleButtonCancelar"
        Me.SimpleButtonCancelar.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonCancelar.TabIndex = 3
        Me.SimpleButtonCancelar.Visible = False
        '
        'SimpleButtonAceptar
        '
        Me.SimpleButtonAceptar.Enabled = False
        Me.SimpleButtonAceptar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonAceptar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonAceptar.Location = New System.Drawing.Point(4, 140)
        Me.SimpleButtonAceptar.Name = "SimpleButtonAceptar"
        Me.SimpleButtonAceptar.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonAceptar.TabIndex = 4
        Me.SimpleButtonAceptar.Visible = False
        '
        'SimpleButtonEliminar
        '
        Me.SimpleButtonEliminar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminar.Location = New System.Drawing.Point(4, 50)
        Me.SimpleButtonEliminar.Name = "SimpleButtonEliminar"
        Me.SimpleButtonEliminar.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonEliminar.TabIndex = 5
        '
        'SimpleButtonNuevo
        '
        Me.SimpleButtonNuevo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevo.Location = New System.Drawing.Point(3, 5)
        Me.SimpleButtonNuevo.Name = "SimpleButtonNuevo"
        Me.SimpleButtonNuevo.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonNuevo.TabIndex = 6
        '
        'GridControlDetalles
        '
        Me.GridControlDetalles.Location = New System.Drawing.Point(12, 54)
        Me.GridControlDetalles.MainView = Me.GridViewDetalles
        Me.GridControlDetalles.MenuManager = Me.RibbonControl
        Me.GridControlDetalles.Name = "GridControlDetalles"
        Me.GridControlDetalles.Size = New System.Drawing.Size(488, 308)
        Me.GridControlDetalles.TabIndex = 4
        Me.GridControlDetalles.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewDetalles})
        '
        'GridViewDetalles
        '
        Me.GridViewDetalles.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnParametro, Me.GridColumnCampo})
        Me.GridViewDetalles.GridControl = Me.GridControlDetalles
        Me.GridViewDetalles.Name = "GridViewDetalles"
        '
        'GridColumnParametro
        '
        Me.GridColumnParametro.Caption = "Parametro"
        Me.GridColumnParametro.FieldName = "Parametro"
        Me.GridColumnParametro.Name = "GridColumnParametro"
        Me.GridColumnParametro.OptionsColumn.AllowEdit = False
        Me.GridColumnParametro.Visible = True
        Me.GridColumnParametro.VisibleIndex = 0
        '
        'GridColumnCampo
        '
        Me.GridColumnCampo.Caption = "Campo"
        Me.GridColumnCampo.FieldName = "Campo"
        Me.GridColumnCampo.Name = "GridColumnCampo"
        Me.GridColumnCampo.OptionsColumn.AllowEdit = False
        Me.GridColumnCampo.Visible = True
        Me.GridColumnCampo.VisibleIndex = 1
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItemParametros})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(566, 374)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GridControlDetalles
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 42)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(492, 312)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.PanelControl1
        Me.LayoutControlItem2.Location = New System.Drawing.Point(492, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(54, 354)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItemParametros
        '
        Me.LayoutControlItemParametros.Control = Me.PanelControlParametros
        Me.LayoutControlItemParametros.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItemParametros.Name = "LayoutControlItemParametros"
        Me.LayoutControlItemParametros.Size = New System.Drawing.Size(492, 42)
        Me.LayoutControlItemParametros.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemParametros.TextVisible = False
        Me.LayoutControlItemParametros.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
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
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Herramientas"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemAplizar)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Opciones"
        '
        'BarButtonItemAplizar
        '
        Me.BarButtonItemAplizar.Caption = "Aplicar"
        Me.BarButtonItemAplizar.Id = 9
        Me.BarButtonItemAplizar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemAplizar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemAplizar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemAplizar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemAplizar.Name = "BarButtonItemAplizar"
        Me.BarButtonItemAplizar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'ParameterConfigForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(566, 539)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.Icon = CType(resources.GetObject("xCFC260010.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = My.Resources.Resources.Estuder32x32
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ParameterConfigForm"
        Me.Text = "Configurar Parametros"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.PanelControlParametros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlParametros.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.LookUpEditParametros.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookUpEditCampos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.GridControlDetalles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDetalles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemParametros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GridControlDetalles As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewDetalles As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumnParametro As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnCampo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButtonCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonEliminar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonNuevo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LookUpEditCampos As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LookUpEditParametros As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents PanelControlParametros As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemParametros As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BarButtonItemAplizar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
End Class
