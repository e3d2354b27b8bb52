Namespace Buzon.Archivos
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttachedDocumentsForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttachedDocumentsForm))
        Me.RibbonPageHerramientas = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroupOpciones = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemVisualizar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemAgregar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.GridControlDocumentos = New DevExpress.XtraGrid.GridControl()
        Me.GridViewDocumentos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GridControlDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemVisualizar, Me.BarButtonItemAgregar, Me.BarButtonItemEliminar})
        Me.RibbonControl.MaxItemId = 13
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPageHerramientas})
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl.Size = New System.Drawing.Size(790, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(790, 436)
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
        Me.RibbonPageGroupOpciones.ItemLinks.Add(Me.BarButtonItemVisualizar)
        Me.RibbonPageGroupOpciones.ItemLinks.Add(Me.BarButtonItemAgregar)
        Me.RibbonPageGroupOpciones.ItemLinks.Add(Me.BarButtonItemEliminar)
        Me.RibbonPageGroupOpciones.Name = "RibbonPageGroupOpciones"
        Me.RibbonPageGroupOpciones.Text = "Opciones"
        '
        'BarButtonItemVisualizar
        '
        Me.BarButtonItemVisualizar.Caption = "Visualizar"
        Me.BarButtonItemVisualizar.Id = 10
        Me.BarButtonItemVisualizar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemVisualizar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemVisualizar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemVisualizar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemVisualizar.Name = "BarButtonItemVisualizar"
        Me.BarButtonItemVisualizar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemAgregar
        '
        Me.BarButtonItemAgregar.Caption = "Agregar"
        Me.BarButtonItemAgregar.Id = 11
        Me.BarButtonItemAgregar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemAgregar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemAgregar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemAgregar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemAgregar.ItemAppearance.Normal.Options.UseTextOptions = True
        Me.BarButtonItemAgregar.ItemAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BarButtonItemAgregar.Name = "BarButtonItemAgregar"
        Me.BarButtonItemAgregar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemEliminar
        '
        Me.BarButtonItemEliminar.Caption = "Eliminar"
        Me.BarButtonItemEliminar.Id = 12
        Me.BarButtonItemEliminar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemEliminar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemEliminar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemEliminar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemEliminar.Name = "BarButtonItemEliminar"
        Me.BarButtonItemEliminar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.InsertImage(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Close32x32, "Close32x32", GetType(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources), 0)
        Me.ImageCollection1.Images.SetKeyName(0, "Close32x32")
        Me.ImageCollection1.Images.SetKeyName(1, "customer_32x32.png")
        Me.ImageCollection1.Images.SetKeyName(2, "windows_32x32.png")
        Me.ImageCollection1.InsertImage(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Help32X32, "Help32X32", GetType(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources), 3)
        Me.ImageCollection1.Images.SetKeyName(3, "Help32X32")
        Me.ImageCollection1.Images.SetKeyName(4, "resetchanges_32x32.png")
        Me.ImageCollection1.Images.SetKeyName(5, "about_32x32.png")
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.GridControlDocumentos)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(790, 436)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'GridControlDocumentos
        '
        Me.GridControlDocumentos.Location = New System.Drawing.Point(12, 12)
        Me.GridControlDocumentos.MainView = Me.GridViewDocumentos
        Me.GridControlDocumentos.MenuManager = Me.RibbonControl
        Me.GridControlDocumentos.Name = "GridControlDocumentos"
        Me.GridControlDocumentos.Size = New System.Drawing.Size(766, 412)
        Me.GridControlDocumentos.TabIndex = 4
        Me.GridControlDocumentos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewDocumentos})
        '
        'GridViewDocumentos
        '
        Me.GridViewDocumentos.GridControl = Me.GridControlDocumentos
        Me.GridViewDocumentos.Name = "GridViewDocumentos"
        Me.GridViewDocumentos.OptionsBehavior.Editable = False
        Me.GridViewDocumentos.OptionsPrint.AutoWidth = False
        Me.GridViewDocumentos.OptionsView.ColumnAutoWidth = False
        Me.GridViewDocumentos.OptionsView.ShowFooter = True
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(790, 436)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GridControlDocumentos
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(770, 416)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'AttachedDocumentsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 599)
        Me.IconOptions.Icon = CType(resources.GetObject("xCFC280010.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Estuder32x32
        Me.Name = "xCFC280010"
        Me.Text = "Archivos Adjuntos"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GridControlDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarButtonItemVisualizar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemAgregar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemEliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageHerramientas As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroupOpciones As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents GridControlDocumentos As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewDocumentos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
End Class
End Namespace
