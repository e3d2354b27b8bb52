Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RuleConfigForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RuleConfigForm))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.TextEditFiltro = New DevExpress.XtraEditors.TextEdit()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonEliminar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevo = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControlDET = New DevExpress.XtraGrid.GridControl()
        Me.GridViewDET = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Id = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBoxOperador = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTextEditClaveDet = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemLookUpEditCampos = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBoxTipo = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBoxComparador = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBoxCampos = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBoxRepBit = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemDateEditRepDate = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.RepositoryItemTextEditRepTextAndNumAndFile = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.TextEditClave = New DevExpress.XtraEditors.TextEdit()
        Me.MemoEditDescripcion = New DevExpress.XtraEditors.MemoEdit()
        Me.LookUpEditEstaciones = New DevExpress.XtraEditors.LookUpEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItemAceptar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemCancelar = New DevExpress.XtraBars.BarButtonItem()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.TextEditFiltro.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.GridControlDET, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDET, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxOperador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEditClaveDet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEditCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxComparador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxRepBit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEditRepDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEditRepDate.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEditRepTextAndNumAndFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditClave.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEditDescripcion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookUpEditEstaciones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Estuder24x24
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItemAceptar, Me.BarButtonItemCancelar})
        Me.RibbonControl.MaxItemId = 11
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(798, 141)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 141)
        Me.ClientPanel.Size = New System.Drawing.Size(798, 434)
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
        Me.LayoutControl1.Controls.Add(Me.TextEditFiltro)
        Me.LayoutControl1.Controls.Add(Me.PanelControl2)
        Me.LayoutControl1.Controls.Add(Me.GridControlDET)
        Me.LayoutControl1.Controls.Add(Me.TextEditClave)
        Me.LayoutControl1.Controls.Add(Me.MemoEditDescripcion)
        Me.LayoutControl1.Controls.Add(Me.LookUpEditEstaciones)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(800, 317, 650, 400))
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(798, 434)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'TextEditFiltro
        '
        Me.TextEditFiltro.Location = New System.Drawing.Point(111, 127)
        Me.TextEditFiltro.MenuManager = Me.RibbonControl
        Me.TextEditFiltro.Name = "TextEditFiltro"
        Me.TextEditFiltro.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.TextEditFiltro.Properties.Appearance.Options.UseBackColor = True
        Me.TextEditFiltro.Properties.ReadOnly = True
        Me.TextEditFiltro.Size = New System.Drawing.Size(675, 20)
        Me.TextEditFiltro.StyleController = Me.LayoutControl1
        Me.TextEditFiltro.TabIndex = 15
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.SimpleButtonCancelar)
        Me.PanelControl2.Controls.Add(Me.SimpleButtonAceptar)
        Me.PanelControl2.Controls.Add(Me.SimpleButtonEliminar)
        Me.PanelControl2.Controls.Add(Me.SimpleButtonNuevo)
        Me.PanelControl2.Location = New System.Drawing.Point(739, 151)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(47, 271)
        Me.PanelControl2.TabIndex = 14
        '
        'SimpleButtonCancelar
        '
        Me.SimpleButtonCancelar.Enabled = False
        Me.SimpleButtonCancelar.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Cancel4
        Me.SimpleButtonCancelar.Location = New System.Drawing.Point(5, 96)
        Me.SimpleButtonCancelar.Name = "SimpleButtonCancelar"
        Me.SimpleButtonCancelar.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonCancelar.TabIndex = 2
        Me.SimpleButtonCancelar.Visible = False
        '
        'SimpleButtonAceptar
        '
        Me.SimpleButtonAceptar.Enabled = False
        Me.SimpleButtonAceptar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonAceptar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonAceptar.Location = New System.Drawing.Point(5, 141)
        Me.SimpleButtonAceptar.Name = "SimpleButtonAceptar"
        Me.SimpleButtonAceptar.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonAceptar.TabIndex = 2
        Me.SimpleButtonAceptar.Visible = False
        '
        'SimpleButtonEliminar
        '
        Me.SimpleButtonEliminar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminar.Location = New System.Drawing.Point(5, 51)
        Me.SimpleButtonEliminar.Name = "SimpleButtonEliminar"
        Me.SimpleButtonEliminar.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonEliminar.TabIndex = 2
        '
        'SimpleButtonNuevo
        '
        Me.SimpleButtonNuevo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevo.Location = New System.Drawing.Point(4, 6)
        Me.SimpleButtonNuevo.Name = "SimpleButtonNuevo"
        Me.SimpleButtonNuevo.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonNuevo.TabIndex = 2
        '
        'GridControlDET
        '
        Me.GridControlDET.Location = New System.Drawing.Point(12, 151)
        Me.GridControlDET.MainView = Me.GridViewDET
        Me.GridControlDET.MenuManager = Me.RibbonControl
        Me.GridControlDET.Name = "GridControlDET"
        Me.GridControlDET.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1, Me.RepositoryItemComboBoxTipo, Me.RepositoryItemComboBoxOperador, Me.RepositoryItemComboBoxComparador, Me.RepositoryItemComboBoxCampos, Me.RepositoryItemLookUpEditCampos, Me.RepositoryItemTextEditClaveDet, Me.RepositoryItemComboBoxRepBit, Me.RepositoryItemDateEditRepDate, Me.RepositoryItemTextEditRepTextAndNumAndFile})
        Me.GridControlDET.Size = New System.Drawing.Size(723, 271)
        Me.GridControlDET.TabIndex = 13
        Me.GridControlDET.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewDET})
        '
        'GridViewDET
        '
        Me.GridViewDET.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.Id, Me.GridColumn4, Me.GridColumn2, Me.GridColumn1, Me.GridColumn7, Me.GridColumn3, Me.GridColumn5, Me.GridColumn6})
        Me.GridViewDET.GridControl = Me.GridControlDET
        Me.GridViewDET.Name = "GridViewDET"
        Me.GridViewDET.OptionsNavigation.AutoFocusNewRow = True
        '
        'Id
        '
        Me.Id.Caption = "IdDET"
        Me.Id.FieldName = "IdDET"
        Me.Id.Name = "Id"
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Operador"
        Me.GridColumn4.ColumnEdit = Me.RepositoryItemComboBoxOperador
        Me.GridColumn4.FieldName = "OperadorLogico"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Width = 57
        '
        'RepositoryItemComboBoxOperador
        '
        Me.RepositoryItemComboBoxOperador.AutoHeight = False
        Me.RepositoryItemComboBoxOperador.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxOperador.Name = "RepositoryItemComboBoxOperador"
        Me.RepositoryItemComboBoxOperador.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Clave"
        Me.GridColumn2.ColumnEdit = Me.RepositoryItemTextEditClaveDet
        Me.GridColumn2.FieldName = "ClaveFiltro"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        '
        'RepositoryItemTextEditClaveDet
        '
        Me.RepositoryItemTextEditClaveDet.AutoHeight = False
        Me.RepositoryItemTextEditClaveDet.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.RepositoryItemTextEditClaveDet.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.RepositoryItemTextEditClaveDet.Mask.IgnoreMaskBlank = False
        Me.RepositoryItemTextEditClaveDet.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.RepositoryItemTextEditClaveDet.Mask.ShowPlaceHolders = False
        Me.RepositoryItemTextEditClaveDet.Name = "RepositoryItemTextEditClaveDet"
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Campo"
        Me.GridColumn1.ColumnEdit = Me.RepositoryItemLookUpEditCampos
        Me.GridColumn1.FieldName = "dbFieldName"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 2
        Me.GridColumn1.Width = 119
        '
        'RepositoryItemLookUpEditCampos
        '
        Me.RepositoryItemLookUpEditCampos.AutoHeight = False
        Me.RepositoryItemLookUpEditCampos.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemLookUpEditCampos.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description", "Descripcion")})
        Me.RepositoryItemLookUpEditCampos.Name = "RepositoryItemLookUpEditCampos"
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "CampoDB"
        Me.GridColumn7.FieldName = "dbDescFieldName"
        Me.GridColumn7.Name = "GridColumn7"
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "TipoDato"
        Me.GridColumn3.ColumnEdit = Me.RepositoryItemComboBoxTipo
        Me.GridColumn3.FieldName = "dbFieldNameType"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Width = 69
        '
        'RepositoryItemComboBoxTipo
        '
        Me.RepositoryItemComboBoxTipo.AutoHeight = False
        Me.RepositoryItemComboBoxTipo.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxTipo.Items.AddRange(New Object() {"TEXTO", "NUMERO", "BIT", "FECHA"})
        Me.RepositoryItemComboBoxTipo.Name = "RepositoryItemComboBoxTipo"
        Me.RepositoryItemComboBoxTipo.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Comparador"
        Me.GridColumn5.ColumnEdit = Me.RepositoryItemComboBoxComparador
        Me.GridColumn5.FieldName = "OperadorComparacion"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 3
        Me.GridColumn5.Width = 122
        '
        'RepositoryItemComboBoxComparador
        '
        Me.RepositoryItemComboBoxComparador.AutoHeight = False
        Me.RepositoryItemComboBoxComparador.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxComparador.Name = "RepositoryItemComboBoxComparador"
        Me.RepositoryItemComboBoxComparador.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "ValorDefault"
        Me.GridColumn6.FieldName = "DefaultValue"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 4
        Me.GridColumn6.Width = 107
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"Campo1", "Campo2", "Campo3", "Campo4", "Campo5"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.RepositoryItemComboBox1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemComboBoxCampos
        '
        Me.RepositoryItemComboBoxCampos.AutoHeight = False
        Me.RepositoryItemComboBoxCampos.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxCampos.Name = "RepositoryItemComboBoxCampos"
        Me.RepositoryItemComboBoxCampos.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemComboBoxRepBit
        '
        Me.RepositoryItemComboBoxRepBit.AutoHeight = False
        Me.RepositoryItemComboBoxRepBit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxRepBit.Items.AddRange(New Object() {"True", "False"})
        Me.RepositoryItemComboBoxRepBit.Name = "RepositoryItemComboBoxRepBit"
        Me.RepositoryItemComboBoxRepBit.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemDateEditRepDate
        '
        Me.RepositoryItemDateEditRepDate.AutoHeight = False
        Me.RepositoryItemDateEditRepDate.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEditRepDate.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEditRepDate.CalendarTimeProperties.DisplayFormat.FormatString = "yyyy-MM-dd"
        Me.RepositoryItemDateEditRepDate.CalendarTimeProperties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.RepositoryItemDateEditRepDate.CalendarTimeProperties.EditFormat.FormatString = "yyyy/MM/dd"
        Me.RepositoryItemDateEditRepDate.CalendarTimeProperties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.RepositoryItemDateEditRepDate.CalendarTimeProperties.ExportMode = DevExpress.XtraEditors.Repository.ExportMode.DisplayText
        Me.RepositoryItemDateEditRepDate.CalendarTimeProperties.Mask.EditMask = "yyyy-MM-dd"
        Me.RepositoryItemDateEditRepDate.CalendarTimeProperties.TouchUIMaxValue = New Date(9999, 12, 31, 0, 0, 0, 0)
        Me.RepositoryItemDateEditRepDate.DisplayFormat.FormatString = "yyyy-MM-dd"
        Me.RepositoryItemDateEditRepDate.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.RepositoryItemDateEditRepDate.EditFormat.FormatString = "yyyy-MM-dd"
        Me.RepositoryItemDateEditRepDate.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.RepositoryItemDateEditRepDate.Mask.EditMask = "yyyy-MM-dd"
        Me.RepositoryItemDateEditRepDate.MaxValue = New Date(9999, 12, 31, 0, 0, 0, 0)
        Me.RepositoryItemDateEditRepDate.Name = "RepositoryItemDateEditRepDate"
        '
        'RepositoryItemTextEditRepTextAndNumAndFile
        '
        Me.RepositoryItemTextEditRepTextAndNumAndFile.AutoHeight = False
        Me.RepositoryItemTextEditRepTextAndNumAndFile.Name = "RepositoryItemTextEditRepTextAndNumAndFile"
        '
        'TextEditClave
        '
        Me.TextEditClave.Location = New System.Drawing.Point(111, 12)
        Me.TextEditClave.MenuManager = Me.RibbonControl
        Me.TextEditClave.Name = "TextEditClave"
        Me.TextEditClave.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TextEditClave.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.TextEditClave.Properties.Mask.IgnoreMaskBlank = False
        Me.TextEditClave.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditClave.Properties.Mask.ShowPlaceHolders = False
        Me.TextEditClave.Size = New System.Drawing.Size(163, 20)
        Me.TextEditClave.StyleController = Me.LayoutControl1
        Me.TextEditClave.TabIndex = 12
        '
        'MemoEditDescripcion
        '
        Me.MemoEditDescripcion.Location = New System.Drawing.Point(111, 36)
        Me.MemoEditDescripcion.MenuManager = Me.RibbonControl
        Me.MemoEditDescripcion.Name = "MemoEditDescripcion"
        Me.MemoEditDescripcion.Size = New System.Drawing.Size(675, 63)
        Me.MemoEditDescripcion.StyleController = Me.LayoutControl1
        Me.MemoEditDescripcion.TabIndex = 11
        '
        'LookUpEditEstaciones
        '
        Me.LookUpEditEstaciones.Location = New System.Drawing.Point(111, 103)
        Me.LookUpEditEstaciones.MenuManager = Me.RibbonControl
        Me.LookUpEditEstaciones.Name = "LookUpEditEstaciones"
        Me.LookUpEditEstaciones.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditEstaciones.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Clave", "Clave"), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Nombre", "Nombre")})
        Me.LookUpEditEstaciones.Properties.NullText = ""
        Me.LookUpEditEstaciones.Size = New System.Drawing.Size(163, 20)
        Me.LookUpEditEstaciones.StyleController = Me.LayoutControl1
        Me.LookUpEditEstaciones.TabIndex = 10
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.EmptySpaceItem2, Me.EmptySpaceItem3, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.LayoutControlItem6})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(798, 434)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem1.Control = Me.TextEditClave
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(266, 24)
        Me.LayoutControlItem1.Text = "ClaveRegla:"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(96, 13)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.MemoEditDescripcion
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(778, 67)
        Me.LayoutControlItem2.Text = "Descripcion:"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(96, 13)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem3.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem3.Control = Me.LookUpEditEstaciones
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 91)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(266, 24)
        Me.LayoutControlItem3.Text = "Estacion Destino:"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(96, 13)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(266, 91)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(512, 24)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(266, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(512, 24)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.GridControlDET
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 139)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(727, 275)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.PanelControl2
        Me.LayoutControlItem5.Location = New System.Drawing.Point(727, 139)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(51, 275)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem6.Control = Me.TextEditFiltro
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 115)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(778, 24)
        Me.LayoutControlItem6.Text = "Filtro Completo:"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(96, 13)
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Herramientas"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemAceptar)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItemCancelar)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Opciones"
        '
        'BarButtonItemAceptar
        '
        Me.BarButtonItemAceptar.Caption = "Aplicar"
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
        Me.BarButtonItemCancelar.ImageOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Cancel4
        Me.BarButtonItemCancelar.Name = "BarButtonItemCancelar"
        Me.BarButtonItemCancelar.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        Me.BarButtonItemCancelar.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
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
        'RuleConfigForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 599)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.Icon = CType(resources.GetObject("RuleConfigForm.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.My.Resources.Resources.Estuder24x24
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RuleConfigForm"
        Me.Text = "Configurar Nueva Regla"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.TextEditFiltro.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.GridControlDET, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDET, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxOperador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEditClaveDet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEditCampos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxComparador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxCampos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxRepBit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEditRepDate.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEditRepDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEditRepTextAndNumAndFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditClave.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEditDescripcion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookUpEditEstaciones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents TextEditClave As DevExpress.XtraEditors.TextEdit
    Friend WithEvents MemoEditDescripcion As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents BarButtonItemAceptar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemCancelar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents GridControlDET As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewDET As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemComboBoxTipo As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemComboBoxOperador As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemComboBoxComparador As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SimpleButtonNuevo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LookUpEditEstaciones As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents RepositoryItemComboBoxCampos As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents SimpleButtonEliminar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RepositoryItemLookUpEditCampos As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemTextEditClaveDet As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents TextEditFiltro As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButtonCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RepositoryItemComboBoxRepBit As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemDateEditRepDate As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents RepositoryItemTextEditRepTextAndNumAndFile As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents Id As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection

End Class
