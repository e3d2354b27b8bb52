<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelectBookForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectBookForm))
        Me.ButtonPanelControl = New DevExpress.XtraEditors.PanelControl()
        Me.CancelSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.AcceptSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.BooksGridControl = New DevExpress.XtraGrid.GridControl()
        Me.BooksGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DescriptionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BookTypeGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BookTypesRepositoryItemImageComboBox = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.TemplateIdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonPanelControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ButtonPanelControl.SuspendLayout()
        CType(Me.BooksGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BooksGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookTypesRepositoryItemImageComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = My.Resources.Resources.Estuder24x24
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        CType(Me.RibbonControl.SearchEditItem, DevExpress.XtraBars.BarEditItem).EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(443, 58)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        Me.RibbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Above
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.BooksGridControl)
        Me.ClientPanel.Controls.Add(Me.ButtonPanelControl)
        Me.ClientPanel.Size = New System.Drawing.Size(443, 459)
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
        'ButtonPanelControl
        '
        Me.ButtonPanelControl.Controls.Add(Me.CancelSimpleButton)
        Me.ButtonPanelControl.Controls.Add(Me.AcceptSimpleButton)
        Me.ButtonPanelControl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonPanelControl.Location = New System.Drawing.Point(0, 421)
        Me.ButtonPanelControl.Name = "ButtonPanelControl"
        Me.ButtonPanelControl.Size = New System.Drawing.Size(443, 38)
        Me.ButtonPanelControl.TabIndex = 2
        '
        'CancelSimpleButton
        '
        Me.CancelSimpleButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelSimpleButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelSimpleButton.Location = New System.Drawing.Point(358, 6)
        Me.CancelSimpleButton.Name = "CancelSimpleButton"
        Me.CancelSimpleButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelSimpleButton.TabIndex = 1
        Me.CancelSimpleButton.Text = "Cancelar"
        '
        'AcceptSimpleButton
        '
        Me.AcceptSimpleButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AcceptSimpleButton.Location = New System.Drawing.Point(277, 6)
        Me.AcceptSimpleButton.Name = "AcceptSimpleButton"
        Me.AcceptSimpleButton.Size = New System.Drawing.Size(75, 23)
        Me.AcceptSimpleButton.TabIndex = 0
        Me.AcceptSimpleButton.Text = "Aceptar"
        '
        'BooksGridControl
        '
        Me.BooksGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BooksGridControl.Location = New System.Drawing.Point(0, 0)
        Me.BooksGridControl.MainView = Me.BooksGridView
        Me.BooksGridControl.Name = "BooksGridControl"
        Me.BooksGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.BookTypesRepositoryItemImageComboBox})
        Me.BooksGridControl.Size = New System.Drawing.Size(443, 421)
        Me.BooksGridControl.TabIndex = 3
        Me.BooksGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.BooksGridView})
        '
        'BooksGridView
        '
        Me.BooksGridView.Appearance.GroupButton.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.BooksGridView.Appearance.GroupButton.Options.UseFont = True
        Me.BooksGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.IdGridColumn, Me.NameGridColumn, Me.DescriptionGridColumn, Me.BookTypeGridColumn, Me.TemplateIdGridColumn})
        Me.BooksGridView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.BooksGridView.GridControl = Me.BooksGridControl
        Me.BooksGridView.GroupCount = 1
        Me.BooksGridView.GroupPanelText = "Arrastre una columna aqui, si desesa agrupar en base a esa columna."
        Me.BooksGridView.Name = "BooksGridView"
        Me.BooksGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.BooksGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.BooksGridView.OptionsBehavior.Editable = False
        Me.BooksGridView.OptionsBehavior.ReadOnly = True
        Me.BooksGridView.OptionsFind.AlwaysVisible = True
        Me.BooksGridView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.BooksGridView.OptionsView.RowAutoHeight = True
        Me.BooksGridView.OptionsView.ShowGroupPanel = False
        Me.BooksGridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.BookTypeGridColumn, DevExpress.Data.ColumnSortOrder.Ascending), New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.NameGridColumn, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'IdGridColumn
        '
        Me.IdGridColumn.Caption = "Id"
        Me.IdGridColumn.FieldName = "cve_bloq"
        Me.IdGridColumn.Name = "IdGridColumn"
        Me.IdGridColumn.OptionsColumn.AllowEdit = False
        Me.IdGridColumn.Visible = True
        Me.IdGridColumn.VisibleIndex = 0
        '
        'NameGridColumn
        '
        Me.NameGridColumn.Caption = "Nombre"
        Me.NameGridColumn.FieldName = "des_bloq"
        Me.NameGridColumn.Name = "NameGridColumn"
        Me.NameGridColumn.OptionsColumn.AllowEdit = False
        Me.NameGridColumn.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Count, "des_bloq", "Registros {0}")})
        Me.NameGridColumn.Visible = True
        Me.NameGridColumn.VisibleIndex = 1
        '
        'DescriptionGridColumn
        '
        Me.DescriptionGridColumn.Caption = "Descripción"
        Me.DescriptionGridColumn.FieldName = "nom_largo"
        Me.DescriptionGridColumn.Name = "DescriptionGridColumn"
        Me.DescriptionGridColumn.OptionsColumn.AllowEdit = False
        Me.DescriptionGridColumn.Visible = True
        Me.DescriptionGridColumn.VisibleIndex = 2
        '
        'BookTypeGridColumn
        '
        Me.BookTypeGridColumn.Caption = "Tipo"
        Me.BookTypeGridColumn.ColumnEdit = Me.BookTypesRepositoryItemImageComboBox
        Me.BookTypeGridColumn.FieldName = "booktype"
        Me.BookTypeGridColumn.Name = "BookTypeGridColumn"
        Me.BookTypeGridColumn.OptionsColumn.AllowEdit = False
        Me.BookTypeGridColumn.Visible = True
        Me.BookTypeGridColumn.VisibleIndex = 3
        '
        'BookTypesRepositoryItemImageComboBox
        '
        Me.BookTypesRepositoryItemImageComboBox.AutoHeight = False
        Me.BookTypesRepositoryItemImageComboBox.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.BookTypesRepositoryItemImageComboBox.Name = "BookTypesRepositoryItemImageComboBox"
        '
        'TemplateIdGridColumn
        '
        Me.TemplateIdGridColumn.Caption = "IdPlantilla"
        Me.TemplateIdGridColumn.FieldName = "cve_doc"
        Me.TemplateIdGridColumn.Name = "TemplateIdGridColumn"
        Me.TemplateIdGridColumn.OptionsColumn.AllowEdit = False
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
        Me.ImageCollection1.Images.SetKeyName(4, "Help")
        Me.ImageCollection1.Images.SetKeyName(5, "reset_16x16.png")
        '
        'SelectBookForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(443, 541)
        Me.IconOptions.Icon = CType(resources.GetObject("xCFC140010.IconOptions.Icon"), System.Drawing.Icon)
        Me.Name = "SelectBookForm"
        Me.Text = "AYUDA DE BOOKS"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonPanelControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ButtonPanelControl.ResumeLayout(False)
        CType(Me.BooksGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BooksGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookTypesRepositoryItemImageComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents BooksGridControl As DevExpress.XtraGrid.GridControl
    Public WithEvents BooksGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents IdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents NameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DescriptionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BookTypeGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BookTypesRepositoryItemImageComboBox As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents TemplateIdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ButtonPanelControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents CancelSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents AcceptSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
End Class
