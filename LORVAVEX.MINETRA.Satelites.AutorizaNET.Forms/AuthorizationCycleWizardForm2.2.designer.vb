Partial Class AuthorizationCycleWizardForm2
    Inherits WinForms.eBookGeneralRibbonForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuthorizationCycleWizardForm2))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode2 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode3 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.GridViewDetReglas = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridControlReglas = New DevExpress.XtraGrid.GridControl()
        Me.GridViewReglas = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridViewDetProceso = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnFolioP = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnCAMPOP = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnPARAMETROP = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnAUTORIZACIONP = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumnRECHAZO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridControlProcessE = New DevExpress.XtraGrid.GridControl()
        Me.GridViewProcessE = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn22 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn30 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn31 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn32 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn33 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.GridViewDet = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn34 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn35 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn36 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn37 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn38 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridControlProcesos = New DevExpress.XtraGrid.GridControl()
        Me.GridViewProcesos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn25 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn23 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn18 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemComboBoxProcesoRechazar = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBoxProcesosAutorizacion = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.WizardControl1 = New DevExpress.XtraWizard.WizardControl()
        Me.WelcomeWizardPage1 = New DevExpress.XtraWizard.WelcomeWizardPage()
        Me.WizardPageDatosGenerales = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.ButtonEditSupervisor = New DevExpress.XtraEditors.ButtonEdit()
        Me.SimpleButtonNuevoFiltro = New DevExpress.XtraEditors.SimpleButton()
        Me.CheckEditFiltrarBook = New DevExpress.XtraEditors.CheckEdit()
        Me.ButtonEditFiltro = New DevExpress.XtraEditors.ButtonEdit()
        Me.ButtonEditBook = New DevExpress.XtraEditors.ButtonEdit()
        Me.MemoEditDescripcion = New DevExpress.XtraEditors.MemoEdit()
        Me.TextEditNombreCiclo = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditClaveCiclo = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditMinutos = New DevExpress.XtraEditors.SpinEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem14 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem15 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem17 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem28 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem18 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.CompletionWizardPageFinalizar = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.CheckEditEjcutarCiclo = New DevExpress.XtraEditors.CheckEdit()
        Me.WizardPageEstaciones = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonBajar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonSubir = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonCambiar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonEliminar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonModificar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevo = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControlEstaciones = New DevExpress.XtraGrid.GridControl()
        Me.GridViewEstaciones = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemImageComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.GridColumn24 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemImageComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.WizardPageReglas = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonEliminarRegla = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonModificarRegla = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevaRegla = New DevExpress.XtraEditors.SimpleButton()
        Me.TreeListEstaciones = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn3 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.WizardPageProcesos = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl4 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl5 = New DevExpress.XtraLayout.LayoutControl()
        Me.ComboBoxEditTipo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ButtonEditProcesoRechazar = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditRechazar = New DevExpress.XtraEditors.CheckEdit()
        Me.ButtonEditProcesoAutorizar = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditAutorizar = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditNombreProceso = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditcveProceso = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditParametrosAutorizar = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextEditParametrosRechazar = New DevExpress.XtraEditors.ButtonEdit()
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem12 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem13 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem19 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem32 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem33 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonConfirmarProceso = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonCancelarProceso = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonEliminarProceso = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonModificarProceso = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevoProceso = New DevExpress.XtraEditors.SimpleButton()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemPanelProcesos = New DevExpress.XtraLayout.LayoutControlItem()
        Me.WizardPageGrafico = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl6 = New DevExpress.XtraLayout.LayoutControl()
        Me.SimpleButtonMaximizar = New DevExpress.XtraEditors.SimpleButton()
        Me.DiagramControl1 = New DevExpress.XtraDiagram.DiagramControl()
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.WizardPageCampos = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl7 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl6 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonModificarCampo = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonConfirmarCampo = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonCancelarCampos = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonELiminarCampo = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevoCampo = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControlCapturaCampos = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl8 = New DevExpress.XtraLayout.LayoutControl()
        Me.CheckEditTitulo = New DevExpress.XtraEditors.CheckEdit()
        Me.LookUpEditPantalla = New DevExpress.XtraEditors.LookUpEdit()
        Me.TextEditNombreBD = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControlGroup7 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem29 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem31 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem27 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.GridControlCampos = New DevExpress.XtraGrid.GridControl()
        Me.GridViewCampos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn26 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn28 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn27 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn29 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEditTitulo = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemcampos = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem30 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.WizardPageProcesosPorEstacion = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl9 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl7 = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl10 = New DevExpress.XtraLayout.LayoutControl()
        Me.ComboBoxEditTipoE = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ButtonEditProcesoRechazarE = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditRechazarE = New DevExpress.XtraEditors.CheckEdit()
        Me.ButtonEditProcesoAutorizarE = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditAutorizarE = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditNombreProcesoE = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditcveProcesoE = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditParametrosAutorizarE = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextEditParametrosRechazarE = New DevExpress.XtraEditors.ButtonEdit()
        Me.LayoutControlGroup9 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem36 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem37 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem38 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem39 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem40 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem16 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem20 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem21 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem41 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem42 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem22 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem23 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem43 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem44 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PanelControl5 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonConPxE = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonCanPxE = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonEliPxE = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonModPxE = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuePxE = New DevExpress.XtraEditors.SimpleButton()
        Me.TreeListEscacionesProc = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumn4 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn5 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn6 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.LayoutControlGroup8 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem34 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem35 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemProcbyEstacion = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.DiagramShape1 = New DevExpress.XtraDiagram.DiagramShape()
        Me.DiagramShape2 = New DevExpress.XtraDiagram.DiagramShape()
        Me.DiagramShape3 = New DevExpress.XtraDiagram.DiagramShape()
        Me.DiagramConnector1 = New DevExpress.XtraDiagram.DiagramConnector()
        Me.DiagramConnector2 = New DevExpress.XtraDiagram.DiagramConnector()
        Me.DiagramConnector3 = New DevExpress.XtraDiagram.DiagramConnector()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDetReglas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlReglas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewReglas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDetProceso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlProcessE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewProcessE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlProcesos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewProcesos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxProcesoRechazar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxProcesosAutorizacion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardControl1.SuspendLayout()
        Me.WizardPageDatosGenerales.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ButtonEditSupervisor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditFiltrarBook.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditFiltro.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditBook.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEditDescripcion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditNombreCiclo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditClaveCiclo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditMinutos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CompletionWizardPageFinalizar.SuspendLayout()
        CType(Me.CheckEditEjcutarCiclo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageEstaciones.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.GridControlEstaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewEstaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageReglas.SuspendLayout()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.TreeListEstaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageProcesos.SuspendLayout()
        CType(Me.LayoutControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl4.SuspendLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        CType(Me.LayoutControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl5.SuspendLayout()
        CType(Me.ComboBoxEditTipo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditProcesoRechazar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditRechazar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditProcesoAutorizar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditAutorizar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditNombreProceso.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditcveProceso.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditParametrosAutorizar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditParametrosRechazar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemPanelProcesos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageGrafico.SuspendLayout()
        CType(Me.LayoutControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl6.SuspendLayout()
        CType(Me.DiagramControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageCampos.SuspendLayout()
        CType(Me.LayoutControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl7.SuspendLayout()
        CType(Me.PanelControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl6.SuspendLayout()
        CType(Me.PanelControlCapturaCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlCapturaCampos.SuspendLayout()
        CType(Me.LayoutControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl8.SuspendLayout()
        CType(Me.CheckEditTitulo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookUpEditPantalla.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditNombreBD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEditTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemcampos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageProcesosPorEstacion.SuspendLayout()
        CType(Me.LayoutControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl9.SuspendLayout()
        CType(Me.PanelControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl7.SuspendLayout()
        CType(Me.LayoutControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl10.SuspendLayout()
        CType(Me.ComboBoxEditTipoE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditProcesoRechazarE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditRechazarE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditProcesoAutorizarE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditAutorizarE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditNombreProcesoE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditcveProcesoE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditParametrosAutorizarE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditParametrosRechazarE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem44, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl5.SuspendLayout()
        CType(Me.TreeListEscacionesProc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemProcbyEstacion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageCollection1
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(798, 49)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.WizardControl1)
        Me.ClientPanel.Size = New System.Drawing.Size(798, 519)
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
        'GridViewDetReglas
        '
        Me.GridViewDetReglas.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn10, Me.GridColumn11, Me.GridColumn12, Me.GridColumn13, Me.GridColumn15, Me.GridColumn16})
        Me.GridViewDetReglas.GridControl = Me.GridControlReglas
        Me.GridViewDetReglas.Name = "GridViewDetReglas"
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "Campo"
        Me.GridColumn10.FieldName = "dbFieldName"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.OptionsColumn.AllowEdit = False
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 0
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "Descripcion"
        Me.GridColumn11.FieldName = "dbDescFieldName"
        Me.GridColumn11.Name = "GridColumn11"
        Me.GridColumn11.OptionsColumn.AllowEdit = False
        Me.GridColumn11.Visible = True
        Me.GridColumn11.VisibleIndex = 1
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "Tipo"
        Me.GridColumn12.FieldName = "dbFieldNameType"
        Me.GridColumn12.Name = "GridColumn12"
        Me.GridColumn12.OptionsColumn.AllowEdit = False
        Me.GridColumn12.Visible = True
        Me.GridColumn12.VisibleIndex = 2
        '
        'GridColumn13
        '
        Me.GridColumn13.Caption = "Operador "
        Me.GridColumn13.FieldName = "OperadorLogico"
        Me.GridColumn13.Name = "GridColumn13"
        Me.GridColumn13.OptionsColumn.AllowEdit = False
        Me.GridColumn13.Visible = True
        Me.GridColumn13.VisibleIndex = 3
        '
        'GridColumn15
        '
        Me.GridColumn15.Caption = "Comparador"
        Me.GridColumn15.FieldName = "OperadorComparacion"
        Me.GridColumn15.Name = "GridColumn15"
        Me.GridColumn15.OptionsColumn.AllowEdit = False
        Me.GridColumn15.Visible = True
        Me.GridColumn15.VisibleIndex = 4
        '
        'GridColumn16
        '
        Me.GridColumn16.Caption = "ValorDefault"
        Me.GridColumn16.FieldName = "DefaultValue"
        Me.GridColumn16.Name = "GridColumn16"
        Me.GridColumn16.OptionsColumn.AllowEdit = False
        Me.GridColumn16.Visible = True
        Me.GridColumn16.VisibleIndex = 5
        '
        'GridControlReglas
        '
        GridLevelNode1.LevelTemplate = Me.GridViewDetReglas
        GridLevelNode1.RelationName = "ReglasDET"
        Me.GridControlReglas.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.GridControlReglas.Location = New System.Drawing.Point(248, 12)
        Me.GridControlReglas.MainView = Me.GridViewReglas
        Me.GridControlReglas.MenuManager = Me.RibbonControl
        Me.GridControlReglas.Name = "GridControlReglas"
        Me.GridControlReglas.Size = New System.Drawing.Size(458, 350)
        Me.GridControlReglas.TabIndex = 6
        Me.GridControlReglas.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewReglas, Me.GridViewDetReglas})
        '
        'GridViewReglas
        '
        Me.GridViewReglas.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn14, Me.GridColumn4, Me.GridColumn6, Me.GridColumn5, Me.GridColumn7, Me.GridColumn8, Me.GridColumn9})
        Me.GridViewReglas.GridControl = Me.GridControlReglas
        Me.GridViewReglas.Name = "GridViewReglas"
        Me.GridViewReglas.OptionsView.ColumnAutoWidth = False
        Me.GridViewReglas.OptionsView.ShowGroupPanel = False
        Me.GridViewReglas.OptionsView.ShowViewCaption = True
        '
        'GridColumn14
        '
        Me.GridColumn14.Caption = "NUM_DOC"
        Me.GridColumn14.FieldName = "NUM_DOC"
        Me.GridColumn14.Name = "GridColumn14"
        Me.GridColumn14.OptionsColumn.AllowEdit = False
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Clave"
        Me.GridColumn4.FieldName = "Clave"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Width = 84
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Descripcion Regla"
        Me.GridColumn6.FieldName = "FilterDescrip"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 1
        Me.GridColumn6.Width = 115
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Condicion"
        Me.GridColumn5.FieldName = "FilterString"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 215
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "TemplateId"
        Me.GridColumn7.FieldName = "TemplateId"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "IdEstacion"
        Me.GridColumn8.FieldName = "IdEstacion"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.OptionsColumn.AllowEdit = False
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "Estacion Destino"
        Me.GridColumn9.FieldName = "ClaveEstacionDestino"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.AllowEdit = False
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 3
        Me.GridColumn9.Width = 229
        '
        'GridViewDetProceso
        '
        Me.GridViewDetProceso.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnFolioP, Me.GridColumnCAMPOP, Me.GridColumnPARAMETROP, Me.GridColumnAUTORIZACIONP, Me.GridColumnRECHAZO})
        Me.GridViewDetProceso.GridControl = Me.GridControlProcessE
        Me.GridViewDetProceso.Name = "GridViewDetProceso"
        '
        'GridColumnFolioP
        '
        Me.GridColumnFolioP.Caption = "Folio"
        Me.GridColumnFolioP.FieldName = "NUM_DOC"
        Me.GridColumnFolioP.Name = "GridColumnFolioP"
        Me.GridColumnFolioP.OptionsColumn.AllowEdit = False
        '
        'GridColumnCAMPOP
        '
        Me.GridColumnCAMPOP.Caption = "Campo"
        Me.GridColumnCAMPOP.FieldName = "CAMPO"
        Me.GridColumnCAMPOP.Name = "GridColumnCAMPOP"
        Me.GridColumnCAMPOP.OptionsColumn.AllowEdit = False
        Me.GridColumnCAMPOP.Visible = True
        Me.GridColumnCAMPOP.VisibleIndex = 0
        '
        'GridColumnPARAMETROP
        '
        Me.GridColumnPARAMETROP.Caption = "Parametro"
        Me.GridColumnPARAMETROP.FieldName = "PARAMETRO"
        Me.GridColumnPARAMETROP.Name = "GridColumnPARAMETROP"
        Me.GridColumnPARAMETROP.OptionsColumn.AllowEdit = False
        Me.GridColumnPARAMETROP.Visible = True
        Me.GridColumnPARAMETROP.VisibleIndex = 1
        '
        'GridColumnAUTORIZACIONP
        '
        Me.GridColumnAUTORIZACIONP.Caption = "Autorización"
        Me.GridColumnAUTORIZACIONP.ColumnEdit = Me.RepositoryItemCheckEdit7
        Me.GridColumnAUTORIZACIONP.FieldName = "AUTORIZACION"
        Me.GridColumnAUTORIZACIONP.Name = "GridColumnAUTORIZACIONP"
        Me.GridColumnAUTORIZACIONP.OptionsColumn.AllowEdit = False
        Me.GridColumnAUTORIZACIONP.Visible = True
        Me.GridColumnAUTORIZACIONP.VisibleIndex = 2
        '
        'RepositoryItemCheckEdit7
        '
        Me.RepositoryItemCheckEdit7.AutoHeight = False
        Me.RepositoryItemCheckEdit7.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.Custom
        Me.RepositoryItemCheckEdit7.ImageOptions.ImageChecked = My.Resources.Resources.Apply_16x16
        Me.RepositoryItemCheckEdit7.Name = "RepositoryItemCheckEdit7"
        '
        'GridColumnRECHAZO
        '
        Me.GridColumnRECHAZO.Caption = "Rechazo"
        Me.GridColumnRECHAZO.ColumnEdit = Me.RepositoryItemCheckEdit6
        Me.GridColumnRECHAZO.FieldName = "RECHAZO"
        Me.GridColumnRECHAZO.Name = "GridColumnRECHAZO"
        Me.GridColumnRECHAZO.OptionsColumn.AllowEdit = False
        Me.GridColumnRECHAZO.Visible = True
        Me.GridColumnRECHAZO.VisibleIndex = 3
        '
        'RepositoryItemCheckEdit6
        '
        Me.RepositoryItemCheckEdit6.AutoHeight = False
        Me.RepositoryItemCheckEdit6.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.Custom
        Me.RepositoryItemCheckEdit6.ImageOptions.ImageChecked = My.Resources.Resources.Apply_16x16
        Me.RepositoryItemCheckEdit6.Name = "RepositoryItemCheckEdit6"
        '
        'GridControlProcessE
        '
        GridLevelNode2.LevelTemplate = Me.GridViewDetProceso
        GridLevelNode2.RelationName = "DetProceso"
        Me.GridControlProcessE.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode2})
        Me.GridControlProcessE.Location = New System.Drawing.Point(205, 12)
        Me.GridControlProcessE.MainView = Me.GridViewProcessE
        Me.GridControlProcessE.MenuManager = Me.RibbonControl
        Me.GridControlProcessE.Name = "GridControlProcessE"
        Me.GridControlProcessE.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1, Me.RepositoryItemCheckEdit5, Me.RepositoryItemComboBox2, Me.RepositoryItemCheckEdit4, Me.RepositoryItemCheckEdit6, Me.RepositoryItemCheckEdit7})
        Me.GridControlProcessE.Size = New System.Drawing.Size(503, 163)
        Me.GridControlProcessE.TabIndex = 7
        Me.GridControlProcessE.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewProcessE, Me.GridViewDetProceso})
        '
        'GridViewProcessE
        '
        Me.GridViewProcessE.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn22, Me.GridColumn30, Me.GridColumn31, Me.GridColumn32, Me.GridColumn33})
        Me.GridViewProcessE.GridControl = Me.GridControlProcessE
        Me.GridViewProcessE.Name = "GridViewProcessE"
        Me.GridViewProcessE.OptionsView.ShowViewCaption = True
        '
        'GridColumn22
        '
        Me.GridColumn22.Caption = "Id"
        Me.GridColumn22.FieldName = "NUM_DOC"
        Me.GridColumn22.Name = "GridColumn22"
        '
        'GridColumn30
        '
        Me.GridColumn30.Caption = "ClaveProceso"
        Me.GridColumn30.FieldName = "CLAVEPROCESO"
        Me.GridColumn30.Name = "GridColumn30"
        Me.GridColumn30.OptionsColumn.AllowEdit = False
        Me.GridColumn30.Visible = True
        Me.GridColumn30.VisibleIndex = 0
        Me.GridColumn30.Width = 113
        '
        'GridColumn31
        '
        Me.GridColumn31.Caption = "NombreProceso"
        Me.GridColumn31.FieldName = "NOMBRE"
        Me.GridColumn31.Name = "GridColumn31"
        Me.GridColumn31.OptionsColumn.AllowEdit = False
        Me.GridColumn31.Visible = True
        Me.GridColumn31.VisibleIndex = 1
        Me.GridColumn31.Width = 221
        '
        'GridColumn32
        '
        Me.GridColumn32.Caption = "Autolizar"
        Me.GridColumn32.ColumnEdit = Me.RepositoryItemCheckEdit4
        Me.GridColumn32.FieldName = "AUTORIZAR"
        Me.GridColumn32.Name = "GridColumn32"
        Me.GridColumn32.OptionsColumn.AllowEdit = False
        Me.GridColumn32.Visible = True
        Me.GridColumn32.VisibleIndex = 2
        Me.GridColumn32.Width = 60
        '
        'RepositoryItemCheckEdit4
        '
        Me.RepositoryItemCheckEdit4.AutoHeight = False
        Me.RepositoryItemCheckEdit4.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.Custom
        Me.RepositoryItemCheckEdit4.ImageOptions.ImageChecked = My.Resources.Resources.Apply_16x16
        Me.RepositoryItemCheckEdit4.Name = "RepositoryItemCheckEdit4"
        '
        'GridColumn33
        '
        Me.GridColumn33.Caption = "Rechazar"
        Me.GridColumn33.ColumnEdit = Me.RepositoryItemCheckEdit5
        Me.GridColumn33.FieldName = "RECHAZAR"
        Me.GridColumn33.Name = "GridColumn33"
        Me.GridColumn33.OptionsColumn.AllowEdit = False
        Me.GridColumn33.Visible = True
        Me.GridColumn33.VisibleIndex = 3
        Me.GridColumn33.Width = 61
        '
        'RepositoryItemCheckEdit5
        '
        Me.RepositoryItemCheckEdit5.AutoHeight = False
        Me.RepositoryItemCheckEdit5.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.Custom
        Me.RepositoryItemCheckEdit5.ImageOptions.ImageChecked = My.Resources.Resources.Apply_16x16
        Me.RepositoryItemCheckEdit5.Name = "RepositoryItemCheckEdit5"
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"Proceso 1", "Proceso 2", "Proceso 3", "Proceso 4", "Proceso 5", "Proceso 6", "Proceso 7", "Proceso 8"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.RepositoryItemComboBox1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.AutoHeight = False
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox2.Items.AddRange(New Object() {"Proceso 1", "Proceso 2", "Proceso 3", "Proceso 4", "Proceso 5", "Proceso 6", "Proceso 7", "Proceso 8"})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        Me.RepositoryItemComboBox2.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'GridViewDet
        '
        Me.GridViewDet.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn34, Me.GridColumn35, Me.GridColumn36, Me.GridColumn37, Me.GridColumn38})
        Me.GridViewDet.GridControl = Me.GridControlProcesos
        Me.GridViewDet.Name = "GridViewDet"
        '
        'GridColumn34
        '
        Me.GridColumn34.Caption = "Folio"
        Me.GridColumn34.FieldName = "NUM_DOC"
        Me.GridColumn34.Name = "GridColumn34"
        Me.GridColumn34.OptionsColumn.AllowEdit = False
        '
        'GridColumn35
        '
        Me.GridColumn35.Caption = "Campo"
        Me.GridColumn35.FieldName = "Campo"
        Me.GridColumn35.Name = "GridColumn35"
        Me.GridColumn35.OptionsColumn.AllowEdit = False
        Me.GridColumn35.Visible = True
        Me.GridColumn35.VisibleIndex = 0
        '
        'GridColumn36
        '
        Me.GridColumn36.Caption = "Parametro"
        Me.GridColumn36.FieldName = "Parametro"
        Me.GridColumn36.Name = "GridColumn36"
        Me.GridColumn36.OptionsColumn.AllowEdit = False
        Me.GridColumn36.Visible = True
        Me.GridColumn36.VisibleIndex = 1
        '
        'GridColumn37
        '
        Me.GridColumn37.Caption = "Autorizacion"
        Me.GridColumn37.FieldName = "Autorizacion"
        Me.GridColumn37.Name = "GridColumn37"
        Me.GridColumn37.OptionsColumn.AllowEdit = False
        Me.GridColumn37.Visible = True
        Me.GridColumn37.VisibleIndex = 2
        '
        'GridColumn38
        '
        Me.GridColumn38.Caption = "Rechazo"
        Me.GridColumn38.FieldName = "Rechazo"
        Me.GridColumn38.Name = "GridColumn38"
        Me.GridColumn38.OptionsColumn.AllowEdit = False
        Me.GridColumn38.Visible = True
        Me.GridColumn38.VisibleIndex = 3
        '
        'GridControlProcesos
        '
        GridLevelNode3.LevelTemplate = Me.GridViewDet
        GridLevelNode3.RelationName = "Detalle"
        Me.GridControlProcesos.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode3})
        Me.GridControlProcesos.Location = New System.Drawing.Point(12, 12)
        Me.GridControlProcesos.MainView = Me.GridViewProcesos
        Me.GridControlProcesos.MenuManager = Me.RibbonControl
        Me.GridControlProcesos.Name = "GridControlProcesos"
        Me.GridControlProcesos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBoxProcesoRechazar, Me.RepositoryItemCheckEdit1, Me.RepositoryItemComboBoxProcesosAutorizacion, Me.RepositoryItemCheckEdit2})
        Me.GridControlProcesos.Size = New System.Drawing.Size(696, 162)
        Me.GridControlProcesos.TabIndex = 4
        Me.GridControlProcesos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewProcesos, Me.GridViewDet})
        '
        'GridViewProcesos
        '
        Me.GridViewProcesos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn25, Me.GridColumn23, Me.GridColumn18, Me.GridColumn19, Me.GridColumn21})
        Me.GridViewProcesos.GridControl = Me.GridControlProcesos
        Me.GridViewProcesos.Name = "GridViewProcesos"
        '
        'GridColumn25
        '
        Me.GridColumn25.Caption = "Id"
        Me.GridColumn25.FieldName = "NUM_DOC"
        Me.GridColumn25.Name = "GridColumn25"
        Me.GridColumn25.OptionsColumn.AllowEdit = False
        '
        'GridColumn23
        '
        Me.GridColumn23.Caption = "ClaveProceso"
        Me.GridColumn23.FieldName = "ClaveProceso"
        Me.GridColumn23.Name = "GridColumn23"
        Me.GridColumn23.OptionsColumn.AllowEdit = False
        Me.GridColumn23.Visible = True
        Me.GridColumn23.VisibleIndex = 0
        '
        'GridColumn18
        '
        Me.GridColumn18.Caption = "NombreProceso"
        Me.GridColumn18.FieldName = "Nombre"
        Me.GridColumn18.Name = "GridColumn18"
        Me.GridColumn18.OptionsColumn.AllowEdit = False
        Me.GridColumn18.Visible = True
        Me.GridColumn18.VisibleIndex = 1
        '
        'GridColumn19
        '
        Me.GridColumn19.Caption = "Autolizar"
        Me.GridColumn19.ColumnEdit = Me.RepositoryItemCheckEdit2
        Me.GridColumn19.FieldName = "Autorizar"
        Me.GridColumn19.Name = "GridColumn19"
        Me.GridColumn19.OptionsColumn.AllowEdit = False
        Me.GridColumn19.Visible = True
        Me.GridColumn19.VisibleIndex = 2
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub
End Class
