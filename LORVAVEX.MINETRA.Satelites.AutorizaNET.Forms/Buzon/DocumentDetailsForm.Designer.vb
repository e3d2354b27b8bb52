Namespace Buzon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocumentDetailsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentDetailsForm))
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemFirmar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemRechazar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemTranferir = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemConfirmar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemEnteradoRechazo = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemDiagrama = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroupHistorial = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemCalendario = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemHistorial = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroupGeneral = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroupGrupal = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.LargeImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemFirmar, Me.BarButtonItemRechazar, Me.BarButtonItemTranferir, Me.BarButtonItemConfirmar, Me.BarButtonItemHistorial, Me.BarButtonItemEnteradoRechazo, Me.BarButtonItemCalendario, Me.BarButtonItemDiagrama, Me.BarButtonItem1})
        Me.RibbonControl.MaxItemId = 19
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(780, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(780, 416)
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
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroupHistorial, Me.RibbonPageGroupGeneral, Me.RibbonPageGroupGrupal})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Herramientas"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemFirmar)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemRechazar)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemTranferir)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemConfirmar)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemEnteradoRechazo)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItem1)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemDiagrama)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Documentos"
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
        Me.BarButtonItemTranferir.Id = 11
        Me.BarButtonItemTranferir.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Tranferir
        Me.BarButtonItemTranferir.Name = "BarButtonItemTranferir"
        Me.BarButtonItemTranferir.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        Me.BarButtonItemTranferir.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BarButtonItemConfirmar
        '
        Me.BarButtonItemConfirmar.Caption = "Enterado de Autorización"
        Me.BarButtonItemConfirmar.Id = 12
        Me.BarButtonItemConfirmar.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.ConfirmarFirma_32x32
        Me.BarButtonItemConfirmar.Name = "BarButtonItemConfirmar"
        Me.BarButtonItemConfirmar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        Me.BarButtonItemConfirmar.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BarButtonItemEnteradoRechazo
        '
        Me.BarButtonItemEnteradoRechazo.Caption = "Enterado de Rechazo"
        Me.BarButtonItemEnteradoRechazo.Id = 14
        Me.BarButtonItemEnteradoRechazo.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.ConfimarRechazo_32x32
        Me.BarButtonItemEnteradoRechazo.Name = "BarButtonItemEnteradoRechazo"
        Me.BarButtonItemEnteradoRechazo.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        Me.BarButtonItemEnteradoRechazo.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Archivos"
        Me.BarButtonItem1.Id = 18
        Me.BarButtonItem1.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Folder_32x32
        Me.BarButtonItem1.Name = "BarButtonItem1"
        Me.BarButtonItem1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemDiagrama
        '
        Me.BarButtonItemDiagrama.Caption = "Diagrama"
        Me.BarButtonItemDiagrama.Id = 17
        Me.BarButtonItemDiagrama.ImageOptions.Image = CType(resources.GetObject("BarButtonItemDiagrama.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemDiagrama.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemDiagrama.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemDiagrama.Name = "BarButtonItemDiagrama"
        Me.BarButtonItemDiagrama.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'RibbonPageGroupHistorial
        '
        Me.RibbonPageGroupHistorial.ItemLinks.Add(Me.BarButtonItemCalendario)
        Me.RibbonPageGroupHistorial.ItemLinks.Add(Me.BarButtonItemHistorial)
        Me.RibbonPageGroupHistorial.Name = "RibbonPageGroupHistorial"
        Me.RibbonPageGroupHistorial.Text = "Historial"
        '
        'BarButtonItemCalendario
        '
        Me.BarButtonItemCalendario.Caption = "Calendario"
        Me.BarButtonItemCalendario.Id = 15
        Me.BarButtonItemCalendario.ImageOptions.Image = CType(resources.GetObject("BarButtonItemCalendario.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemCalendario.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemCalendario.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemCalendario.Name = "BarButtonItemCalendario"
        Me.BarButtonItemCalendario.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemHistorial
        '
        Me.BarButtonItemHistorial.Caption = "Tracking"
        Me.BarButtonItemHistorial.Id = 13
        Me.BarButtonItemHistorial.ImageOptions.Image = CType(resources.GetObject("BarButtonItemHistorial.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItemHistorial.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItemHistorial.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItemHistorial.Name = "BarButtonItemHistorial"
        Me.BarButtonItemHistorial.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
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
        Me.ImageCollection1.Images.SetKeyName(5, "info_32x32.png")
        '
        'LargeImageCollection
        '
        Me.LargeImageCollection.ImageStream = CType(resources.GetObject("LargeImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImageCollection.InsertImage(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Close16x16, "Close16x16", GetType(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources), 0)
        Me.LargeImageCollection.Images.SetKeyName(0, "Close16x16")
        Me.LargeImageCollection.Images.SetKeyName(1, "customer_16x16.png")
        Me.LargeImageCollection.Images.SetKeyName(2, "windows_16x16.png")
        Me.LargeImageCollection.InsertImage(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Help16X16_2, "Help16X16_2", GetType(Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources), 3)
        Me.LargeImageCollection.Images.SetKeyName(3, "Help16X16_2")
        Me.LargeImageCollection.Images.SetKeyName(4, "resetchanges_16x16.png")
        '
        'DocumentDetailsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(780, 579)
        Me.IconOptions.Icon = CType(resources.GetObject("xCFC200010.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Estuder24x24
        Me.Name = "xCFC200010"
        Me.Text = "Detalles"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CtrL_IntegratorCapture1 As WinForms.eBOOK.Controls.CTRL_IntegratorCapture
    Friend WithEvents BarButtonItemFirmar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemRechazar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroupGeneral As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents RibbonPageGroupGrupal As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents LargeImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents BarButtonItemTranferir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemConfirmar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroupHistorial As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItemHistorial As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemEnteradoRechazo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemCalendario As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemDiagrama As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
End Class
End Namespace
