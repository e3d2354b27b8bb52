<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CycleConfigForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CycleConfigForm))
        Dim FormatConditionRuleValue1 As DevExpress.XtraEditors.FormatConditionRuleValue = New DevExpress.XtraEditors.FormatConditionRuleValue()
        Dim GridFormatRule1 As DevExpress.XtraGrid.GridFormatRule = New DevExpress.XtraGrid.GridFormatRule()
        Me.GridColumnFinalizado = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemNuevo = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemModificar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemVer = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemCarga = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemActualizar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemDiagrama = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemDetalle = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItemEstaciones = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItemMancomunada = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemJerarquica = New DevExpress.XtraBars.BarButtonItem()
        Me.GridControlCiclos = New DevExpress.XtraGrid.GridControl()
        Me.GridViewciclos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnClave = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnNombre = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnDescripcion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnDD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnEjecutado = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEditEjecutado = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumnEstatus = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ImageCollection2 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlCiclos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewciclos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEditEjecutado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemNuevo, Me.BarButtonItemModificar, Me.BarButtonItemEliminar, Me.BarButtonItemCarga, Me.BarSubItem1, Me.BarSubItemEstaciones, Me.BarButtonItemMancomunada, Me.BarButtonItemJerarquica, Me.BarButtonItemActualizar, Me.BarButtonItemDiagrama, Me.BarButtonItemVer, Me.BarButtonItemDetalle})
        Me.RibbonControl.MaxItemId = 27
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        '
        '
        '
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl.Size = New System.Drawing.Size(798, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.GridControlCiclos)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(798, 438)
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
        'GridColumnFinalizado
        '
        Me.GridColumnFinalizado.Caption = "Finalizado"
        Me.GridColumnFinalizado.FieldName = "Finalizado"
        Me.GridColumnFinalizado.Name = "GridColumnFinalizado"
        Me.GridColumnFinalizado.OptionsColumn.AllowEdit = False
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Herramientas"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemNuevo)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemModificar)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemEliminar)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemVer)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemCarga)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemActualizar)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemDiagrama)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemDetalle)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Ciclo de Firmas"
        '
        'BarButtonItemNuevo
        '
        Me.BarButtonItemNuevo.Caption = "Nuevo"
        Me.BarButtonItemNuevo.Id = 9
        Me.BarButtonItemNuevo.ImageOptions.Image = CType(resources.GetObject("BarButtonItemNuevo.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemNuevo.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemNuevo.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemNuevo.ImageOptions.LargeImageIndex = 12
        Me.BarButtonItemNuevo.Name = "BarButtonItemNuevo"
        Me.BarButtonItemNuevo.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemModificar
        '
        Me.BarButtonItemModificar.Caption = "Modificar"
        Me.BarButtonItemModificar.Id = 10
        Me.BarButtonItemModificar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemModificar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemModificar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemModificar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemModificar.ImageOptions.LargeImageIndex = 11
        Me.BarButtonItemModificar.Name = "BarButtonItemModificar"
        Me.BarButtonItemModificar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemEliminar
        '
        Me.BarButtonItemEliminar.Caption = "Eliminar"
        Me.BarButtonItemEliminar.Id = 11
        Me.BarButtonItemEliminar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemEliminar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemEliminar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemEliminar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemEliminar.ImageOptions.LargeImageIndex = 10
        Me.BarButtonItemEliminar.Name = "BarButtonItemEliminar"
        Me.BarButtonItemEliminar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemVer
        '
        Me.BarButtonItemVer.Caption = "Ver Ciclo"
        Me.BarButtonItemVer.Id = 23
        Me.BarButtonItemVer.ImageOptions.Image = CType(resources.GetObject("BarButtonItemVer.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemVer.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemVer.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemVer.Name = "BarButtonItemVer"
        Me.BarButtonItemVer.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemCarga
        '
        Me.BarButtonItemCarga.Caption = "Importar documento digitales."
        Me.BarButtonItemCarga.Id = 12
        Me.BarButtonItemCarga.ImageOptions.Image = CType(resources.GetObject("BarButtonItemCarga.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemCarga.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemCarga.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemCarga.ImageOptions.LargeImageIndex = 5
        Me.BarButtonItemCarga.Name = "BarButtonItemCarga"
        Me.BarButtonItemCarga.RibbonStyle = CType((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'BarButtonItemActualizar
        '
        Me.BarButtonItemActualizar.Caption = "Actualizar"
        Me.BarButtonItemActualizar.Id = 21
        Me.BarButtonItemActualizar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemActualizar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemActualizar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemActualizar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemActualizar.Name = "BarButtonItemActualizar"
        Me.BarButtonItemActualizar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemDiagrama
        '
        Me.BarButtonItemDiagrama.Caption = "Ver Diagrama"
        Me.BarButtonItemDiagrama.Id = 22
        Me.BarButtonItemDiagrama.ImageOptions.Image = CType(resources.GetObject("BarButtonItemDiagrama.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemDiagrama.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemDiagrama.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemDiagrama.Name = "BarButtonItemDiagrama"
        '
        'BarButtonItemDetalle
        '
        Me.BarButtonItemDetalle.Caption = "Detalles Ciclo"
        Me.BarButtonItemDetalle.Id = 24
        Me.BarButtonItemDetalle.ImageOptions.Image = CType(resources.GetObject("BarButtonItemDetalle.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemDetalle.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemDetalle.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemDetalle.Name = "BarButtonItemDetalle"
        Me.BarButtonItemDetalle.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarSubItemEstaciones
        '
        Me.BarSubItemEstaciones.Caption = "Estaciones"
        Me.BarSubItemEstaciones.Id = 18
        Me.BarSubItemEstaciones.ImageOptions.LargeImageIndex = 6
        Me.BarSubItemEstaciones.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarButtonItemMancomunada, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarButtonItemJerarquica, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.BarSubItemEstaciones.Name = "BarSubItemEstaciones"
        Me.BarSubItemEstaciones.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemMancomunada
        '
        Me.BarButtonItemMancomunada.Id = 25
        Me.BarButtonItemMancomunada.Name = "BarButtonItemMancomunada"
        '
        'BarButtonItemJerarquica
        '
        Me.BarButtonItemJerarquica.Id = 26
        Me.BarButtonItemJerarquica.Name = "BarButtonItemJerarquica"
        '
        'GridControlCiclos
        '
        Me.GridControlCiclos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControlCiclos.Location = New System.Drawing.Point(0, 0)
        Me.GridControlCiclos.MainView = Me.GridViewciclos
        Me.GridControlCiclos.MenuManager = Me.RibbonControl
        Me.GridControlCiclos.Name = "GridControlCiclos"
        Me.GridControlCiclos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEditEjecutado})
        Me.GridControlCiclos.Size = New System.Drawing.Size(798, 438)
        Me.GridControlCiclos.TabIndex = 0
        Me.GridControlCiclos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewciclos})
        '
        'GridViewciclos
        '
        Me.GridViewciclos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnClave, Me.GridColumnNombre, Me.GridColumnDescripcion, Me.GridColumnDD, Me.GridColumnEjecutado, Me.GridColumnEstatus, Me.GridColumnFinalizado})
        GridFormatRule1.ApplyToRow = True
        GridFormatRule1.Column = Me.GridColumnFinalizado
        GridFormatRule1.ColumnApplyTo = Me.GridColumnFinalizado
        GridFormatRule1.Name = "Format0"
        FormatConditionRuleValue1.Appearance.BackColor = System.Drawing.SystemColors.Info
        FormatConditionRuleValue1.Appearance.Options.UseBackColor = True
        FormatConditionRuleValue1.Condition = DevExpress.XtraEditors.FormatCondition.Equal
        FormatConditionRuleValue1.Value1 = False
        GridFormatRule1.Rule = FormatConditionRuleValue1
        Me.GridViewciclos.FormatRules.Add(GridFormatRule1)
        Me.GridViewciclos.GridControl = Me.GridControlCiclos
        Me.GridViewciclos.Name = "GridViewciclos"
        '
        'GridColumnClave
        '
        Me.GridColumnClave.Caption = "Clave"
        Me.GridColumnClave.FieldName = "Clave"
        Me.GridColumnClave.Name = "GridColumnClave"
        Me.GridColumnClave.OptionsColumn.AllowEdit = False
        Me.GridColumnClave.Visible = True
        Me.GridColumnClave.VisibleIndex = 0
        Me.GridColumnClave.Width = 123
        '
        'GridColumnNombre
        '
        Me.GridColumnNombre.Caption = "Nombre"
        Me.GridColumnNombre.FieldName = "Nombre"
        Me.GridColumnNombre.Name = "GridColumnNombre"
        Me.GridColumnNombre.OptionsColumn.AllowEdit = False
        Me.GridColumnNombre.Visible = True
        Me.GridColumnNombre.VisibleIndex = 1
        Me.GridColumnNombre.Width = 141
        '
        'GridColumnDescripcion
        '
        Me.GridColumnDescripcion.Caption = "Descripcion"
        Me.GridColumnDescripcion.FieldName = "Descripcion"
        Me.GridColumnDescripcion.Name = "GridColumnDescripcion"
        Me.GridColumnDescripcion.OptionsColumn.AllowEdit = False
        Me.GridColumnDescripcion.Visible = True
        Me.GridColumnDescripcion.VisibleIndex = 2
        Me.GridColumnDescripcion.Width = 167
        '
        'GridColumnDD
        '
        Me.GridColumnDD.Caption = "Documento Digital (Book)"
        Me.GridColumnDD.FieldName = "DocumentoDigital"
        Me.GridColumnDD.Name = "GridColumnDD"
        Me.GridColumnDD.OptionsColumn.AllowEdit = False
        Me.GridColumnDD.Visible = True
        Me.GridColumnDD.VisibleIndex = 3
        Me.GridColumnDD.Width = 167
        '
        'GridColumnEjecutado
        '
        Me.GridColumnEjecutado.Caption = "¿Documentos importados?"
        Me.GridColumnEjecutado.ColumnEdit = Me.RepositoryItemCheckEditEjecutado
        Me.GridColumnEjecutado.FieldName = "Ejecutado"
        Me.GridColumnEjecutado.Name = "GridColumnEjecutado"
        Me.GridColumnEjecutado.Visible = True
        Me.GridColumnEjecutado.VisibleIndex = 4
        Me.GridColumnEjecutado.Width = 175
        '
        'RepositoryItemCheckEditEjecutado
        '
        Me.RepositoryItemCheckEditEjecutado.AutoHeight = False
        Me.RepositoryItemCheckEditEjecutado.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
        Me.RepositoryItemCheckEditEjecutado.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEditEjecutado.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEditEjecutado.ImageOptions.ImageGrayed = My.Resources.Resources.Enabled_16x16
        Me.RepositoryItemCheckEditEjecutado.ImageOptions.ImageUnchecked = My.Resources.Resources.Enabled_16x16
        Me.RepositoryItemCheckEditEjecutado.Name = "RepositoryItemCheckEditEjecutado"
        '
        'GridColumnEstatus
        '
        Me.GridColumnEstatus.Caption = "Estatus"
        Me.GridColumnEstatus.FieldName = "Estatus"
        Me.GridColumnEstatus.Name = "GridColumnEstatus"
        Me.GridColumnEstatus.OptionsColumn.AllowEdit = False
        Me.GridColumnEstatus.Visible = True
        Me.GridColumnEstatus.VisibleIndex = 5
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "BarSubItem1"
        Me.BarSubItem1.Id = 14
        Me.BarSubItem1.Name = "BarSubItem1"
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
        'ImageCollection2
        '
        Me.ImageCollection2.ImageStream = CType(resources.GetObject("ImageCollection2.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection2.Images.SetKeyName(0, "add_32x32.png")
        Me.ImageCollection2.Images.SetKeyName(1, "edit_32x32.png")
        Me.ImageCollection2.Images.SetKeyName(2, "cancel_32x32.png")
        '
        'CycleConfigForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 599)
        Me.IconOptions.Icon = CType(resources.GetObject("xCFC110010.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = My.Resources.Resources.Estuder24x24
        Me.Name = "CycleConfigForm"
        Me.Text = "Configurar Ciclo de Autorización"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlCiclos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewciclos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEditEjecutado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarButtonItemNuevo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemModificar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemEliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemCarga As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents GridControlCiclos As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewciclos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumnClave As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnDD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItemEstaciones As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItemMancomunada As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemJerarquica As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GridColumnNombre As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents ImageCollection2 As DevExpress.Utils.ImageCollection
    Friend WithEvents GridColumnEjecutado As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEditEjecutado As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents BarButtonItemActualizar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemDiagrama As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GridColumnEstatus As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnFinalizado As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BarButtonItemVer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemDetalle As DevExpress.XtraBars.BarButtonItem
End Class
