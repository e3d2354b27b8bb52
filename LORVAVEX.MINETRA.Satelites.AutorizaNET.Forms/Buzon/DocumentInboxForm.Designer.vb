Namespace Buzon
    Partial Class DocumentInboxForm
        Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

        'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
        'Se puede modificar usando el Diseñador de Windows Forms.  
        'No lo modifique con el editor de código.
        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentInboxForm))
            Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim ToolTipTitleItem9 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim ToolTipSeparatorItem9 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
            Dim ToolTipItem11 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim ToolTipSeparatorItem10 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
            Dim ToolTipItem12 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Me.RibbonPageHerramientas = New DevExpress.XtraBars.Ribbon.RibbonPage()
            Me.RibbonPageGroupDocumentos = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
            Me.BarButtonItemActualizar = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemVer = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemFirmar = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemRechazar = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemTranferir = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemConfirmar = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemEnteradoRechazo = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemDigitalizador = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemDiagrama = New DevExpress.XtraBars.BarButtonItem()
            Me.RibbonPageGroupHistorial = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
            Me.BarButtonItemCalendario = New DevExpress.XtraBars.BarButtonItem()
            Me.BarButtonItemHistorialDoc = New DevExpress.XtraBars.BarButtonItem()
            Me.RibbonPageGroupGeneral = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
            Me.RibbonPageGroupGrupal = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
            Me.RibbonPageGroupExportar = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
            Me.BarButtonItemExportar = New DevExpress.XtraBars.BarButtonItem()
            Me.navBar = New DevExpress.XtraNavBar.NavBarControl()
            Me.NavBarItem1 = New DevExpress.XtraNavBar.NavBarItem()
            Me.NavBarItem2 = New DevExpress.XtraNavBar.NavBarItem()
            Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
            Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
            Me.pcMain = New DevExpress.XtraEditors.PanelControl()
            Me.GridControlDocumentos = New DevExpress.XtraGrid.GridControl()
            Me.GridViewDocumentos = New DevExpress.XtraGrid.Views.Grid.GridView()
            Me.TimerActualizar = New System.Windows.Forms.Timer(Me.components)
            Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
            CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.ClientPanel.SuspendLayout()
            CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.navBar, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.pcMain, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.pcMain.SuspendLayout()
            CType(Me.GridControlDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.GridViewDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'RibbonControl
            '
            Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
            Me.RibbonControl.ExpandCollapseItem.Id = 0
            Me.RibbonControl.Images = Me.ImageCollection1
            Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemFirmar, Me.BarButtonItemRechazar, Me.BarButtonItemActualizar, Me.BarButtonItemCalendario, Me.BarButtonItemVer, Me.BarButtonItemTranferir, Me.BarButtonItemConfirmar, Me.BarButtonItemHistorialDoc, Me.BarButtonItemExportar, Me.BarButtonItemEnteradoRechazo, Me.BarButtonItem1, Me.BarButtonItemDigitalizador, Me.BarButtonItemDiagrama})
            Me.RibbonControl.MaxItemId = 24
            Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPageHerramientas})
            Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
            Me.RibbonControl.SearchEditItem.EditWidth = 150
            Me.RibbonControl.SearchEditItem.Id = -5000
            Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
            Me.RibbonControl.Size = New System.Drawing.Size(1114, 130)
            Me.RibbonControl.Toolbar.ShowCustomizeItem = False
            '
            'ClientPanel
            '
            Me.ClientPanel.Controls.Add(Me.pcMain)
            Me.ClientPanel.Controls.Add(Me.SplitterControl1)
            Me.ClientPanel.Controls.Add(Me.navBar)
            Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
            Me.ClientPanel.Size = New System.Drawing.Size(1114, 443)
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
            Me.RibbonPageHerramientas.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroupDocumentos, Me.RibbonPageGroupHistorial, Me.RibbonPageGroupGeneral, Me.RibbonPageGroupGrupal, Me.RibbonPageGroupExportar})
            Me.RibbonPageHerramientas.Name = "RibbonPageHerramientas"
            Me.RibbonPageHerramientas.Text = "Herramientas"
            '
            'RibbonPageGroupDocumentos
            '
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemActualizar)
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemVer)
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemFirmar)
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemRechazar)
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemTranferir)
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemConfirmar)
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemEnteradoRechazo)
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemDigitalizador)
            Me.RibbonPageGroupDocumentos.ItemLinks.Add(Me.BarButtonItemDiagrama)
            Me.RibbonPageGroupDocumentos.Name = "RibbonPageGroupDocumentos"
            Me.RibbonPageGroupDocumentos.Text = "Documentos"
            '
            'BarButtonItemActualizar
            '
            Me.BarButtonItemActualizar.Caption = "Actualizar"
            Me.BarButtonItemActualizar.Id = 11
            Me.BarButtonItemActualizar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemActualizar.ImageOptions.Image"), System.Drawing.Image)
            Me.BarButtonItemActualizar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemActualizar.ImageOptions.LargeImage"), System.Drawing.Image)
            Me.BarButtonItemActualizar.Name = "BarButtonItemActualizar"
            Me.BarButtonItemActualizar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'BarButtonItemVer
            '
            Me.BarButtonItemVer.Caption = "Ver Documento"
            Me.BarButtonItemVer.Id = 13
            Me.BarButtonItemVer.ImageOptions.Image = CType(resources.GetObject("BarButtonItemVer.ImageOptions.Image"), System.Drawing.Image)
            Me.BarButtonItemVer.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemVer.ImageOptions.LargeImage"), System.Drawing.Image)
            Me.BarButtonItemVer.Name = "BarButtonItemVer"
            Me.BarButtonItemVer.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'BarButtonItemFirmar
            '
            Me.BarButtonItemFirmar.Caption = "Autorizar"
            Me.BarButtonItemFirmar.Id = 9
            Me.BarButtonItemFirmar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemFirmar.ImageOptions.Image"), System.Drawing.Image)
            Me.BarButtonItemFirmar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemFirmar.ImageOptions.LargeImage"), System.Drawing.Image)
            Me.BarButtonItemFirmar.Name = "BarButtonItemFirmar"
            Me.BarButtonItemFirmar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'BarButtonItemRechazar
            '
            Me.BarButtonItemRechazar.Caption = "Rechazar"
            Me.BarButtonItemRechazar.Id = 10
            Me.BarButtonItemRechazar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemRechazar.ImageOptions.Image"), System.Drawing.Image)
            Me.BarButtonItemRechazar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemRechazar.ImageOptions.LargeImage"), System.Drawing.Image)
            Me.BarButtonItemRechazar.Name = "BarButtonItemRechazar"
            Me.BarButtonItemRechazar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'BarButtonItemTranferir
            '
            Me.BarButtonItemTranferir.Caption = "Transferir"
            Me.BarButtonItemTranferir.Id = 14
            Me.BarButtonItemTranferir.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Tranferir
            Me.BarButtonItemTranferir.Name = "BarButtonItemTranferir"
            Me.BarButtonItemTranferir.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            ToolTipTitleItem9.Text = "Transferir"
            ToolTipItem11.Text = "Funcion para transferir el documento seleccionado, los documentos deben pertenecer" &
    " ala misma estacion y grupo."
            ToolTipItem12.Text = "Fabrikam Systems"
            SuperToolTip9.Items.Add(ToolTipTitleItem9)
            SuperToolTip9.Items.Add(ToolTipSeparatorItem9)
            SuperToolTip9.Items.Add(ToolTipItem11)
            SuperToolTip9.Items.Add(ToolTipSeparatorItem10)
            SuperToolTip9.Items.Add(ToolTipItem12)
            Me.BarButtonItemTranferir.SuperTip = SuperToolTip9
            '
            'BarButtonItemConfirmar
            '
            Me.BarButtonItemConfirmar.Caption = "Enterado Autorización"
            Me.BarButtonItemConfirmar.Id = 15
            Me.BarButtonItemConfirmar.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.ConfirmarFirma_32x32
            Me.BarButtonItemConfirmar.ItemAppearance.Disabled.Options.UseTextOptions = True
            Me.BarButtonItemConfirmar.ItemAppearance.Disabled.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemConfirmar.ItemAppearance.Hovered.Options.UseTextOptions = True
            Me.BarButtonItemConfirmar.ItemAppearance.Hovered.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemConfirmar.ItemAppearance.Normal.Options.UseTextOptions = True
            Me.BarButtonItemConfirmar.ItemAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemConfirmar.ItemAppearance.Pressed.Options.UseTextOptions = True
            Me.BarButtonItemConfirmar.ItemAppearance.Pressed.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemConfirmar.ItemInMenuAppearance.Disabled.Options.UseTextOptions = True
            Me.BarButtonItemConfirmar.ItemInMenuAppearance.Disabled.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemConfirmar.ItemInMenuAppearance.Hovered.Options.UseTextOptions = True
            Me.BarButtonItemConfirmar.ItemInMenuAppearance.Hovered.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemConfirmar.ItemInMenuAppearance.Normal.Options.UseTextOptions = True
            Me.BarButtonItemConfirmar.ItemInMenuAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemConfirmar.ItemInMenuAppearance.Pressed.Options.UseTextOptions = True
            Me.BarButtonItemConfirmar.ItemInMenuAppearance.Pressed.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemConfirmar.Name = "BarButtonItemConfirmar"
            Me.BarButtonItemConfirmar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.All
            '
            'BarButtonItemEnteradoRechazo
            '
            Me.BarButtonItemEnteradoRechazo.Caption = "Enterado Rechazo"
            Me.BarButtonItemEnteradoRechazo.Id = 20
            Me.BarButtonItemEnteradoRechazo.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.ConfimarRechazo_32x32
            Me.BarButtonItemEnteradoRechazo.ItemAppearance.Disabled.Options.UseTextOptions = True
            Me.BarButtonItemEnteradoRechazo.ItemAppearance.Disabled.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemEnteradoRechazo.ItemAppearance.Hovered.Options.UseTextOptions = True
            Me.BarButtonItemEnteradoRechazo.ItemAppearance.Hovered.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemEnteradoRechazo.ItemAppearance.Normal.Options.UseTextOptions = True
            Me.BarButtonItemEnteradoRechazo.ItemAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemEnteradoRechazo.ItemAppearance.Pressed.Options.UseTextOptions = True
            Me.BarButtonItemEnteradoRechazo.ItemAppearance.Pressed.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemEnteradoRechazo.ItemInMenuAppearance.Disabled.Options.UseTextOptions = True
            Me.BarButtonItemEnteradoRechazo.ItemInMenuAppearance.Disabled.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemEnteradoRechazo.ItemInMenuAppearance.Hovered.Options.UseTextOptions = True
            Me.BarButtonItemEnteradoRechazo.ItemInMenuAppearance.Hovered.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemEnteradoRechazo.ItemInMenuAppearance.Normal.Options.UseTextOptions = True
            Me.BarButtonItemEnteradoRechazo.ItemInMenuAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemEnteradoRechazo.ItemInMenuAppearance.Pressed.Options.UseTextOptions = True
            Me.BarButtonItemEnteradoRechazo.ItemInMenuAppearance.Pressed.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
            Me.BarButtonItemEnteradoRechazo.Name = "BarButtonItemEnteradoRechazo"
            Me.BarButtonItemEnteradoRechazo.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'BarButtonItemDigitalizador
            '
            Me.BarButtonItemDigitalizador.Caption = "Archivos"
            Me.BarButtonItemDigitalizador.Id = 22
            Me.BarButtonItemDigitalizador.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Folder_32x32
            Me.BarButtonItemDigitalizador.Name = "BarButtonItemDigitalizador"
            Me.BarButtonItemDigitalizador.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'BarButtonItemDiagrama
            '
            Me.BarButtonItemDiagrama.Caption = "Diagrama"
            Me.BarButtonItemDiagrama.Id = 23
            Me.BarButtonItemDiagrama.ImageOptions.Image = CType(resources.GetObject("BarButtonItemDiagrama.ImageOptions.Image"), System.Drawing.Image)
            Me.BarButtonItemDiagrama.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemDiagrama.ImageOptions.LargeImage"), System.Drawing.Image)
            Me.BarButtonItemDiagrama.Name = "BarButtonItemDiagrama"
            Me.BarButtonItemDiagrama.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'RibbonPageGroupHistorial
            '
            Me.RibbonPageGroupHistorial.ItemLinks.Add(Me.BarButtonItemCalendario)
            Me.RibbonPageGroupHistorial.ItemLinks.Add(Me.BarButtonItemHistorialDoc)
            Me.RibbonPageGroupHistorial.Name = "RibbonPageGroupHistorial"
            Me.RibbonPageGroupHistorial.Text = "Historial"
            '
            'BarButtonItemCalendario
            '
            Me.BarButtonItemCalendario.Caption = "Calendario"
            Me.BarButtonItemCalendario.Id = 12
            Me.BarButtonItemCalendario.ImageOptions.Image = CType(resources.GetObject("BarButtonItemCalendario.ImageOptions.Image"), System.Drawing.Image)
            Me.BarButtonItemCalendario.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemCalendario.ImageOptions.LargeImage"), System.Drawing.Image)
            Me.BarButtonItemCalendario.Name = "BarButtonItemCalendario"
            Me.BarButtonItemCalendario.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'BarButtonItemHistorialDoc
            '
            Me.BarButtonItemHistorialDoc.Caption = "Tracking"
            Me.BarButtonItemHistorialDoc.Id = 16
            Me.BarButtonItemHistorialDoc.ImageOptions.Image = CType(resources.GetObject("BarButtonItemHistorialDoc.ImageOptions.Image"), System.Drawing.Image)
            Me.BarButtonItemHistorialDoc.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemHistorialDoc.ImageOptions.LargeImage"), System.Drawing.Image)
            Me.BarButtonItemHistorialDoc.Name = "BarButtonItemHistorialDoc"
            Me.BarButtonItemHistorialDoc.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'RibbonPageGroupGeneral
            '
            Me.RibbonPageGroupGeneral.Name = "RibbonPageGroupGeneral"
            Me.RibbonPageGroupGeneral.Text = "Herramientas Generales"
            Me.RibbonPageGroupGeneral.Visible = False
            '
            'RibbonPageGroupGrupal
            '
            Me.RibbonPageGroupGrupal.Name = "RibbonPageGroupGrupal"
            Me.RibbonPageGroupGrupal.Text = "Herramientas del grupo"
            Me.RibbonPageGroupGrupal.Visible = False
            '
            'RibbonPageGroupExportar
            '
            Me.RibbonPageGroupExportar.ItemLinks.Add(Me.BarButtonItemExportar)
            Me.RibbonPageGroupExportar.Name = "RibbonPageGroupExportar"
            Me.RibbonPageGroupExportar.Text = "Exportar"
            '
            'BarButtonItemExportar
            '
            Me.BarButtonItemExportar.Caption = "Exportar a Excel"
            Me.BarButtonItemExportar.Id = 17
            Me.BarButtonItemExportar.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Excel_32
            Me.BarButtonItemExportar.Name = "BarButtonItemExportar"
            Me.BarButtonItemExportar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'navBar
            '
            Me.navBar.AllowHorizontalResizing = DevExpress.Utils.DefaultBoolean.[True]
            Me.navBar.Appearance.ItemActive.BackColor = System.Drawing.SystemColors.ActiveCaption
            Me.navBar.Appearance.ItemActive.Options.UseBackColor = True
            Me.navBar.Appearance.ItemPressed.BackColor = System.Drawing.SystemColors.ActiveCaption
            Me.navBar.Appearance.ItemPressed.Options.UseBackColor = True
            Me.navBar.Dock = System.Windows.Forms.DockStyle.Left
            Me.navBar.ExplorerBarStretchLastGroup = True
            Me.navBar.ForeColor = System.Drawing.Color.White
            Me.navBar.Items.AddRange(New DevExpress.XtraNavBar.NavBarItem() {Me.NavBarItem1, Me.NavBarItem2})
            Me.navBar.LinkSelectionMode = DevExpress.XtraNavBar.LinkSelectionModeType.OneInControl
            Me.navBar.Location = New System.Drawing.Point(0, 0)
            Me.navBar.Name = "navBar"
            Me.navBar.OptionsLayout.StoreAppearance = True
            Me.navBar.OptionsNavPane.CollapsedWidth = 41
            Me.navBar.OptionsNavPane.ExpandedWidth = 225
            Me.navBar.PaintStyleKind = DevExpress.XtraNavBar.NavBarViewKind.NavigationPane
            Me.navBar.Size = New System.Drawing.Size(225, 443)
            Me.navBar.StoreDefaultPaintStyleName = True
            Me.navBar.TabIndex = 6
            Me.navBar.Text = "navBarControl1"
            '
            'NavBarItem1
            '
            Me.NavBarItem1.Caption = "Documentos Pendientes"
            Me.NavBarItem1.Name = "NavBarItem1"
            '
            'NavBarItem2
            '
            Me.NavBarItem2.Caption = "Documentos firmados"
            Me.NavBarItem2.Name = "NavBarItem2"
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
            'SplitterControl1
            '
            Me.SplitterControl1.Location = New System.Drawing.Point(225, 0)
            Me.SplitterControl1.Name = "SplitterControl1"
            Me.SplitterControl1.Size = New System.Drawing.Size(5, 443)
            Me.SplitterControl1.TabIndex = 7
            Me.SplitterControl1.TabStop = False
            '
            'pcMain
            '
            Me.pcMain.Appearance.BackColor = System.Drawing.Color.White
            Me.pcMain.Appearance.Options.UseBackColor = True
            Me.pcMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.pcMain.Controls.Add(Me.GridControlDocumentos)
            Me.pcMain.Dock = System.Windows.Forms.DockStyle.Fill
            Me.pcMain.Location = New System.Drawing.Point(230, 0)
            Me.pcMain.Name = "pcMain"
            Me.pcMain.Size = New System.Drawing.Size(884, 443)
            Me.pcMain.TabIndex = 8
            '
            'GridControlDocumentos
            '
            Me.GridControlDocumentos.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GridControlDocumentos.Location = New System.Drawing.Point(0, 0)
            Me.GridControlDocumentos.MainView = Me.GridViewDocumentos
            Me.GridControlDocumentos.Name = "GridControlDocumentos"
            Me.GridControlDocumentos.Size = New System.Drawing.Size(884, 443)
            Me.GridControlDocumentos.TabIndex = 1
            Me.GridControlDocumentos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewDocumentos})
            '
            'GridViewDocumentos
            '
            Me.GridViewDocumentos.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFullFocus
            Me.GridViewDocumentos.GridControl = Me.GridControlDocumentos
            Me.GridViewDocumentos.Name = "GridViewDocumentos"
            Me.GridViewDocumentos.OptionsBehavior.Editable = False
            Me.GridViewDocumentos.OptionsView.ShowFooter = True
            '
            'BarButtonItem1
            '
            Me.BarButtonItem1.Caption = "BarButtonItem1"
            Me.BarButtonItem1.Id = 21
            Me.BarButtonItem1.ImageOptions.Image = CType(resources.GetObject("BarButtonItem1.ImageOptions.Image"), System.Drawing.Image)
            Me.BarButtonItem1.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItem1.ImageOptions.LargeImage"), System.Drawing.Image)
            Me.BarButtonItem1.Name = "BarButtonItem1"
            Me.BarButtonItem1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
            '
            'DocumentInboxForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(1114, 604)
            Me.IconOptions.Icon = CType(resources.GetObject("xCFC180010.IconOptions.Icon"), System.Drawing.Icon)
            Me.IconOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Estuder24x24
            Me.Name = "DocumentInboxForm"
            Me.Text = "Buzón"
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ClientPanel.ResumeLayout(False)
            CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.navBar, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.pcMain, System.ComponentModel.ISupportInitialize).EndInit()
            Me.pcMain.ResumeLayout(False)
            CType(Me.GridControlDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.GridViewDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
    End Class
End Namespace
