Partial Class StationWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem1 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem2 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem3 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem6 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem7 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem4 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem8 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem9 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem5 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem5 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem10 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem11 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem6 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem6 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem12 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem13 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem7 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem7 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem14 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem15 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem8 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem8 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem16 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem17 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem9 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem9 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem18 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem19 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem10 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem10 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem20 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip11 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem21 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem11 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem11 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem22 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip12 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem23 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem12 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem12 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem24 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip13 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem25 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem13 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem13 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem26 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip14 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem27 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem14 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem14 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem28 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip15 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem29 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem15 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem15 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem30 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip16 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem31 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem16 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem16 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem32 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip17 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem33 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem17 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem17 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem34 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip18 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem35 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem18 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem18 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem36 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip19 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem37 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem19 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem19 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem38 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip20 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem39 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem20 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem20 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem40 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip21 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem41 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem21 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem21 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem42 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StationWizardForm))
        Me.WizardControl1 = New DevExpress.XtraWizard.WizardControl()
        Me.WelcomeWizardPage1 = New DevExpress.XtraWizard.WelcomeWizardPage()
        Me.WizardPageEstacion = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.CheckEditOrden = New DevExpress.XtraEditors.CheckEdit()
        Me.ButtonEditClaveCiclo = New DevExpress.XtraEditors.ButtonEdit()
        Me.SpinEditOrdenEstacion = New DevExpress.XtraEditors.SpinEdit()
        Me.ButtonEditReporteDevolucion = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditDevoluciones = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditTiempoLimite = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditMinFirmas = New DevExpress.XtraEditors.TextEdit()
        Me.ReporteFirmaLoteButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.FirmaLoteCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.UseScheduleCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.BookIdButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.CodeTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.NameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.DescriptionTextEdit = New DevExpress.XtraEditors.MemoEdit()
        Me.ScheduleLookUpEdit = New DevExpress.XtraEditors.LookUpEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.BookIdLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemReporteFirmas = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ScheduleLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemReporteDevolucion = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.CompletionWizardPageFinalizar = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.WizardPageGruposFirmantes = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl()
        Me.TextEditClaveGrupo = New DevExpress.XtraEditors.TextEdit()
        Me.FirmaDocumentoCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CancelarFirmaCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.DescartarDocumentoCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditNombreGrupo = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditOrdenEntrega = New DevExpress.XtraEditors.SpinEdit()
        Me.MemoEditDescripcionGrupo = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.FiltroButtonEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItemClaveGrupo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemNombreGrupo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemOrdenEntrega = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemDescripcionGrupo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItemFiltroGrupo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemCancelarFirma = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemDescartarDocumento = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemFirmarDocumento = New DevExpress.XtraLayout.LayoutControlItem()
        Me.GruposFirmantesGridControl = New DevExpress.XtraGrid.GridControl()
        Me.GruposFirmantesGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IdGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ClaveEstacionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.codeGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DescriptionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.OrdenEntregaGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonConfirmarGrupo = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonCancelarGrupo = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonFiltros = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonEliminarGrupo = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonModificarGrupo = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevoGrupo = New DevExpress.XtraEditors.SimpleButton()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemPanelGrupo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.WizardPageUsuariosFirmantes = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl4 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonEliminarUsuario = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonModificarUsuario = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevoUsuario = New DevExpress.XtraEditors.SimpleButton()
        Me.TreeListGruposFirmantes = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumnClaveGrupo = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumnNombre = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.GridControlUsuariosFirmantes = New DevExpress.XtraGrid.GridControl()
        Me.GridViewUsuariosFirmantes = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemSpinEditOrden = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.WizardPageProcesosGruposFirmantes = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl5 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonEliminar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonModificar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonAgregar = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControlProcesos = New DevExpress.XtraGrid.GridControl()
        Me.GridViewProcesos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTextEditClaveProceso = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.TreeListProcess = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.BehaviorManager1 = New DevExpress.Utils.Behaviors.BehaviorManager(Me.components)
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardControl1.SuspendLayout()
        Me.WizardPageEstacion.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.CheckEditOrden.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditClaveCiclo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEditOrdenEstacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditReporteDevolucion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditDevoluciones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditTiempoLimite.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditMinFirmas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReporteFirmaLoteButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirmaLoteCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseScheduleCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookIdButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CodeTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScheduleLookUpEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookIdLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemReporteFirmas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScheduleLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemReporteDevolucion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageGruposFirmantes.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.TextEditClaveGrupo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirmaDocumentoCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CancelarFirmaCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescartarDocumentoCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditNombreGrupo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditOrdenEntrega.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEditDescripcionGrupo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FiltroButtonEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemClaveGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemNombreGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemOrdenEntrega, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemDescripcionGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemFiltroGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemCancelarFirma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemDescartarDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemFirmarDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GruposFirmantesGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GruposFirmantesGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemPanelGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageUsuariosFirmantes.SuspendLayout()
        CType(Me.LayoutControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl4.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.TreeListGruposFirmantes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlUsuariosFirmantes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewUsuariosFirmantes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEditOrden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageProcesosGruposFirmantes.SuspendLayout()
        CType(Me.LayoutControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl5.SuspendLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        CType(Me.GridControlProcesos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewProcesos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEditClaveProceso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TreeListProcess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = My.Resources.Resources.Estuder24x24
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(798, 58)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.WizardControl1)
        Me.ClientPanel.Size = New System.Drawing.Size(798, 517)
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
        'WizardControl1
        '
        Me.WizardControl1.Controls.Add(Me.WelcomeWizardPage1)
        Me.WizardControl1.Controls.Add(Me.WizardPageEstacion)
        Me.WizardControl1.Controls.Add(Me.CompletionWizardPageFinalizar)
        Me.WizardControl1.Controls.Add(Me.WizardPageGruposFirmantes)
        Me.WizardControl1.Controls.Add(Me.WizardPageUsuariosFirmantes)
        Me.WizardControl1.Controls.Add(Me.WizardPageProcesosGruposFirmantes)
        Me.WizardControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.WelcomeWizardPage1, Me.WizardPageEstacion, Me.WizardPageGruposFirmantes, Me.WizardPageUsuariosFirmantes, Me.WizardPageProcesosGruposFirmantes, Me.CompletionWizardPageFinalizar})
        Me.WizardControl1.Size = New System.Drawing.Size(798, 517)
        '
        'WelcomeWizardPage1
        '
        Me.WelcomeWizardPage1.IntroductionText = "Asistente de configuracion de estaciones, grupos firmantes y usuarios."
        Me.WelcomeWizardPage1.Name = "WelcomeWizardPage1"
        Me.WelcomeWizardPage1.Size = New System.Drawing.Size(581, 385)
        '
        'WizardPageEstacion
        '
        Me.WizardPageEstacion.Controls.Add(Me.LayoutControl1)
        Me.WizardPageEstacion.DescriptionText = "Captura de datos generales de la estacion a configurar"
        Me.WizardPageEstacion.Name = "WizardPageEstacion"
        Me.WizardPageEstacion.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageEstacion.Text = "Configurar Estacion"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.CheckEditOrden)
        Me.LayoutControl1.Controls.Add(Me.ButtonEditClaveCiclo)
        Me.LayoutControl1.Controls.Add(Me.SpinEditOrdenEstacion)
        Me.LayoutControl1.Controls.Add(Me.ButtonEditReporteDevolucion)
        Me.LayoutControl1.Controls.Add(Me.CheckEditDevoluciones)
        Me.LayoutControl1.Controls.Add(Me.TextEditTiempoLimite)
        Me.LayoutControl1.Controls.Add(Me.TextEditMinFirmas)
        Me.LayoutControl1.Controls.Add(Me.ReporteFirmaLoteButtonEdit)
        Me.LayoutControl1.Controls.Add(Me.FirmaLoteCheckEdit)
        Me.LayoutControl1.Controls.Add(Me.UseScheduleCheckEdit)
        Me.LayoutControl1.Controls.Add(Me.BookIdButtonEdit)
        Me.LayoutControl1.Controls.Add(Me.CodeTextEdit)
        Me.LayoutControl1.Controls.Add(Me.NameTextEdit)
        Me.LayoutControl1.Controls.Add(Me.DescriptionTextEdit)
        Me.LayoutControl1.Controls.Add(Me.ScheduleLookUpEdit)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1238, 640, 563, 400))
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'CheckEditOrden
        '
        Me.CheckEditOrden.Location = New System.Drawing.Point(7, 203)
        Me.CheckEditOrden.MenuManager = Me.RibbonControl
        Me.CheckEditOrden.Name = "CheckEditOrden"
        Me.CheckEditOrden.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEditOrden.Properties.Appearance.ForeColor = System.Drawing.Color.Red
        Me.CheckEditOrden.Properties.Appearance.Options.UseFont = True
        Me.CheckEditOrden.Properties.Appearance.Options.UseForeColor = True
        Me.CheckEditOrden.Properties.Caption = "Seguir Orden Grupos"
        Me.CheckEditOrden.Size = New System.Drawing.Size(752, 20)
        Me.CheckEditOrden.StyleController = Me.LayoutControl1
        Me.CheckEditOrden.TabIndex = 25
        '
        'ButtonEditClaveCiclo
        '
        Me.ButtonEditClaveCiclo.Location = New System.Drawing.Point(193, 31)
        Me.ButtonEditClaveCiclo.MenuManager = Me.RibbonControl
        Me.ButtonEditClaveCiclo.Name = "ButtonEditClaveCiclo"
        Me.ButtonEditClaveCiclo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditClaveCiclo.Size = New System.Drawing.Size(122, 20)
        Me.ButtonEditClaveCiclo.StyleController = Me.LayoutControl1
        Me.ButtonEditClaveCiclo.TabIndex = 24
        '
        'SpinEditOrdenEstacion
        '
        Me.SpinEditOrdenEstacion.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SpinEditOrdenEstacion.Location = New System.Drawing.Point(193, 179)
        Me.SpinEditOrdenEstacion.MenuManager = Me.RibbonControl
        Me.SpinEditOrdenEstacion.Name = "SpinEditOrdenEstacion"
        Me.SpinEditOrdenEstacion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SpinEditOrdenEstacion.Properties.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.SpinEditOrdenEstacion.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SpinEditOrdenEstacion.Size = New System.Drawing.Size(173, 20)
        Me.SpinEditOrdenEstacion.StyleController = Me.LayoutControl1
        ToolTipTitleItem1.Text = "Orden estacion"
        ToolTipItem1.Text = "Indica el orden en el que se ejecutara la estacion."
        ToolTipTitleItem2.Text = "NorthPeak Systems"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem1)
        SuperToolTip1.Items.Add(ToolTipTitleItem2)
        Me.SpinEditOrdenEstacion.SuperTip = SuperToolTip1
        Me.SpinEditOrdenEstacion.TabIndex = 23
        '
        'ButtonEditReporteDevolucion
        '
        Me.ButtonEditReporteDevolucion.Location = New System.Drawing.Point(447, 299)
        Me.ButtonEditReporteDevolucion.MenuManager = Me.RibbonControl
        Me.ButtonEditReporteDevolucion.Name = "ButtonEditReporteDevolucion"
        Me.ButtonEditReporteDevolucion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditReporteDevolucion.Size = New System.Drawing.Size(312, 20)
        Me.ButtonEditReporteDevolucion.StyleController = Me.LayoutControl1
        ToolTipTitleItem3.Text = "Reporte de devolucion"
        ToolTipItem2.Text = "El reporte seleccionado estara esperando de parametro del campo ""Descripcion""."
        ToolTipTitleItem4.Text = "NorthPeak Systems"
        SuperToolTip2.Items.Add(ToolTipTitleItem3)
        SuperToolTip2.Items.Add(ToolTipItem2)
        SuperToolTip2.Items.Add(ToolTipSeparatorItem2)
        SuperToolTip2.Items.Add(ToolTipTitleItem4)
        Me.ButtonEditReporteDevolucion.SuperTip = SuperToolTip2
        Me.ButtonEditReporteDevolucion.TabIndex = 20
        '
        'CheckEditDevoluciones
        '
        Me.CheckEditDevoluciones.Location = New System.Drawing.Point(7, 299)
        Me.CheckEditDevoluciones.MenuManager = Me.RibbonControl
        Me.CheckEditDevoluciones.Name = "CheckEditDevoluciones"
        Me.CheckEditDevoluciones.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEditDevoluciones.Properties.Appearance.Options.UseFont = True
        Me.CheckEditDevoluciones.Properties.Caption = "Habilitar devolucion"
        Me.CheckEditDevoluciones.Size = New System.Drawing.Size(250, 20)
        Me.CheckEditDevoluciones.StyleController = Me.LayoutControl1
        ToolTipTitleItem5.Text = "Habilitar devolucion"
        ToolTipItem3.Text = "Permite activar las devoluciones."
        ToolTipTitleItem6.Text = "NorthPeak Systems"
        SuperToolTip3.Items.Add(ToolTipTitleItem5)
        SuperToolTip3.Items.Add(ToolTipItem3)
        SuperToolTip3.Items.Add(ToolTipSeparatorItem3)
        SuperToolTip3.Items.Add(ToolTipTitleItem6)
        Me.CheckEditDevoluciones.SuperTip = SuperToolTip3
        Me.CheckEditDevoluciones.TabIndex = 19
        '
        'TextEditTiempoLimite
        '
        Me.TextEditTiempoLimite.Location = New System.Drawing.Point(193, 251)
        Me.TextEditTiempoLimite.MenuManager = Me.RibbonControl
        Me.TextEditTiempoLimite.Name = "TextEditTiempoLimite"
        Me.TextEditTiempoLimite.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TextEditTiempoLimite.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TextEditTiempoLimite.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TextEditTiempoLimite.Properties.Mask.BeepOnError = True
        Me.TextEditTiempoLimite.Properties.Mask.EditMask = "[0-9]+"
        Me.TextEditTiempoLimite.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditTiempoLimite.Size = New System.Drawing.Size(173, 20)
        Me.TextEditTiempoLimite.StyleController = Me.LayoutControl1
        ToolTipTitleItem7.Text = "Tiempo limite para firmar."
        ToolTipItem4.Text = "Tiempo limite para firmar el documento o enviar al siguiente en la orden de firma" &
    "s."
        ToolTipTitleItem8.Text = "NorthPeak Systems"
        SuperToolTip4.Items.Add(ToolTipTitleItem7)
        SuperToolTip4.Items.Add(ToolTipItem4)
        SuperToolTip4.Items.Add(ToolTipSeparatorItem4)
        SuperToolTip4.Items.Add(ToolTipTitleItem8)
        Me.TextEditTiempoLimite.SuperTip = SuperToolTip4
        Me.TextEditTiempoLimite.TabIndex = 18
        '
        'TextEditMinFirmas
        '
        Me.TextEditMinFirmas.Enabled = False
        Me.TextEditMinFirmas.Location = New System.Drawing.Point(193, 227)
        Me.TextEditMinFirmas.MenuManager = Me.RibbonControl
        Me.TextEditMinFirmas.Name = "TextEditMinFirmas"
        Me.TextEditMinFirmas.Properties.Mask.EditMask = "[0-9]+"
        Me.TextEditMinFirmas.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditMinFirmas.Properties.Name = "TextEditMinFirmas"
        Me.TextEditMinFirmas.Size = New System.Drawing.Size(173, 20)
        Me.TextEditMinFirmas.StyleController = Me.LayoutControl1
        ToolTipTitleItem9.Text = "Firmas minimas de estacion"
        ToolTipItem5.Text = "Cuantas firmas se necesitan como minimo para finalizar la estacion."
        ToolTipTitleItem10.Text = "NorthPeak Systems"
        SuperToolTip5.Items.Add(ToolTipTitleItem9)
        SuperToolTip5.Items.Add(ToolTipItem5)
        SuperToolTip5.Items.Add(ToolTipSeparatorItem5)
        SuperToolTip5.Items.Add(ToolTipTitleItem10)
        Me.TextEditMinFirmas.SuperTip = SuperToolTip5
        Me.TextEditMinFirmas.TabIndex = 17
        '
        'ReporteFirmaLoteButtonEdit
        '
        Me.ReporteFirmaLoteButtonEdit.Location = New System.Drawing.Point(447, 275)
        Me.ReporteFirmaLoteButtonEdit.MenuManager = Me.RibbonControl
        Me.ReporteFirmaLoteButtonEdit.Name = "ReporteFirmaLoteButtonEdit"
        Me.ReporteFirmaLoteButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ReporteFirmaLoteButtonEdit.Size = New System.Drawing.Size(312, 20)
        Me.ReporteFirmaLoteButtonEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem11.Text = "Reporte firma por lote"
        ToolTipItem6.LeftIndent = 6
        ToolTipItem6.Text = "El reporte seleccionado estara esperando de parametro del campo ""DescripcionLote" &
    """."
        ToolTipTitleItem12.LeftIndent = 6
        ToolTipTitleItem12.Text = "NorthPeak Systems"
        SuperToolTip6.Items.Add(ToolTipTitleItem11)
        SuperToolTip6.Items.Add(ToolTipItem6)
        SuperToolTip6.Items.Add(ToolTipSeparatorItem6)
        SuperToolTip6.Items.Add(ToolTipTitleItem12)
        Me.ReporteFirmaLoteButtonEdit.SuperTip = SuperToolTip6
        Me.ReporteFirmaLoteButtonEdit.TabIndex = 16
        '
        'FirmaLoteCheckEdit
        '
        Me.FirmaLoteCheckEdit.Location = New System.Drawing.Point(7, 275)
        Me.FirmaLoteCheckEdit.MenuManager = Me.RibbonControl
        Me.FirmaLoteCheckEdit.Name = "FirmaLoteCheckEdit"
        Me.FirmaLoteCheckEdit.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirmaLoteCheckEdit.Properties.Appearance.Options.UseFont = True
        Me.FirmaLoteCheckEdit.Properties.Caption = "Habilitar Firmas por Lote"
        Me.FirmaLoteCheckEdit.Size = New System.Drawing.Size(250, 20)
        Me.FirmaLoteCheckEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem13.Text = "Utilizar Firmas por Lote"
        ToolTipItem7.LeftIndent = 6
        ToolTipItem7.Text = "Permite activar las firmas por lotes."
        ToolTipTitleItem14.LeftIndent = 6
        ToolTipTitleItem14.Text = "NorthPeak Systems"
        SuperToolTip7.Items.Add(ToolTipTitleItem13)
        SuperToolTip7.Items.Add(ToolTipItem7)
        SuperToolTip7.Items.Add(ToolTipSeparatorItem7)
        SuperToolTip7.Items.Add(ToolTipTitleItem14)
        Me.FirmaLoteCheckEdit.SuperTip = SuperToolTip7
        Me.FirmaLoteCheckEdit.TabIndex = 14
        '
        'UseScheduleCheckEdit
        '
        Me.UseScheduleCheckEdit.Location = New System.Drawing.Point(7, 323)
        Me.UseScheduleCheckEdit.MenuManager = Me.RibbonControl
        Me.UseScheduleCheckEdit.Name = "UseScheduleCheckEdit"
        Me.UseScheduleCheckEdit.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseScheduleCheckEdit.Properties.Appearance.Options.UseFont = True
        Me.UseScheduleCheckEdit.Properties.Caption = "¿Usar Agenda?"
        Me.UseScheduleCheckEdit.Size = New System.Drawing.Size(250, 20)
        Me.UseScheduleCheckEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem15.Text = "¿Usar Agenda?"
        ToolTipItem8.LeftIndent = 6
        ToolTipItem8.Text = "Permite indicar si se usará una agenda en este ciclo de firmas."
        ToolTipTitleItem16.LeftIndent = 6
        ToolTipTitleItem16.Text = "NorthPeak Systems"
        SuperToolTip8.Items.Add(ToolTipTitleItem15)
        SuperToolTip8.Items.Add(ToolTipItem8)
        SuperToolTip8.Items.Add(ToolTipSeparatorItem8)
        SuperToolTip8.Items.Add(ToolTipTitleItem16)
        Me.UseScheduleCheckEdit.SuperTip = SuperToolTip8
        Me.UseScheduleCheckEdit.TabIndex = 13
        '
        'BookIdButtonEdit
        '
        Me.BookIdButtonEdit.Enabled = False
        Me.BookIdButtonEdit.Location = New System.Drawing.Point(193, 155)
        Me.BookIdButtonEdit.MenuManager = Me.RibbonControl
        Me.BookIdButtonEdit.Name = "BookIdButtonEdit"
        Me.BookIdButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.BookIdButtonEdit.Size = New System.Drawing.Size(173, 20)
        Me.BookIdButtonEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem17.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToolTipTitleItem17.Appearance.Options.UseFont = True
        ToolTipTitleItem17.Text = "Book"
        ToolTipItem9.Text = "Book el cual usara la estacion."
        ToolTipTitleItem18.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToolTipTitleItem18.Appearance.Options.UseFont = True
        ToolTipTitleItem18.Text = "NorthPeak Systems"
        SuperToolTip9.Items.Add(ToolTipTitleItem17)
        SuperToolTip9.Items.Add(ToolTipItem9)
        SuperToolTip9.Items.Add(ToolTipSeparatorItem9)
        SuperToolTip9.Items.Add(ToolTipTitleItem18)
        Me.BookIdButtonEdit.SuperTip = SuperToolTip9
        Me.BookIdButtonEdit.TabIndex = 10
        '
        'CodeTextEdit
        '
        Me.CodeTextEdit.Location = New System.Drawing.Point(193, 7)
        Me.CodeTextEdit.MenuManager = Me.RibbonControl
        Me.CodeTextEdit.Name = "CodeTextEdit"
        Me.CodeTextEdit.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.CodeTextEdit.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.CodeTextEdit.Properties.Mask.IgnoreMaskBlank = False
        Me.CodeTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.CodeTextEdit.Properties.Mask.SaveLiteral = False
        Me.CodeTextEdit.Properties.Mask.ShowPlaceHolders = False
        Me.CodeTextEdit.Properties.MaxLength = 20
        Me.CodeTextEdit.Size = New System.Drawing.Size(122, 20)
        Me.CodeTextEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem19.Text = "Clave"
        ToolTipItem10.LeftIndent = 6
        ToolTipItem10.Text = "Establece una forma unica para identificar la configuracion."
        ToolTipTitleItem20.LeftIndent = 6
        ToolTipTitleItem20.Text = "NorthPeak Systems"
        SuperToolTip10.Items.Add(ToolTipTitleItem19)
        SuperToolTip10.Items.Add(ToolTipItem10)
        SuperToolTip10.Items.Add(ToolTipSeparatorItem10)
        SuperToolTip10.Items.Add(ToolTipTitleItem20)
        Me.CodeTextEdit.SuperTip = SuperToolTip10
        Me.CodeTextEdit.TabIndex = 5
        '
        'NameTextEdit
        '
        Me.NameTextEdit.Location = New System.Drawing.Point(193, 55)
        Me.NameTextEdit.MenuManager = Me.RibbonControl
        Me.NameTextEdit.Name = "NameTextEdit"
        Me.NameTextEdit.Properties.MaxLength = 20
        Me.NameTextEdit.Size = New System.Drawing.Size(566, 20)
        Me.NameTextEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem21.Text = "Nombre"
        ToolTipItem11.LeftIndent = 6
        ToolTipItem11.Text = "Nombre que desea establecer a la configuracion del catalago."
        ToolTipTitleItem22.LeftIndent = 6
        ToolTipTitleItem22.Text = "NorthPeak Systems"
        SuperToolTip11.Items.Add(ToolTipTitleItem21)
        SuperToolTip11.Items.Add(ToolTipItem11)
        SuperToolTip11.Items.Add(ToolTipSeparatorItem11)
        SuperToolTip11.Items.Add(ToolTipTitleItem22)
        Me.NameTextEdit.SuperTip = SuperToolTip11
        Me.NameTextEdit.TabIndex = 8
        '
        'DescriptionTextEdit
        '
        Me.DescriptionTextEdit.Location = New System.Drawing.Point(193, 79)
        Me.DescriptionTextEdit.MenuManager = Me.RibbonControl
        Me.DescriptionTextEdit.Name = "DescriptionTextEdit"
        Me.DescriptionTextEdit.Properties.MaxLength = 50
        Me.DescriptionTextEdit.Size = New System.Drawing.Size(566, 72)
        Me.DescriptionTextEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem23.Text = "Descripcion "
        ToolTipItem12.LeftIndent = 6
        ToolTipItem12.Text = "Establece una descripcion corta de lo que servira la configuracion."
        ToolTipTitleItem24.LeftIndent = 6
        ToolTipTitleItem24.Text = "NorthPeak Systems"
        SuperToolTip12.Items.Add(ToolTipTitleItem23)
        SuperToolTip12.Items.Add(ToolTipItem12)
        SuperToolTip12.Items.Add(ToolTipSeparatorItem12)
        SuperToolTip12.Items.Add(ToolTipTitleItem24)
        Me.DescriptionTextEdit.SuperTip = SuperToolTip12
        Me.DescriptionTextEdit.TabIndex = 9
        '
        'ScheduleLookUpEdit
        '
        Me.ScheduleLookUpEdit.Location = New System.Drawing.Point(447, 323)
        Me.ScheduleLookUpEdit.Name = "ScheduleLookUpEdit"
        Me.ScheduleLookUpEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ScheduleLookUpEdit.Properties.NullText = "[Seleccione la agenda a utilizar]"
        Me.ScheduleLookUpEdit.Size = New System.Drawing.Size(312, 20)
        Me.ScheduleLookUpEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem25.Text = "Agenda"
        ToolTipItem13.LeftIndent = 6
        ToolTipItem13.Text = "Permite seleccionar la agenda a utilizar en este ciclo de firmas."
        ToolTipTitleItem26.LeftIndent = 6
        ToolTipTitleItem26.Text = "NorthPeak Systems"
        SuperToolTip13.Items.Add(ToolTipTitleItem25)
        SuperToolTip13.Items.Add(ToolTipItem13)
        SuperToolTip13.Items.Add(ToolTipSeparatorItem13)
        SuperToolTip13.Items.Add(ToolTipTitleItem26)
        Me.ScheduleLookUpEdit.SuperTip = SuperToolTip13
        Me.ScheduleLookUpEdit.TabIndex = 10
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.EmptySpaceItem1, Me.BookIdLayoutControlItem, Me.LayoutControlItem7, Me.LayoutControlItemReporteFirmas, Me.LayoutControlItem6, Me.ScheduleLayoutControlItem, Me.LayoutControlItem10, Me.LayoutControlItem12, Me.LayoutControlItemReporteDevolucion, Me.LayoutControlItem11, Me.EmptySpaceItem3, Me.EmptySpaceItem5, Me.EmptySpaceItem2, Me.LayoutControlItem9, Me.EmptySpaceItem8, Me.EmptySpaceItem4, Me.LayoutControlItem8, Me.LayoutControlItem5})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem1.Control = Me.NameTextEdit
        Me.LayoutControlItem1.CustomizationFormText = "Nombre:"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(756, 24)
        Me.LayoutControlItem1.Text = "Nombre:"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(183, 13)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem2.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem2.Control = Me.CodeTextEdit
        Me.LayoutControlItem2.CustomizationFormText = "Codigo:"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(312, 24)
        Me.LayoutControlItem2.Text = "Clave:"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(183, 13)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.DescriptionTextEdit
        Me.LayoutControlItem3.CustomizationFormText = "Descripción:"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 72)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(756, 76)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(756, 76)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(756, 76)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "Descripción:"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(183, 13)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(312, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(444, 24)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.EmptySpaceItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'BookIdLayoutControlItem
        '
        Me.BookIdLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BookIdLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.BookIdLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.BookIdLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.BookIdLayoutControlItem.Control = Me.BookIdButtonEdit
        Me.BookIdLayoutControlItem.CustomizationFormText = "Id del Book:"
        Me.BookIdLayoutControlItem.Location = New System.Drawing.Point(0, 148)
        Me.BookIdLayoutControlItem.Name = "BookIdLayoutControlItem"
        Me.BookIdLayoutControlItem.Size = New System.Drawing.Size(363, 24)
        Me.BookIdLayoutControlItem.Text = "Documento Digital:"
        Me.BookIdLayoutControlItem.TextSize = New System.Drawing.Size(183, 13)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.FirmaLoteCheckEdit
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 268)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(254, 24)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        Me.LayoutControlItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItemReporteFirmas
        '
        Me.LayoutControlItemReporteFirmas.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItemReporteFirmas.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItemReporteFirmas.Control = Me.ReporteFirmaLoteButtonEdit
        Me.LayoutControlItemReporteFirmas.Enabled = False
        Me.LayoutControlItemReporteFirmas.Location = New System.Drawing.Point(254, 268)
        Me.LayoutControlItemReporteFirmas.Name = "LayoutControlItemReporteFirmas"
        Me.LayoutControlItemReporteFirmas.Size = New System.Drawing.Size(502, 24)
        Me.LayoutControlItemReporteFirmas.Text = "Reporte firma por lote:"
        Me.LayoutControlItemReporteFirmas.TextSize = New System.Drawing.Size(183, 13)
        Me.LayoutControlItemReporteFirmas.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.UseScheduleCheckEdit
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 316)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(254, 48)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        Me.LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'ScheduleLayoutControlItem
        '
        Me.ScheduleLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScheduleLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.ScheduleLayoutControlItem.Control = Me.ScheduleLookUpEdit
        Me.ScheduleLayoutControlItem.CustomizationFormText = "Agenda:"
        Me.ScheduleLayoutControlItem.Enabled = False
        Me.ScheduleLayoutControlItem.Location = New System.Drawing.Point(254, 316)
        Me.ScheduleLayoutControlItem.Name = "ScheduleLayoutControlItem"
        Me.ScheduleLayoutControlItem.Size = New System.Drawing.Size(502, 48)
        Me.ScheduleLayoutControlItem.Text = "Agenda:"
        Me.ScheduleLayoutControlItem.TextSize = New System.Drawing.Size(183, 13)
        Me.ScheduleLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem10.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem10.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem10.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem10.Control = Me.TextEditMinFirmas
        Me.LayoutControlItem10.Location = New System.Drawing.Point(0, 220)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(363, 24)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(363, 24)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(363, 24)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "Firmas minimas de estacion:"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(183, 13)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.CheckEditDevoluciones
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 292)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(254, 24)
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        Me.LayoutControlItem12.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItemReporteDevolucion
        '
        Me.LayoutControlItemReporteDevolucion.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItemReporteDevolucion.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItemReporteDevolucion.Control = Me.ButtonEditReporteDevolucion
        Me.LayoutControlItemReporteDevolucion.Enabled = False
        Me.LayoutControlItemReporteDevolucion.Location = New System.Drawing.Point(254, 292)
        Me.LayoutControlItemReporteDevolucion.Name = "LayoutControlItemReporteDevolucion"
        Me.LayoutControlItemReporteDevolucion.Size = New System.Drawing.Size(502, 24)
        Me.LayoutControlItemReporteDevolucion.Text = "Reporte de devolucion:"
        Me.LayoutControlItemReporteDevolucion.TextSize = New System.Drawing.Size(183, 13)
        Me.LayoutControlItemReporteDevolucion.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem11.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem11.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem11.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem11.Control = Me.TextEditTiempoLimite
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 244)
        Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(363, 24)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(363, 24)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(363, 24)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "Tiempo limite para firmar x dias:"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(183, 13)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(363, 220)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(393, 24)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(363, 244)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(393, 24)
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(363, 148)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(144, 24)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem9.AppearanceItemCaption.ForeColor = System.Drawing.Color.Black
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem9.Control = Me.ButtonEditClaveCiclo
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(312, 24)
        Me.LayoutControlItem9.Text = "Clave Ciclo:"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(183, 13)
        Me.LayoutControlItem9.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(312, 0)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(444, 24)
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(507, 148)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(249, 24)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.CheckEditOrden
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 196)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(756, 24)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem5.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem5.Control = Me.SpinEditOrdenEstacion
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 172)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(363, 24)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(363, 24)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(756, 24)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "Orden Estacion"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(183, 13)
        '
        'CompletionWizardPageFinalizar
        '
        Me.CompletionWizardPageFinalizar.Name = "CompletionWizardPageFinalizar"
        Me.CompletionWizardPageFinalizar.Size = New System.Drawing.Size(581, 385)
        '
        'WizardPageGruposFirmantes
        '
        Me.WizardPageGruposFirmantes.Controls.Add(Me.LayoutControl2)
        Me.WizardPageGruposFirmantes.DescriptionText = "Permite agregar, modificar y eliminar grupos firmantes. "
        Me.WizardPageGruposFirmantes.Name = "WizardPageGruposFirmantes"
        Me.WizardPageGruposFirmantes.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageGruposFirmantes.Text = "Configuracion de Grupos Firmantes"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.PanelControl2)
        Me.LayoutControl2.Controls.Add(Me.GruposFirmantesGridControl)
        Me.LayoutControl2.Controls.Add(Me.PanelControl1)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1012, 235, 650, 400))
        Me.LayoutControl2.Root = Me.Root
        Me.LayoutControl2.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl2.TabIndex = 0
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.LayoutControl3)
        Me.PanelControl2.Location = New System.Drawing.Point(12, 192)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(693, 170)
        Me.PanelControl2.TabIndex = 23
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Controls.Add(Me.TextEditClaveGrupo)
        Me.LayoutControl3.Controls.Add(Me.FirmaDocumentoCheckEdit)
        Me.LayoutControl3.Controls.Add(Me.CancelarFirmaCheckEdit)
        Me.LayoutControl3.Controls.Add(Me.DescartarDocumentoCheckEdit)
        Me.LayoutControl3.Controls.Add(Me.TextEditNombreGrupo)
        Me.LayoutControl3.Controls.Add(Me.TextEditOrdenEntrega)
        Me.LayoutControl3.Controls.Add(Me.MemoEditDescripcionGrupo)
        Me.LayoutControl3.Controls.Add(Me.LabelControl1)
        Me.LayoutControl3.Controls.Add(Me.FiltroButtonEdit)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(792, 173, 650, 400))
        Me.LayoutControl3.Root = Me.LayoutControlGroup2
        Me.LayoutControl3.Size = New System.Drawing.Size(689, 166)
        Me.LayoutControl3.TabIndex = 0
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'TextEditClaveGrupo
        '
        Me.TextEditClaveGrupo.Location = New System.Drawing.Point(77, 12)
        Me.TextEditClaveGrupo.MenuManager = Me.RibbonControl
        Me.TextEditClaveGrupo.Name = "TextEditClaveGrupo"
        Me.TextEditClaveGrupo.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TextEditClaveGrupo.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.TextEditClaveGrupo.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditClaveGrupo.Properties.Mask.ShowPlaceHolders = False
        Me.TextEditClaveGrupo.Properties.MaxLength = 20
        Me.TextEditClaveGrupo.Size = New System.Drawing.Size(100, 20)
        Me.TextEditClaveGrupo.StyleController = Me.LayoutControl3
        ToolTipTitleItem27.Text = "Clave"
        ToolTipItem14.LeftIndent = 6
        ToolTipItem14.Text = "Establece una forma unica para identificar la configuracion."
        ToolTipTitleItem28.LeftIndent = 6
        ToolTipTitleItem28.Text = "NorthPeak Systems"
        SuperToolTip14.Items.Add(ToolTipTitleItem27)
        SuperToolTip14.Items.Add(ToolTipItem14)
        SuperToolTip14.Items.Add(ToolTipSeparatorItem14)
        SuperToolTip14.Items.Add(ToolTipTitleItem28)
        Me.TextEditClaveGrupo.SuperTip = SuperToolTip14
        Me.TextEditClaveGrupo.TabIndex = 6
        '
        'FirmaDocumentoCheckEdit
        '
        Me.FirmaDocumentoCheckEdit.Location = New System.Drawing.Point(12, 110)
        Me.FirmaDocumentoCheckEdit.MenuManager = Me.RibbonControl
        Me.FirmaDocumentoCheckEdit.Name = "FirmaDocumentoCheckEdit"
        Me.FirmaDocumentoCheckEdit.Properties.Caption = "¿Activar Firma Documento?"
        Me.FirmaDocumentoCheckEdit.Size = New System.Drawing.Size(330, 20)
        Me.FirmaDocumentoCheckEdit.StyleController = Me.LayoutControl3
        ToolTipTitleItem29.Text = "Firma Documento"
        ToolTipItem15.LeftIndent = 6
        ToolTipItem15.Text = "Activa el botón de ""Firma Documento"" que permite asignar una firma del usuario a " &
    "los documentos."
        ToolTipTitleItem30.LeftIndent = 6
        ToolTipTitleItem30.Text = "NorthPeak Systems"
        SuperToolTip15.Items.Add(ToolTipTitleItem29)
        SuperToolTip15.Items.Add(ToolTipItem15)
        SuperToolTip15.Items.Add(ToolTipSeparatorItem15)
        SuperToolTip15.Items.Add(ToolTipTitleItem30)
        Me.FirmaDocumentoCheckEdit.SuperTip = SuperToolTip15
        Me.FirmaDocumentoCheckEdit.TabIndex = 17
        '
        'CancelarFirmaCheckEdit
        '
        Me.CancelarFirmaCheckEdit.Location = New System.Drawing.Point(346, 110)
        Me.CancelarFirmaCheckEdit.MenuManager = Me.RibbonControl
        Me.CancelarFirmaCheckEdit.Name = "CancelarFirmaCheckEdit"
        Me.CancelarFirmaCheckEdit.Properties.Caption = "¿Activar Cancelar Firma?"
        Me.CancelarFirmaCheckEdit.Size = New System.Drawing.Size(331, 20)
        Me.CancelarFirmaCheckEdit.StyleController = Me.LayoutControl3
        ToolTipTitleItem31.Text = "Cancelar Firma"
        ToolTipItem16.LeftIndent = 6
        ToolTipItem16.Text = "Activa el botón ""Cancelar Firma"" que permite cancelar una firma realizada sobre u" &
    "n documento."
        ToolTipTitleItem32.LeftIndent = 6
        ToolTipTitleItem32.Text = "NorthPeak Systems"
        SuperToolTip16.Items.Add(ToolTipTitleItem31)
        SuperToolTip16.Items.Add(ToolTipItem16)
        SuperToolTip16.Items.Add(ToolTipSeparatorItem16)
        SuperToolTip16.Items.Add(ToolTipTitleItem32)
        Me.CancelarFirmaCheckEdit.SuperTip = SuperToolTip16
        Me.CancelarFirmaCheckEdit.TabIndex = 21
        '
        'DescartarDocumentoCheckEdit
        '
        Me.DescartarDocumentoCheckEdit.Location = New System.Drawing.Point(12, 134)
        Me.DescartarDocumentoCheckEdit.MenuManager = Me.RibbonControl
        Me.DescartarDocumentoCheckEdit.Name = "DescartarDocumentoCheckEdit"
        Me.DescartarDocumentoCheckEdit.Properties.Caption = "¿Activar Descartar Documento?"
        Me.DescartarDocumentoCheckEdit.Size = New System.Drawing.Size(665, 20)
        Me.DescartarDocumentoCheckEdit.StyleController = Me.LayoutControl3
        ToolTipTitleItem33.Text = "Descartar Documento"
        ToolTipItem17.LeftIndent = 6
        ToolTipItem17.Text = "Activa el botón ""Descartar Documento"" que permite descartar los documentos del ci" &
    "clo de firma (los documentos descartados ya no se muestran en el ciclo de firmas" &
    ")."
        ToolTipTitleItem34.LeftIndent = 6
        ToolTipTitleItem34.Text = "NorthPeak Systems"
        SuperToolTip17.Items.Add(ToolTipTitleItem33)
        SuperToolTip17.Items.Add(ToolTipItem17)
        SuperToolTip17.Items.Add(ToolTipSeparatorItem17)
        SuperToolTip17.Items.Add(ToolTipTitleItem34)
        Me.DescartarDocumentoCheckEdit.SuperTip = SuperToolTip17
        Me.DescartarDocumentoCheckEdit.TabIndex = 22
        '
        'TextEditNombreGrupo
        '
        Me.TextEditNombreGrupo.Location = New System.Drawing.Point(246, 12)
        Me.TextEditNombreGrupo.MenuManager = Me.RibbonControl
        Me.TextEditNombreGrupo.Name = "TextEditNombreGrupo"
        Me.TextEditNombreGrupo.Properties.MaxLength = 20
        Me.TextEditNombreGrupo.Size = New System.Drawing.Size(207, 20)
        Me.TextEditNombreGrupo.StyleController = Me.LayoutControl3
        ToolTipTitleItem35.Text = "Nombre"
        ToolTipItem18.LeftIndent = 6
        ToolTipItem18.Text = "Nombre que desea establecer a la configuracion del catalago."
        ToolTipTitleItem36.LeftIndent = 6
        ToolTipTitleItem36.Text = "NorthPeak Systems"
        SuperToolTip18.Items.Add(ToolTipTitleItem35)
        SuperToolTip18.Items.Add(ToolTipItem18)
        SuperToolTip18.Items.Add(ToolTipSeparatorItem18)
        SuperToolTip18.Items.Add(ToolTipTitleItem36)
        Me.TextEditNombreGrupo.SuperTip = SuperToolTip18
        Me.TextEditNombreGrupo.TabIndex = 9
        '
        'TextEditOrdenEntrega
        '
        Me.TextEditOrdenEntrega.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextEditOrdenEntrega.Location = New System.Drawing.Point(544, 12)
        Me.TextEditOrdenEntrega.MenuManager = Me.RibbonControl
        Me.TextEditOrdenEntrega.Name = "TextEditOrdenEntrega"
        Me.TextEditOrdenEntrega.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.TextEditOrdenEntrega.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.TextEditOrdenEntrega.Properties.IsFloatValue = False
        Me.TextEditOrdenEntrega.Properties.Mask.EditMask = "n0"
        Me.TextEditOrdenEntrega.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.TextEditOrdenEntrega.Size = New System.Drawing.Size(133, 20)
        Me.TextEditOrdenEntrega.StyleController = Me.LayoutControl3
        ToolTipTitleItem37.Text = "Orden Jerárquico"
        ToolTipItem19.LeftIndent = 6
        ToolTipItem19.Text = "Permite indicar el orden jerárquico que tendrá el grupo fimante en el ciclo de fir" &
    "mas."
        ToolTipTitleItem38.LeftIndent = 6
        ToolTipTitleItem38.Text = "NorthPeak Systems"
        SuperToolTip19.Items.Add(ToolTipTitleItem37)
        SuperToolTip19.Items.Add(ToolTipItem19)
        SuperToolTip19.Items.Add(ToolTipSeparatorItem19)
        SuperToolTip19.Items.Add(ToolTipTitleItem38)
        Me.TextEditOrdenEntrega.SuperTip = SuperToolTip19
        Me.TextEditOrdenEntrega.TabIndex = 12
        '
        'MemoEditDescripcionGrupo
        '
        Me.MemoEditDescripcionGrupo.Location = New System.Drawing.Point(77, 36)
        Me.MemoEditDescripcionGrupo.MenuManager = Me.RibbonControl
        Me.MemoEditDescripcionGrupo.Name = "MemoEditDescripcionGrupo"
        Me.MemoEditDescripcionGrupo.Properties.MaxLength = 50
        Me.MemoEditDescripcionGrupo.Size = New System.Drawing.Size(376, 53)
        Me.MemoEditDescripcionGrupo.StyleController = Me.LayoutControl3
        ToolTipTitleItem39.Text = "Descripcion "
        ToolTipItem20.LeftIndent = 6
        ToolTipItem20.Text = "Establece una descripcion corta de lo que servira la configuracion."
        ToolTipTitleItem40.LeftIndent = 6
        ToolTipTitleItem40.Text = "NorthPeak Systems"
        SuperToolTip20.Items.Add(ToolTipTitleItem39)
        SuperToolTip20.Items.Add(ToolTipItem20)
        SuperToolTip20.Items.Add(ToolTipSeparatorItem20)
        SuperToolTip20.Items.Add(ToolTipTitleItem40)
        Me.MemoEditDescripcionGrupo.SuperTip = SuperToolTip20
        Me.MemoEditDescripcionGrupo.TabIndex = 13
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(12, 93)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(117, 13)
        Me.LabelControl1.StyleController = Me.LayoutControl3
        Me.LabelControl1.TabIndex = 15
        Me.LabelControl1.Text = "Botones de procesos"
        '
        'FiltroButtonEdit
        '
        Me.FiltroButtonEdit.EditValue = ""
        Me.FiltroButtonEdit.Location = New System.Drawing.Point(544, 36)
        Me.FiltroButtonEdit.MenuManager = Me.RibbonControl
        Me.FiltroButtonEdit.Name = "FiltroButtonEdit"
        Me.FiltroButtonEdit.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FiltroButtonEdit.Properties.Appearance.Options.UseFont = True
        Me.FiltroButtonEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.FiltroButtonEdit.Size = New System.Drawing.Size(133, 20)
        Me.FiltroButtonEdit.StyleController = Me.LayoutControl3
        ToolTipTitleItem41.Text = "Filtro"
        ToolTipItem21.LeftIndent = 6
        ToolTipItem21.Text = "Permite seleccionar un filtro para el grupo firmante en el flujo de trabajo."
        ToolTipTitleItem42.LeftIndent = 6
        ToolTipTitleItem42.Text = "NorthPeak Systems"
        SuperToolTip21.Items.Add(ToolTipTitleItem41)
        SuperToolTip21.Items.Add(ToolTipItem21)
        SuperToolTip21.Items.Add(ToolTipSeparatorItem21)
        SuperToolTip21.Items.Add(ToolTipTitleItem42)
        Me.FiltroButtonEdit.SuperTip = SuperToolTip21
        Me.FiltroButtonEdit.TabIndex = 14
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItemClaveGrupo, Me.LayoutControlItemNombreGrupo, Me.LayoutControlItemOrdenEntrega, Me.LayoutControlItemDescripcionGrupo, Me.EmptySpaceItem11, Me.LayoutControlItemFiltroGrupo, Me.LayoutControlItem16, Me.LayoutControlItemCancelarFirma, Me.LayoutControlItemDescartarDocumento, Me.LayoutControlItemFirmarDocumento})
        Me.LayoutControlGroup2.Name = "Root"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(689, 166)
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItemClaveGrupo
        '
        Me.LayoutControlItemClaveGrupo.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItemClaveGrupo.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItemClaveGrupo.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItemClaveGrupo.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItemClaveGrupo.Control = Me.TextEditClaveGrupo
        Me.LayoutControlItemClaveGrupo.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItemClaveGrupo.Name = "LayoutControlItemClaveGrupo"
        Me.LayoutControlItemClaveGrupo.Size = New System.Drawing.Size(169, 24)
        Me.LayoutControlItemClaveGrupo.Text = "Clave:"
        Me.LayoutControlItemClaveGrupo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItemClaveGrupo.TextSize = New System.Drawing.Size(60, 13)
        Me.LayoutControlItemClaveGrupo.TextToControlDistance = 5
        '
        'LayoutControlItemNombreGrupo
        '
        Me.LayoutControlItemNombreGrupo.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItemNombreGrupo.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItemNombreGrupo.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItemNombreGrupo.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItemNombreGrupo.Control = Me.TextEditNombreGrupo
        Me.LayoutControlItemNombreGrupo.Location = New System.Drawing.Point(169, 0)
        Me.LayoutControlItemNombreGrupo.Name = "LayoutControlItemNombreGrupo"
        Me.LayoutControlItemNombreGrupo.Size = New System.Drawing.Size(276, 24)
        Me.LayoutControlItemNombreGrupo.Text = "Nombre:"
        Me.LayoutControlItemNombreGrupo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItemNombreGrupo.TextSize = New System.Drawing.Size(60, 13)
        Me.LayoutControlItemNombreGrupo.TextToControlDistance = 5
        '
        'LayoutControlItemOrdenEntrega
        '
        Me.LayoutControlItemOrdenEntrega.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItemOrdenEntrega.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItemOrdenEntrega.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItemOrdenEntrega.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItemOrdenEntrega.Control = Me.TextEditOrdenEntrega
        Me.LayoutControlItemOrdenEntrega.Location = New System.Drawing.Point(445, 0)
        Me.LayoutControlItemOrdenEntrega.Name = "LayoutControlItemOrdenEntrega"
        Me.LayoutControlItemOrdenEntrega.Size = New System.Drawing.Size(224, 24)
        Me.LayoutControlItemOrdenEntrega.Text = "Orden Entrega:"
        Me.LayoutControlItemOrdenEntrega.TextSize = New System.Drawing.Size(84, 13)
        '
        'LayoutControlItemDescripcionGrupo
        '
        Me.LayoutControlItemDescripcionGrupo.Control = Me.MemoEditDescripcionGrupo
        Me.LayoutControlItemDescripcionGrupo.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItemDescripcionGrupo.Name = "LayoutControlItemDescripcionGrupo"
        Me.LayoutControlItemDescripcionGrupo.Size = New System.Drawing.Size(445, 57)
        Me.LayoutControlItemDescripcionGrupo.Text = "Descripcion:"
        Me.LayoutControlItemDescripcionGrupo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItemDescripcionGrupo.TextSize = New System.Drawing.Size(60, 13)
        Me.LayoutControlItemDescripcionGrupo.TextToControlDistance = 5
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(445, 48)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(224, 33)
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItemFiltroGrupo
        '
        Me.LayoutControlItemFiltroGrupo.Control = Me.FiltroButtonEdit
        Me.LayoutControlItemFiltroGrupo.Location = New System.Drawing.Point(445, 24)
        Me.LayoutControlItemFiltroGrupo.Name = "LayoutControlItemFiltroGrupo"
        Me.LayoutControlItemFiltroGrupo.Size = New System.Drawing.Size(224, 24)
        Me.LayoutControlItemFiltroGrupo.Text = "Filtro:"
        Me.LayoutControlItemFiltroGrupo.TextSize = New System.Drawing.Size(84, 13)
        Me.LayoutControlItemFiltroGrupo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.LabelControl1
        Me.LayoutControlItem16.Location = New System.Drawing.Point(0, 81)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(669, 17)
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextVisible = False
        Me.LayoutControlItem16.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItemCancelarFirma
        '
        Me.LayoutControlItemCancelarFirma.Control = Me.CancelarFirmaCheckEdit
        Me.LayoutControlItemCancelarFirma.Location = New System.Drawing.Point(334, 98)
        Me.LayoutControlItemCancelarFirma.Name = "LayoutControlItemCancelarFirma"
        Me.LayoutControlItemCancelarFirma.Size = New System.Drawing.Size(335, 24)
        Me.LayoutControlItemCancelarFirma.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemCancelarFirma.TextVisible = False
        Me.LayoutControlItemCancelarFirma.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItemDescartarDocumento
        '
        Me.LayoutControlItemDescartarDocumento.Control = Me.DescartarDocumentoCheckEdit
        Me.LayoutControlItemDescartarDocumento.Location = New System.Drawing.Point(0, 122)
        Me.LayoutControlItemDescartarDocumento.Name = "LayoutControlItemDescartarDocumento"
        Me.LayoutControlItemDescartarDocumento.Size = New System.Drawing.Size(669, 24)
        Me.LayoutControlItemDescartarDocumento.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemDescartarDocumento.TextVisible = False
        Me.LayoutControlItemDescartarDocumento.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItemFirmarDocumento
        '
        Me.LayoutControlItemFirmarDocumento.Control = Me.FirmaDocumentoCheckEdit
        Me.LayoutControlItemFirmarDocumento.Location = New System.Drawing.Point(0, 98)
        Me.LayoutControlItemFirmarDocumento.Name = "LayoutControlItemFirmarDocumento"
        Me.LayoutControlItemFirmarDocumento.Size = New System.Drawing.Size(334, 24)
        Me.LayoutControlItemFirmarDocumento.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemFirmarDocumento.TextVisible = False
        Me.LayoutControlItemFirmarDocumento.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'GruposFirmantesGridControl
        '
        Me.GruposFirmantesGridControl.Location = New System.Drawing.Point(12, 12)
        Me.GruposFirmantesGridControl.MainView = Me.GruposFirmantesGridView
        Me.GruposFirmantesGridControl.MenuManager = Me.RibbonControl
        Me.GruposFirmantesGridControl.Name = "GruposFirmantesGridControl"
        Me.GruposFirmantesGridControl.Size = New System.Drawing.Size(693, 176)
        Me.GruposFirmantesGridControl.TabIndex = 5
        Me.GruposFirmantesGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GruposFirmantesGridView})
        '
        'GruposFirmantesGridView
        '
        Me.GruposFirmantesGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.IdGridColumn, Me.ClaveEstacionGridColumn, Me.codeGridColumn, Me.NameGridColumn, Me.DescriptionGridColumn, Me.OrdenEntregaGridColumn})
        Me.GruposFirmantesGridView.GridControl = Me.GruposFirmantesGridControl
        Me.GruposFirmantesGridView.GroupCount = 1
        Me.GruposFirmantesGridView.GroupPanelText = "Arrastre una columna aqui para agrupar el grid por dicha columna."
        Me.GruposFirmantesGridView.Name = "GruposFirmantesGridView"
        Me.GruposFirmantesGridView.OptionsBehavior.Editable = False
        Me.GruposFirmantesGridView.OptionsPrint.ExpandAllDetails = True
        Me.GruposFirmantesGridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.ClaveEstacionGridColumn, DevExpress.Data.ColumnSortOrder.Ascending), New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.OrdenEntregaGridColumn, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'IdGridColumn
        '
        Me.IdGridColumn.Caption = "Id"
        Me.IdGridColumn.FieldName = "NUM_DOC"
        Me.IdGridColumn.Name = "IdGridColumn"
        Me.IdGridColumn.OptionsColumn.AllowEdit = False
        Me.IdGridColumn.OptionsColumn.ReadOnly = True
        '
        'ClaveEstacionGridColumn
        '
        Me.ClaveEstacionGridColumn.Caption = "ClaveEstacion"
        Me.ClaveEstacionGridColumn.FieldName = "ClaveEstacion"
        Me.ClaveEstacionGridColumn.Name = "ClaveEstacionGridColumn"
        Me.ClaveEstacionGridColumn.OptionsColumn.AllowEdit = False
        Me.ClaveEstacionGridColumn.OptionsColumn.ReadOnly = True
        Me.ClaveEstacionGridColumn.Visible = True
        Me.ClaveEstacionGridColumn.VisibleIndex = 1
        '
        'codeGridColumn
        '
        Me.codeGridColumn.Caption = "Clave"
        Me.codeGridColumn.FieldName = "ClaveGrupo"
        Me.codeGridColumn.Name = "codeGridColumn"
        Me.codeGridColumn.OptionsColumn.AllowEdit = False
        Me.codeGridColumn.OptionsColumn.ReadOnly = True
        Me.codeGridColumn.Visible = True
        Me.codeGridColumn.VisibleIndex = 0
        '
        'NameGridColumn
        '
        Me.NameGridColumn.Caption = "Nombre"
        Me.NameGridColumn.FieldName = "Nombre"
        Me.NameGridColumn.Name = "NameGridColumn"
        Me.NameGridColumn.OptionsColumn.AllowEdit = False
        Me.NameGridColumn.OptionsColumn.ReadOnly = True
        Me.NameGridColumn.Visible = True
        Me.NameGridColumn.VisibleIndex = 1
        '
        'DescriptionGridColumn
        '
        Me.DescriptionGridColumn.Caption = "Descripcion"
        Me.DescriptionGridColumn.FieldName = "Descripcion"
        Me.DescriptionGridColumn.Name = "DescriptionGridColumn"
        Me.DescriptionGridColumn.OptionsColumn.AllowEdit = False
        Me.DescriptionGridColumn.OptionsColumn.ReadOnly = True
        Me.DescriptionGridColumn.Visible = True
        Me.DescriptionGridColumn.VisibleIndex = 2
        '
        'OrdenEntregaGridColumn
        '
        Me.OrdenEntregaGridColumn.Caption = "Orden Entrega"
        Me.OrdenEntregaGridColumn.FieldName = "OrdenEntrega"
        Me.OrdenEntregaGridColumn.Name = "OrdenEntregaGridColumn"
        Me.OrdenEntregaGridColumn.OptionsColumn.AllowEdit = False
        Me.OrdenEntregaGridColumn.OptionsColumn.ReadOnly = True
        Me.OrdenEntregaGridColumn.Visible = True
        Me.OrdenEntregaGridColumn.VisibleIndex = 3
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.SimpleButtonConfirmarGrupo)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonCancelarGrupo)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonFiltros)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonEliminarGrupo)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonModificarGrupo)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonNuevoGrupo)
        Me.PanelControl1.Location = New System.Drawing.Point(709, 12)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(45, 350)
        Me.PanelControl1.TabIndex = 4
        '
        'SimpleButtonConfirmarGrupo
        '
        Me.SimpleButtonConfirmarGrupo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonConfirmarGrupo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonConfirmarGrupo.Location = New System.Drawing.Point(2, 180)
        Me.SimpleButtonConfirmarGrupo.Name = "SimpleButtonConfirmarGrupo"
        Me.SimpleButtonConfirmarGrupo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonConfirmarGrupo.TabIndex = 0
        Me.SimpleButtonConfirmarGrupo.Visible = False
        '
        'SimpleButtonCancelarGrupo
        '
        Me.SimpleButtonCancelarGrupo.ImageOptions.Image = My.Resources.Resources.Cancel4
        Me.SimpleButtonCancelarGrupo.Location = New System.Drawing.Point(2, 221)
        Me.SimpleButtonCancelarGrupo.Name = "SimpleButtonCancelarGrupo"
        Me.SimpleButtonCancelarGrupo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonCancelarGrupo.TabIndex = 0
        Me.SimpleButtonCancelarGrupo.Visible = False
        '
        'SimpleButtonFiltros
        '
        Me.SimpleButtonFiltros.ImageOptions.Image = CType(resources.GetObject("SimpleButtonFiltros.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonFiltros.Location = New System.Drawing.Point(2, 131)
        Me.SimpleButtonFiltros.Name = "SimpleButtonFiltros"
        Me.SimpleButtonFiltros.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonFiltros.TabIndex = 0
        '
        'SimpleButtonEliminarGrupo
        '
        Me.SimpleButtonEliminarGrupo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminarGrupo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminarGrupo.Location = New System.Drawing.Point(2, 87)
        Me.SimpleButtonEliminarGrupo.Name = "SimpleButtonEliminarGrupo"
        Me.SimpleButtonEliminarGrupo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonEliminarGrupo.TabIndex = 0
        '
        'SimpleButtonModificarGrupo
        '
        Me.SimpleButtonModificarGrupo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificarGrupo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificarGrupo.Location = New System.Drawing.Point(2, 46)
        Me.SimpleButtonModificarGrupo.Name = "SimpleButtonModificarGrupo"
        Me.SimpleButtonModificarGrupo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificarGrupo.TabIndex = 0
        '
        'SimpleButtonNuevoGrupo
        '
        Me.SimpleButtonNuevoGrupo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevoGrupo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevoGrupo.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonNuevoGrupo.Name = "SimpleButtonNuevoGrupo"
        Me.SimpleButtonNuevoGrupo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuevoGrupo.TabIndex = 0
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem13, Me.LayoutControlItem15, Me.LayoutControlItemPanelGrupo})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(766, 374)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.PanelControl1
        Me.LayoutControlItem13.Location = New System.Drawing.Point(697, 0)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(49, 354)
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.GruposFirmantesGridControl
        Me.LayoutControlItem15.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(697, 180)
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItemPanelGrupo
        '
        Me.LayoutControlItemPanelGrupo.Control = Me.PanelControl2
        Me.LayoutControlItemPanelGrupo.Location = New System.Drawing.Point(0, 180)
        Me.LayoutControlItemPanelGrupo.Name = "LayoutControlItemPanelGrupo"
        Me.LayoutControlItemPanelGrupo.Size = New System.Drawing.Size(697, 174)
        Me.LayoutControlItemPanelGrupo.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemPanelGrupo.TextVisible = False
        Me.LayoutControlItemPanelGrupo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'WizardPageUsuariosFirmantes
        '
        Me.WizardPageUsuariosFirmantes.Controls.Add(Me.LayoutControl4)
        Me.WizardPageUsuariosFirmantes.DescriptionText = "Asignacion de usuarios que compondran el grupo firmante"
        Me.WizardPageUsuariosFirmantes.Name = "WizardPageUsuariosFirmantes"
        Me.WizardPageUsuariosFirmantes.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageUsuariosFirmantes.Text = "Usuarios firmantes"
        '
        'LayoutControl4
        '
        Me.LayoutControl4.Controls.Add(Me.PanelControl3)
        Me.LayoutControl4.Controls.Add(Me.TreeListGruposFirmantes)
        Me.LayoutControl4.Controls.Add(Me.GridControlUsuariosFirmantes)
        Me.LayoutControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl4.Name = "LayoutControl4"
        Me.LayoutControl4.Root = Me.LayoutControlGroup3
        Me.LayoutControl4.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl4.TabIndex = 0
        Me.LayoutControl4.Text = "LayoutControl4"
        '
        'PanelControl3
        '
        Me.PanelControl3.Controls.Add(Me.SimpleButtonEliminarUsuario)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonModificarUsuario)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonNuevoUsuario)
        Me.PanelControl3.Location = New System.Drawing.Point(710, 12)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(44, 350)
        Me.PanelControl3.TabIndex = 7
        '
        'SimpleButtonEliminarUsuario
        '
        Me.SimpleButtonEliminarUsuario.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminarUsuario.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminarUsuario.Location = New System.Drawing.Point(2, 49)
        Me.SimpleButtonEliminarUsuario.Name = "SimpleButtonEliminarUsuario"
        Me.SimpleButtonEliminarUsuario.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonEliminarUsuario.TabIndex = 0
        '
        'SimpleButtonModificarUsuario
        '
        Me.SimpleButtonModificarUsuario.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificarUsuario.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificarUsuario.Location = New System.Drawing.Point(3, 93)
        Me.SimpleButtonModificarUsuario.Name = "SimpleButtonModificarUsuario"
        Me.SimpleButtonModificarUsuario.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificarUsuario.TabIndex = 0
        Me.SimpleButtonModificarUsuario.Visible = False
        '
        'SimpleButtonNuevoUsuario
        '
        Me.SimpleButtonNuevoUsuario.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevoUsuario.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevoUsuario.Location = New System.Drawing.Point(3, 5)
        Me.SimpleButtonNuevoUsuario.Name = "SimpleButtonNuevoUsuario"
        Me.SimpleButtonNuevoUsuario.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuevoUsuario.TabIndex = 0
        '
        'TreeListGruposFirmantes
        '
        Me.TreeListGruposFirmantes.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumnClaveGrupo, Me.TreeListColumnNombre})
        Me.TreeListGruposFirmantes.Location = New System.Drawing.Point(12, 12)
        Me.TreeListGruposFirmantes.MenuManager = Me.RibbonControl
        Me.TreeListGruposFirmantes.Name = "TreeListGruposFirmantes"
        Me.TreeListGruposFirmantes.Size = New System.Drawing.Size(244, 350)
        Me.TreeListGruposFirmantes.TabIndex = 6
        '
        'TreeListColumnClaveGrupo
        '
        Me.TreeListColumnClaveGrupo.Caption = "ClaveGrupo"
        Me.TreeListColumnClaveGrupo.FieldName = "ClaveGrupo"
        Me.TreeListColumnClaveGrupo.Name = "TreeListColumnClaveGrupo"
        Me.TreeListColumnClaveGrupo.OptionsColumn.AllowEdit = False
        Me.TreeListColumnClaveGrupo.Visible = True
        Me.TreeListColumnClaveGrupo.VisibleIndex = 0
        Me.TreeListColumnClaveGrupo.Width = 84
        '
        'TreeListColumnNombre
        '
        Me.TreeListColumnNombre.Caption = "Nombre"
        Me.TreeListColumnNombre.FieldName = "Nombre"
        Me.TreeListColumnNombre.Name = "TreeListColumnNombre"
        Me.TreeListColumnNombre.OptionsColumn.AllowEdit = False
        Me.TreeListColumnNombre.Visible = True
        Me.TreeListColumnNombre.VisibleIndex = 1
        Me.TreeListColumnNombre.Width = 135
        '
        'GridControlUsuariosFirmantes
        '
        Me.GridControlUsuariosFirmantes.Location = New System.Drawing.Point(260, 12)
        Me.GridControlUsuariosFirmantes.MainView = Me.GridViewUsuariosFirmantes
        Me.GridControlUsuariosFirmantes.MenuManager = Me.RibbonControl
        Me.GridControlUsuariosFirmantes.Name = "GridControlUsuariosFirmantes"
        Me.GridControlUsuariosFirmantes.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemSpinEditOrden})
        Me.GridControlUsuariosFirmantes.Size = New System.Drawing.Size(446, 350)
        Me.GridControlUsuariosFirmantes.TabIndex = 5
        Me.GridControlUsuariosFirmantes.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewUsuariosFirmantes})
        '
        'GridViewUsuariosFirmantes
        '
        Me.GridViewUsuariosFirmantes.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn3, Me.GridColumn4, Me.GridColumn5})
        Me.GridViewUsuariosFirmantes.GridControl = Me.GridControlUsuariosFirmantes
        Me.GridViewUsuariosFirmantes.Name = "GridViewUsuariosFirmantes"
        Me.GridViewUsuariosFirmantes.OptionsView.ShowGroupPanel = False
        Me.GridViewUsuariosFirmantes.OptionsView.ShowViewCaption = True
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Iniciales"
        Me.GridColumn3.FieldName = "Iniciales"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 0
        Me.GridColumn3.Width = 124
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Usuario"
        Me.GridColumn4.FieldName = "UsuarioGrupo"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 1
        Me.GridColumn4.Width = 191
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "OrdenEntrega"
        Me.GridColumn5.ColumnEdit = Me.RepositoryItemSpinEditOrden
        Me.GridColumn5.FieldName = "OrdenEntregaInterno"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 88
        '
        'RepositoryItemSpinEditOrden
        '
        Me.RepositoryItemSpinEditOrden.AutoHeight = False
        Me.RepositoryItemSpinEditOrden.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemSpinEditOrden.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.RepositoryItemSpinEditOrden.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RepositoryItemSpinEditOrden.Name = "RepositoryItemSpinEditOrden"
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup3.GroupBordersVisible = False
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem18, Me.LayoutControlItem19, Me.LayoutControlItem17})
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.GridControlUsuariosFirmantes
        Me.LayoutControlItem18.Location = New System.Drawing.Point(248, 0)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(450, 354)
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.TreeListGruposFirmantes
        Me.LayoutControlItem19.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(248, 354)
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.PanelControl3
        Me.LayoutControlItem17.Location = New System.Drawing.Point(698, 0)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(48, 354)
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextVisible = False
        '
        'WizardPageProcesosGruposFirmantes
        '
        Me.WizardPageProcesosGruposFirmantes.Controls.Add(Me.LayoutControl5)
        Me.WizardPageProcesosGruposFirmantes.DescriptionText = "Crear o selccionar botones de proceso que usara el grupo firmante."
        Me.WizardPageProcesosGruposFirmantes.Name = "WizardPageProcesosGruposFirmantes"
        Me.WizardPageProcesosGruposFirmantes.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageProcesosGruposFirmantes.Text = "Botones de procesos"
        '
        'LayoutControl5
        '
        Me.LayoutControl5.Controls.Add(Me.PanelControl4)
        Me.LayoutControl5.Controls.Add(Me.GridControlProcesos)
        Me.LayoutControl5.Controls.Add(Me.TreeListProcess)
        Me.LayoutControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl5.Name = "LayoutControl5"
        Me.LayoutControl5.Root = Me.LayoutControlGroup4
        Me.LayoutControl5.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl5.TabIndex = 0
        Me.LayoutControl5.Text = "LayoutControl5"
        '
        'PanelControl4
        '
        Me.PanelControl4.Controls.Add(Me.SimpleButtonEliminar)
        Me.PanelControl4.Controls.Add(Me.SimpleButtonModificar)
        Me.PanelControl4.Controls.Add(Me.SimpleButtonAgregar)
        Me.PanelControl4.Location = New System.Drawing.Point(711, 12)
        Me.PanelControl4.Name = "PanelControl4"
        Me.PanelControl4.Size = New System.Drawing.Size(43, 350)
        Me.PanelControl4.TabIndex = 6
        '
        'SimpleButtonEliminar
        '
        Me.SimpleButtonEliminar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminar.Location = New System.Drawing.Point(2, 93)
        Me.SimpleButtonEliminar.Name = "SimpleButtonEliminar"
        Me.SimpleButtonEliminar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonEliminar.TabIndex = 1
        '
        'SimpleButtonModificar
        '
        Me.SimpleButtonModificar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificar.Location = New System.Drawing.Point(2, 49)
        Me.SimpleButtonModificar.Name = "SimpleButtonModificar"
        Me.SimpleButtonModificar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificar.TabIndex = 2
        '
        'SimpleButtonAgregar
        '
        Me.SimpleButtonAgregar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonAgregar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonAgregar.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonAgregar.Name = "SimpleButtonAgregar"
        Me.SimpleButtonAgregar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonAgregar.TabIndex = 3
        '
        'GridControlProcesos
        '
        Me.GridControlProcesos.Location = New System.Drawing.Point(256, 12)
        Me.GridControlProcesos.MainView = Me.GridViewProcesos
        Me.GridControlProcesos.MenuManager = Me.RibbonControl
        Me.GridControlProcesos.Name = "GridControlProcesos"
        Me.GridControlProcesos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEditClaveProceso})
        Me.GridControlProcesos.Size = New System.Drawing.Size(451, 350)
        Me.GridControlProcesos.TabIndex = 5
        Me.GridControlProcesos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewProcesos})
        '
        'GridViewProcesos
        '
        Me.GridViewProcesos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn8, Me.GridColumn1, Me.GridColumn2, Me.GridColumn7, Me.GridColumn6})
        Me.GridViewProcesos.GridControl = Me.GridControlProcesos
        Me.GridViewProcesos.Name = "GridViewProcesos"
        Me.GridViewProcesos.OptionsView.ShowGroupPanel = False
        Me.GridViewProcesos.OptionsView.ShowViewCaption = True
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "Id"
        Me.GridColumn8.FieldName = "Id"
        Me.GridColumn8.Name = "GridColumn8"
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Clave Grupo"
        Me.GridColumn1.FieldName = "ClaveGrupo"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 90
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Id Proceso"
        Me.GridColumn2.FieldName = "IdProceso"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Width = 164
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "Clave Proceso"
        Me.GridColumn7.ColumnEdit = Me.RepositoryItemTextEditClaveProceso
        Me.GridColumn7.FieldName = "ClaveBotonProceso"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 1
        Me.GridColumn7.Width = 103
        '
        'RepositoryItemTextEditClaveProceso
        '
        Me.RepositoryItemTextEditClaveProceso.AutoHeight = False
        Me.RepositoryItemTextEditClaveProceso.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.RepositoryItemTextEditClaveProceso.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.RepositoryItemTextEditClaveProceso.Mask.ShowPlaceHolders = False
        Me.RepositoryItemTextEditClaveProceso.Name = "RepositoryItemTextEditClaveProceso"
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Nombre proceso"
        Me.GridColumn6.FieldName = "Nombre"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 2
        Me.GridColumn6.Width = 233
        '
        'TreeListProcess
        '
        Me.TreeListProcess.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1, Me.TreeListColumn2})
        Me.TreeListProcess.Location = New System.Drawing.Point(12, 12)
        Me.TreeListProcess.MenuManager = Me.RibbonControl
        Me.TreeListProcess.Name = "TreeListProcess"
        Me.TreeListProcess.Size = New System.Drawing.Size(240, 350)
        Me.TreeListProcess.TabIndex = 4
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "Clave Grupo"
        Me.TreeListColumn1.FieldName = "ClaveGrupo"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.OptionsColumn.AllowEdit = False
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        Me.TreeListColumn1.Width = 76
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.Caption = "Nombre"
        Me.TreeListColumn2.FieldName = "Nombre"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.OptionsColumn.AllowEdit = False
        Me.TreeListColumn2.Visible = True
        Me.TreeListColumn2.VisibleIndex = 1
        Me.TreeListColumn2.Width = 139
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup4.GroupBordersVisible = False
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem21, Me.LayoutControlItem22, Me.LayoutControlItem23})
        Me.LayoutControlGroup4.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup4.TextVisible = False
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.TreeListProcess
        Me.LayoutControlItem21.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(244, 354)
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.GridControlProcesos
        Me.LayoutControlItem22.Location = New System.Drawing.Point(244, 0)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Size = New System.Drawing.Size(455, 354)
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextVisible = False
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.PanelControl4
        Me.LayoutControlItem23.Location = New System.Drawing.Point(699, 0)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Size = New System.Drawing.Size(47, 354)
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextVisible = False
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
        Me.ImageCollection1.Images.SetKeyName(4, "Help16X16")
        Me.ImageCollection1.Images.SetKeyName(5, "reset_16x16.png")
        '
        'StationWizardForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 599)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.Icon = CType(resources.GetObject("StationWizardForm.IconOptions.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StationWizardForm"
        Me.Text = "Asistente Estaciones"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardControl1.ResumeLayout(False)
        Me.WizardPageEstacion.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.CheckEditOrden.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditClaveCiclo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEditOrdenEstacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditReporteDevolucion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditDevoluciones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditTiempoLimite.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditMinFirmas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReporteFirmaLoteButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirmaLoteCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseScheduleCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookIdButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CodeTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScheduleLookUpEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookIdLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemReporteFirmas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScheduleLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemReporteDevolucion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageGruposFirmantes.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.TextEditClaveGrupo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirmaDocumentoCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CancelarFirmaCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescartarDocumentoCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditNombreGrupo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditOrdenEntrega.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEditDescripcionGrupo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FiltroButtonEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemClaveGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemNombreGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemOrdenEntrega, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemDescripcionGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemFiltroGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemCancelarFirma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemDescartarDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemFirmarDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GruposFirmantesGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GruposFirmantesGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemPanelGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageUsuariosFirmantes.ResumeLayout(False)
        CType(Me.LayoutControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl4.ResumeLayout(False)
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.TreeListGruposFirmantes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlUsuariosFirmantes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewUsuariosFirmantes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEditOrden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageProcesosGruposFirmantes.ResumeLayout(False)
        CType(Me.LayoutControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl5.ResumeLayout(False)
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        CType(Me.GridControlProcesos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewProcesos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEditClaveProceso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TreeListProcess, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
