<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuthorizationCycleMenuForm
    Inherits LORVAVEX.MINETRA.WinForms.MinetraMainMenuRibbonMDIForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuthorizationCycleMenuForm))
        Me.RibbonPageOperacion = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroupCiclo = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemBandeja = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemSupervisor = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroupHistorial = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemHistorial = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageConfifuracion = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemConfigCiclo = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageReportes = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup4 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageProcesos = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroupCHK = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemCHK = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroupServicio = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemInstalar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemDesinstalar = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmallImageStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainApplicationMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = My.Resources.Resources.Estuder24x24
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemCHK, Me.BarButtonItemBandeja, Me.BarButtonItemConfigCiclo, Me.BarButtonItem1, Me.BarButtonItemHistorial, Me.BarButtonItemInstalar, Me.BarButtonItemDesinstalar, Me.BarButtonItemSupervisor})
        Me.RibbonControl.MaxItemId = 63
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPageOperacion, Me.RibbonPageConfifuracion, Me.RibbonPageReportes, Me.RibbonPageProcesos})
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(933, 143)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'MainDefaultLookAndFeel
        '
        Me.MainDefaultLookAndFeel.LookAndFeel.SkinName = "DevExpress Style"
        '
        'LargeImage
        '
        Me.LargeImage.ImageStream = CType(resources.GetObject("LargeImage.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImage.Images.SetKeyName(0, "Ciclo32x32.png")
        Me.LargeImage.Images.SetKeyName(1, "product_32x32.png")
        Me.LargeImage.Images.SetKeyName(2, "Bandeja32x32.png")
        '
        'SmallImageStatus
        '
        Me.SmallImageStatus.ImageStream = CType(resources.GetObject("SmallImageStatus.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.SmallImageStatus.Images.SetKeyName(0, "customer_16x16.png")
        Me.SmallImageStatus.Images.SetKeyName(1, "Software16x16.png")
        Me.SmallImageStatus.Images.SetKeyName(2, "windows_16x16.png")
        Me.SmallImageStatus.Images.SetKeyName(3, "newproducts_16x16.png")
        Me.SmallImageStatus.Images.SetKeyName(4, "info_16x16.png")
        Me.SmallImageStatus.Images.SetKeyName(5, "mail_16x16.png")
        Me.SmallImageStatus.Images.SetKeyName(6, "status_16x16.png")
        '
        'XtraMinetraToolBar1
        '
        Me.XtraMinetraToolBar1.Location = New System.Drawing.Point(886, 143)
        Me.XtraMinetraToolBar1.Size = New System.Drawing.Size(47, 411)
        '
        'RibbonPageOperacion
        '
        Me.RibbonPageOperacion.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroupCiclo, Me.RibbonPageGroupHistorial})
        Me.RibbonPageOperacion.Name = "RibbonPageOperacion"
        Me.RibbonPageOperacion.Text = "Operacion"
        '
        'RibbonPageGroupCiclo
        '
        Me.RibbonPageGroupCiclo.ItemLinks.Add(Me.BarButtonItemBandeja)
        Me.RibbonPageGroupCiclo.ItemLinks.Add(Me.BarButtonItemSupervisor)
        Me.RibbonPageGroupCiclo.Name = "RibbonPageGroupCiclo"
        Me.RibbonPageGroupCiclo.Text = "Ciclo de Autorizaciones"
        '
        'BarButtonItemBandeja
        '
        Me.BarButtonItemBandeja.Caption = "Buzón"
        Me.BarButtonItemBandeja.Id = 50
        Me.BarButtonItemBandeja.ImageOptions.LargeImageIndex = 2
        Me.BarButtonItemBandeja.Name = "BarButtonItemBandeja"
        Me.BarButtonItemBandeja.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemSupervisor
        '
        Me.BarButtonItemSupervisor.Caption = "Buzón Supervisor"
        Me.BarButtonItemSupervisor.Id = 62
        Me.BarButtonItemSupervisor.ImageOptions.Image = My.Resources.Resources.Bandeja2_32x32
        Me.BarButtonItemSupervisor.Name = "BarButtonItemSupervisor"
        Me.BarButtonItemSupervisor.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'RibbonPageGroupHistorial
        '
        Me.RibbonPageGroupHistorial.ItemLinks.Add(Me.BarButtonItemHistorial)
        Me.RibbonPageGroupHistorial.Name = "RibbonPageGroupHistorial"
        Me.RibbonPageGroupHistorial.Text = "Historial"
        '
        'BarButtonItemHistorial
        '
        Me.BarButtonItemHistorial.Caption = "Historial Documentos Ciclo"
        Me.BarButtonItemHistorial.Id = 59
        Me.BarButtonItemHistorial.ImageOptions.Image = CType(resources.GetObject("BarButtonItemHistorial.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemHistorial.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemHistorial.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemHistorial.Name = "BarButtonItemHistorial"
        Me.BarButtonItemHistorial.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "BarButtonItem1"
        Me.BarButtonItem1.Id = 58
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'RibbonPageConfifuracion
        '
        Me.RibbonPageConfifuracion.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPageConfifuracion.Name = "RibbonPageConfifuracion"
        Me.RibbonPageConfifuracion.Text = "Configuracion"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemConfigCiclo)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Ciclo de Autorizaciones"
        '
        'BarButtonItemConfigCiclo
        '
        Me.BarButtonItemConfigCiclo.Caption = "Ciclo de Autorizaciones"
        Me.BarButtonItemConfigCiclo.Id = 57
        Me.BarButtonItemConfigCiclo.ImageOptions.LargeImageIndex = 0
        Me.BarButtonItemConfigCiclo.Name = "BarButtonItemConfigCiclo"
        Me.BarButtonItemConfigCiclo.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'RibbonPageReportes
        '
        Me.RibbonPageReportes.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup4})
        Me.RibbonPageReportes.Name = "RibbonPageReportes"
        Me.RibbonPageReportes.Text = "Reportes"
        '
        'RibbonPageGroup4
        '
        Me.RibbonPageGroup4.Name = "RibbonPageGroup4"
        Me.RibbonPageGroup4.Text = "RibbonPageGroup4"
        '
        'RibbonPageProcesos
        '
        Me.RibbonPageProcesos.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroupCHK, Me.RibbonPageGroupServicio})
        Me.RibbonPageProcesos.Name = "RibbonPageProcesos"
        Me.RibbonPageProcesos.Text = "Procesos"
        '
        'RibbonPageGroupCHK
        '
        Me.RibbonPageGroupCHK.ItemLinks.Add(Me.BarButtonItemCHK)
        Me.RibbonPageGroupCHK.Name = "RibbonPageGroupCHK"
        Me.RibbonPageGroupCHK.Text = "CHK"
        '
        'BarButtonItemCHK
        '
        Me.BarButtonItemCHK.Caption = "Verificacion de Tablas"
        Me.BarButtonItemCHK.Id = 49
        Me.BarButtonItemCHK.ImageOptions.LargeImageIndex = 1
        Me.BarButtonItemCHK.Name = "BarButtonItemCHK"
        Me.BarButtonItemCHK.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'RibbonPageGroupServicio
        '
        Me.RibbonPageGroupServicio.ItemLinks.Add(Me.BarButtonItemInstalar)
        Me.RibbonPageGroupServicio.ItemLinks.Add(Me.BarButtonItemDesinstalar)
        Me.RibbonPageGroupServicio.Name = "RibbonPageGroupServicio"
        Me.RibbonPageGroupServicio.Text = "Servicio"
        '
        'BarButtonItemInstalar
        '
        Me.BarButtonItemInstalar.Caption = "Instalar Servicio"
        Me.BarButtonItemInstalar.Id = 60
        Me.BarButtonItemInstalar.ImageOptions.Image = CType(resources.GetObject("BarButtonItemInstalar.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemInstalar.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemInstalar.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemInstalar.Name = "BarButtonItemInstalar"
        Me.BarButtonItemInstalar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemDesinstalar
        '
        Me.BarButtonItemDesinstalar.Caption = "Desinstalar Servicio"
        Me.BarButtonItemDesinstalar.Id = 61
        Me.BarButtonItemDesinstalar.ImageOptions.Image = My.Resources.Resources.Uninstall2_32x32
        Me.BarButtonItemDesinstalar.Name = "BarButtonItemDesinstalar"
        Me.BarButtonItemDesinstalar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'AuthorizationCycleMenuForm
        '
        Me.Appearance.Image = CType(resources.GetObject("xCFM100010.Appearance.Image"), System.Drawing.Image)
        Me.Appearance.Options.UseImage = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(933, 585)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.IconOptions.Icon = CType(resources.GetObject("xCFM100010.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = My.Resources.Resources.Estuder24x24
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "AuthorizationCycleMenuForm"
        Me.Text = "Ciclo de Autorizaciones"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmallImageStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainApplicationMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarButtonItemCHK As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageOperacion As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroupCiclo As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageConfifuracion As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageReportes As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup4 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageProcesos As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroupCHK As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItemBandeja As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemConfigCiclo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemHistorial As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroupHistorial As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItemInstalar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemDesinstalar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroupServicio As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItemSupervisor As DevExpress.XtraBars.BarButtonItem
End Class
