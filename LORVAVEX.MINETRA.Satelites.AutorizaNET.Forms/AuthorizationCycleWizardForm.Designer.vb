Imports DevExpress.XtraLayout
Imports DevExpress.XtraDiagram
Imports DevExpress.Diagram.Core

Partial Class AuthorizationCycleWizardForm
    Inherits WinForms.eBookGeneralRibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuthorizationCycleWizardForm))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem10 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem10 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem10 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipItem11 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip11 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem11 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem13 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem11 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem12 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip12 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem13 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem14 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem12 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem14 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip13 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem15 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipSeparatorItem13 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipItem15 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem14 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem16 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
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
        Me.WizardControl1 = New DevExpress.XtraWizard.WizardControl()
        Me.WelcomeWizardPage1 = New DevExpress.XtraWizard.WelcomeWizardPage()
        Me.WizardPageDatosGenerales = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.ButtonEditSupervisor = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditEjecutar = New DevExpress.XtraEditors.CheckEdit()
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
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem15 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem16 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem17 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem28 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem18 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.CompletionWizardPageFinalizar = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.WizardPageEstaciones = New DevExpress.XtraWizard.WizardPage()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonEliminar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonModificar = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonNuevo = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControlEstaciones = New DevExpress.XtraGrid.GridControl()
        Me.GridViewEstaciones = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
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
        Me.TextEditParametrosRechazar = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditParametrosAutorizar = New DevExpress.XtraEditors.TextEdit()
        Me.ComboBoxEditTipo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ButtonEditProcesoRechazar = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditRechazar = New DevExpress.XtraEditors.CheckEdit()
        Me.ButtonEditProcesoAutorizar = New DevExpress.XtraEditors.ButtonEdit()
        Me.CheckEditAutorizar = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditNombreProceso = New DevExpress.XtraEditors.TextEdit()
        Me.TextEditcveProceso = New DevExpress.XtraEditors.TextEdit()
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
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardControl1.SuspendLayout()
        Me.WizardPageDatosGenerales.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ButtonEditSupervisor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditEjecutar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageEstaciones.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.GridControlEstaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewEstaciones, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.TextEditParametrosRechazar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditParametrosAutorizar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBoxEditTipo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditProcesoRechazar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditRechazar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEditProcesoAutorizar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditAutorizar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditNombreProceso.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditcveProceso.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.GridControlProcesos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewProcesos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxProcesoRechazar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxProcesosAutorizacion, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'WizardControl1
        '
        Me.WizardControl1.Controls.Add(Me.WelcomeWizardPage1)
        Me.WizardControl1.Controls.Add(Me.WizardPageDatosGenerales)
        Me.WizardControl1.Controls.Add(Me.CompletionWizardPageFinalizar)
        Me.WizardControl1.Controls.Add(Me.WizardPageEstaciones)
        Me.WizardControl1.Controls.Add(Me.WizardPageReglas)
        Me.WizardControl1.Controls.Add(Me.WizardPageProcesos)
        Me.WizardControl1.Controls.Add(Me.WizardPageGrafico)
        Me.WizardControl1.Controls.Add(Me.WizardPageCampos)
        Me.WizardControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.WelcomeWizardPage1, Me.WizardPageDatosGenerales, Me.WizardPageCampos, Me.WizardPageEstaciones, Me.WizardPageReglas, Me.WizardPageProcesos, Me.WizardPageGrafico, Me.CompletionWizardPageFinalizar})
        Me.WizardControl1.Size = New System.Drawing.Size(798, 519)
        '
        'WelcomeWizardPage1
        '
        Me.WelcomeWizardPage1.IntroductionText = "Asistente para crear ciclo de estaciones mediante ciclo de Autorizaciones."
        Me.WelcomeWizardPage1.Name = "WelcomeWizardPage1"
        Me.WelcomeWizardPage1.Size = New System.Drawing.Size(581, 386)
        '
        'WizardPageDatosGenerales
        '
        Me.WizardPageDatosGenerales.Controls.Add(Me.LayoutControl1)
        Me.WizardPageDatosGenerales.DescriptionText = "Captura de datos generales para las ciclo de estaciones"
        Me.WizardPageDatosGenerales.Name = "WizardPageDatosGenerales"
        Me.WizardPageDatosGenerales.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageDatosGenerales.Text = "Datos generales"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ButtonEditSupervisor)
        Me.LayoutControl1.Controls.Add(Me.CheckEditEjecutar)
        Me.LayoutControl1.Controls.Add(Me.SimpleButtonNuevoFiltro)
        Me.LayoutControl1.Controls.Add(Me.CheckEditFiltrarBook)
        Me.LayoutControl1.Controls.Add(Me.ButtonEditFiltro)
        Me.LayoutControl1.Controls.Add(Me.ButtonEditBook)
        Me.LayoutControl1.Controls.Add(Me.MemoEditDescripcion)
        Me.LayoutControl1.Controls.Add(Me.TextEditNombreCiclo)
        Me.LayoutControl1.Controls.Add(Me.TextEditClaveCiclo)
        Me.LayoutControl1.Controls.Add(Me.TextEditMinutos)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1016, 373, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ButtonEditSupervisor
        '
        Me.ButtonEditSupervisor.Location = New System.Drawing.Point(262, 246)
        Me.ButtonEditSupervisor.MenuManager = Me.RibbonControl
        Me.ButtonEditSupervisor.Name = "ButtonEditSupervisor"
        Me.ButtonEditSupervisor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditSupervisor.Size = New System.Drawing.Size(142, 20)
        Me.ButtonEditSupervisor.StyleController = Me.LayoutControl1
        Me.ButtonEditSupervisor.TabIndex = 28
        '
        'CheckEditEjecutar
        '
        Me.CheckEditEjecutar.EditValue = True
        Me.CheckEditEjecutar.Location = New System.Drawing.Point(100, 213)
        Me.CheckEditEjecutar.MenuManager = Me.RibbonControl
        Me.CheckEditEjecutar.Name = "CheckEditEjecutar"
        Me.CheckEditEjecutar.Properties.Caption = "Ejecutar primer carga"
        Me.CheckEditEjecutar.Size = New System.Drawing.Size(556, 19)
        Me.CheckEditEjecutar.StyleController = Me.LayoutControl1
        Me.CheckEditEjecutar.TabIndex = 27
        '
        'SimpleButtonNuevoFiltro
        '
        Me.SimpleButtonNuevoFiltro.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevoFiltro.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevoFiltro.Location = New System.Drawing.Point(632, 305)
        Me.SimpleButtonNuevoFiltro.Name = "SimpleButtonNuevoFiltro"
        Me.SimpleButtonNuevoFiltro.Size = New System.Drawing.Size(24, 22)
        Me.SimpleButtonNuevoFiltro.StyleController = Me.LayoutControl1
        ToolTipTitleItem10.Text = "Filtros"
        ToolTipItem10.Text = "Permite la configuracion de nuevos filtros"
        ToolTipItem11.Text = "Brightwave Labs"
        SuperToolTip10.Items.Add(ToolTipTitleItem10)
        SuperToolTip10.Items.Add(ToolTipItem10)
        SuperToolTip10.Items.Add(ToolTipSeparatorItem10)
        SuperToolTip10.Items.Add(ToolTipItem11)
        Me.SimpleButtonNuevoFiltro.SuperTip = SuperToolTip10
        Me.SimpleButtonNuevoFiltro.TabIndex = 26
        '
        'CheckEditFiltrarBook
        '
        Me.CheckEditFiltrarBook.Location = New System.Drawing.Point(100, 282)
        Me.CheckEditFiltrarBook.MenuManager = Me.RibbonControl
        Me.CheckEditFiltrarBook.Name = "CheckEditFiltrarBook"
        Me.CheckEditFiltrarBook.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEditFiltrarBook.Properties.Appearance.Options.UseFont = True
        Me.CheckEditFiltrarBook.Properties.Caption = "Filtro:"
        Me.CheckEditFiltrarBook.Size = New System.Drawing.Size(556, 19)
        Me.CheckEditFiltrarBook.StyleController = Me.LayoutControl1
        ToolTipTitleItem11.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToolTipTitleItem11.Appearance.Options.UseFont = True
        ToolTipTitleItem11.Text = "Filtro de Book"
        ToolTipItem13.Text = "Si se le aplicara un filtro al book para los registros a utilizar."
        ToolTipTitleItem12.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToolTipTitleItem12.Appearance.Options.UseFont = True
        ToolTipTitleItem12.Text = "Brightwave Labs"
        SuperToolTip11.Items.Add(ToolTipTitleItem11)
        SuperToolTip11.Items.Add(ToolTipItem13)
        SuperToolTip11.Items.Add(ToolTipSeparatorItem11)
        SuperToolTip11.Items.Add(ToolTipTitleItem12)
        Me.CheckEditFiltrarBook.SuperTip = SuperToolTip11
        Me.CheckEditFiltrarBook.TabIndex = 24
        '
        'ButtonEditFiltro
        '
        Me.ButtonEditFiltro.Enabled = False
        Me.ButtonEditFiltro.Location = New System.Drawing.Point(262, 305)
        Me.ButtonEditFiltro.MenuManager = Me.RibbonControl
        Me.ButtonEditFiltro.Name = "ButtonEditFiltro"
        Me.ButtonEditFiltro.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditFiltro.Size = New System.Drawing.Size(142, 20)
        Me.ButtonEditFiltro.StyleController = Me.LayoutControl1
        ToolTipTitleItem13.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToolTipTitleItem13.Appearance.Options.UseFont = True
        ToolTipTitleItem13.Text = "Seleccionar Filtro"
        ToolTipItem14.Text = "Seleccionar filtro que se le aplicara al book origen."
        ToolTipTitleItem14.Text = "Brightwave Labs"
        SuperToolTip12.Items.Add(ToolTipTitleItem13)
        SuperToolTip12.Items.Add(ToolTipItem14)
        SuperToolTip12.Items.Add(ToolTipSeparatorItem12)
        SuperToolTip12.Items.Add(ToolTipTitleItem14)
        Me.ButtonEditFiltro.SuperTip = SuperToolTip12
        Me.ButtonEditFiltro.TabIndex = 23
        '
        'ButtonEditBook
        '
        Me.ButtonEditBook.Location = New System.Drawing.Point(262, 179)
        Me.ButtonEditBook.MenuManager = Me.RibbonControl
        Me.ButtonEditBook.Name = "ButtonEditBook"
        Me.ButtonEditBook.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditBook.Size = New System.Drawing.Size(142, 20)
        Me.ButtonEditBook.StyleController = Me.LayoutControl1
        Me.ButtonEditBook.TabIndex = 7
        '
        'MemoEditDescripcion
        '
        Me.MemoEditDescripcion.Location = New System.Drawing.Point(100, 102)
        Me.MemoEditDescripcion.MenuManager = Me.RibbonControl
        Me.MemoEditDescripcion.Name = "MemoEditDescripcion"
        Me.MemoEditDescripcion.Size = New System.Drawing.Size(556, 63)
        Me.MemoEditDescripcion.StyleController = Me.LayoutControl1
        Me.MemoEditDescripcion.TabIndex = 6
        '
        'TextEditNombreCiclo
        '
        Me.TextEditNombreCiclo.Location = New System.Drawing.Point(155, 62)
        Me.TextEditNombreCiclo.MenuManager = Me.RibbonControl
        Me.TextEditNombreCiclo.Name = "TextEditNombreCiclo"
        Me.TextEditNombreCiclo.Size = New System.Drawing.Size(501, 20)
        Me.TextEditNombreCiclo.StyleController = Me.LayoutControl1
        Me.TextEditNombreCiclo.TabIndex = 5
        '
        'TextEditClaveCiclo
        '
        Me.TextEditClaveCiclo.Location = New System.Drawing.Point(155, 38)
        Me.TextEditClaveCiclo.MenuManager = Me.RibbonControl
        Me.TextEditClaveCiclo.Name = "TextEditClaveCiclo"
        Me.TextEditClaveCiclo.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TextEditClaveCiclo.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.TextEditClaveCiclo.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditClaveCiclo.Properties.Mask.ShowPlaceHolders = False
        Me.TextEditClaveCiclo.Size = New System.Drawing.Size(184, 20)
        Me.TextEditClaveCiclo.StyleController = Me.LayoutControl1
        Me.TextEditClaveCiclo.TabIndex = 4
        '
        'TextEditMinutos
        '
        Me.TextEditMinutos.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextEditMinutos.Location = New System.Drawing.Point(262, 329)
        Me.TextEditMinutos.MenuManager = Me.RibbonControl
        Me.TextEditMinutos.Name = "TextEditMinutos"
        Me.TextEditMinutos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TextEditMinutos.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.TextEditMinutos.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.TextEditMinutos.Size = New System.Drawing.Size(142, 20)
        Me.TextEditMinutos.StyleController = Me.LayoutControl1
        Me.TextEditMinutos.TabIndex = 29
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.EmptySpaceItem1, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.EmptySpaceItem2, Me.EmptySpaceItem3, Me.EmptySpaceItem4, Me.EmptySpaceItem5, Me.LayoutControlItem20, Me.LayoutControlItem19, Me.EmptySpaceItem7, Me.LayoutControlItem21, Me.EmptySpaceItem8, Me.LayoutControlItem2, Me.EmptySpaceItem9, Me.EmptySpaceItem14, Me.LayoutControlItem6, Me.EmptySpaceItem15, Me.LayoutControlItem25, Me.EmptySpaceItem16, Me.EmptySpaceItem17, Me.LayoutControlItem28, Me.EmptySpaceItem18})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(766, 374)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem1.Control = Me.TextEditClaveCiclo
        Me.LayoutControlItem1.Location = New System.Drawing.Point(88, 26)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(243, 24)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(243, 24)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(243, 24)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "Clave:"
        Me.LayoutControlItem1.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(50, 13)
        Me.LayoutControlItem1.TextToControlDistance = 5
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(88, 341)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(560, 13)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.MemoEditDescripcion
        Me.LayoutControlItem3.Location = New System.Drawing.Point(88, 74)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(560, 83)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(560, 83)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(560, 83)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "Descripcion:"
        Me.LayoutControlItem3.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(159, 13)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem4.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem4.Control = Me.ButtonEditBook
        Me.LayoutControlItem4.Location = New System.Drawing.Point(88, 167)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(308, 24)
        Me.LayoutControlItem4.Text = "Documento Digital:"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(396, 167)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(252, 24)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(88, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(560, 26)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(88, 354)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(648, 0)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(98, 354)
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.CheckEditFiltrarBook
        Me.LayoutControlItem20.Location = New System.Drawing.Point(88, 270)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(560, 23)
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.ButtonEditFiltro
        Me.LayoutControlItem19.Location = New System.Drawing.Point(88, 293)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(308, 24)
        Me.LayoutControlItem19.Text = "Seleccionar Filtro:"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(396, 293)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(224, 24)
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.SimpleButtonNuevoFiltro
        Me.LayoutControlItem21.Location = New System.Drawing.Point(620, 293)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(28, 48)
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(88, 157)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(560, 10)
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem2.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem2.Control = Me.TextEditNombreCiclo
        Me.LayoutControlItem2.Location = New System.Drawing.Point(88, 50)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(560, 24)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(560, 24)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(560, 24)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "Nombre:"
        Me.LayoutControlItem2.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(50, 13)
        Me.LayoutControlItem2.TextToControlDistance = 5
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(331, 26)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(317, 24)
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem14
        '
        Me.EmptySpaceItem14.AllowHotTrack = False
        Me.EmptySpaceItem14.Location = New System.Drawing.Point(88, 191)
        Me.EmptySpaceItem14.Name = "EmptySpaceItem14"
        Me.EmptySpaceItem14.Size = New System.Drawing.Size(560, 10)
        Me.EmptySpaceItem14.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.CheckEditEjecutar
        Me.LayoutControlItem6.Location = New System.Drawing.Point(88, 201)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(560, 23)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'EmptySpaceItem15
        '
        Me.EmptySpaceItem15.AllowHotTrack = False
        Me.EmptySpaceItem15.Location = New System.Drawing.Point(88, 258)
        Me.EmptySpaceItem15.Name = "EmptySpaceItem15"
        Me.EmptySpaceItem15.Size = New System.Drawing.Size(560, 12)
        Me.EmptySpaceItem15.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem25
        '
        Me.LayoutControlItem25.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem25.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem25.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem25.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem25.Control = Me.ButtonEditSupervisor
        Me.LayoutControlItem25.Location = New System.Drawing.Point(88, 234)
        Me.LayoutControlItem25.Name = "LayoutControlItem25"
        Me.LayoutControlItem25.Size = New System.Drawing.Size(308, 24)
        Me.LayoutControlItem25.Text = "Supervisor:"
        Me.LayoutControlItem25.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem16
        '
        Me.EmptySpaceItem16.AllowHotTrack = False
        Me.EmptySpaceItem16.Location = New System.Drawing.Point(88, 224)
        Me.EmptySpaceItem16.Name = "EmptySpaceItem16"
        Me.EmptySpaceItem16.Size = New System.Drawing.Size(560, 10)
        Me.EmptySpaceItem16.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem17
        '
        Me.EmptySpaceItem17.AllowHotTrack = False
        Me.EmptySpaceItem17.Location = New System.Drawing.Point(396, 234)
        Me.EmptySpaceItem17.Name = "EmptySpaceItem17"
        Me.EmptySpaceItem17.Size = New System.Drawing.Size(252, 24)
        Me.EmptySpaceItem17.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem28
        '
        Me.LayoutControlItem28.Control = Me.TextEditMinutos
        Me.LayoutControlItem28.Location = New System.Drawing.Point(88, 317)
        Me.LayoutControlItem28.Name = "LayoutControlItem28"
        Me.LayoutControlItem28.Size = New System.Drawing.Size(308, 24)
        Me.LayoutControlItem28.Text = "Actualizar Buzon Cada (Minutos):"
        Me.LayoutControlItem28.TextSize = New System.Drawing.Size(159, 13)
        '
        'EmptySpaceItem18
        '
        Me.EmptySpaceItem18.AllowHotTrack = False
        Me.EmptySpaceItem18.Location = New System.Drawing.Point(396, 317)
        Me.EmptySpaceItem18.Name = "EmptySpaceItem18"
        Me.EmptySpaceItem18.Size = New System.Drawing.Size(224, 24)
        Me.EmptySpaceItem18.TextSize = New System.Drawing.Size(0, 0)
        '
        'CompletionWizardPageFinalizar
        '
        Me.CompletionWizardPageFinalizar.Name = "CompletionWizardPageFinalizar"
        Me.CompletionWizardPageFinalizar.Size = New System.Drawing.Size(581, 386)
        '
        'WizardPageEstaciones
        '
        Me.WizardPageEstaciones.Controls.Add(Me.LayoutControl2)
        Me.WizardPageEstaciones.DescriptionText = "Seccion para configurar estaciones y relacionar a ciclo de frimas"
        Me.WizardPageEstaciones.Name = "WizardPageEstaciones"
        Me.WizardPageEstaciones.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageEstaciones.Text = "Configurar Estaciones"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.PanelControl1)
        Me.LayoutControl2.Controls.Add(Me.GridControlEstaciones)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1045, 571, 650, 400)
        Me.LayoutControl2.Root = Me.LayoutControlGroup1
        Me.LayoutControl2.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl2.TabIndex = 0
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.SimpleButtonEliminar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonModificar)
        Me.PanelControl1.Controls.Add(Me.SimpleButtonNuevo)
        Me.PanelControl1.Location = New System.Drawing.Point(707, 12)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(47, 350)
        Me.PanelControl1.TabIndex = 7
        '
        'SimpleButtonEliminar
        '
        Me.SimpleButtonEliminar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminar.Location = New System.Drawing.Point(2, 95)
        Me.SimpleButtonEliminar.Name = "SimpleButtonEliminar"
        Me.SimpleButtonEliminar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonEliminar.TabIndex = 2
        '
        'SimpleButtonModificar
        '
        Me.SimpleButtonModificar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificar.Location = New System.Drawing.Point(2, 50)
        Me.SimpleButtonModificar.Name = "SimpleButtonModificar"
        Me.SimpleButtonModificar.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificar.TabIndex = 1
        '
        'SimpleButtonNuevo
        '
        Me.SimpleButtonNuevo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevo.ImageOptions.ImageIndex = 0
        Me.SimpleButtonNuevo.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonNuevo.Name = "SimpleButtonNuevo"
        Me.SimpleButtonNuevo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuevo.TabIndex = 0
        '
        'GridControlEstaciones
        '
        Me.GridControlEstaciones.Location = New System.Drawing.Point(12, 12)
        Me.GridControlEstaciones.MainView = Me.GridViewEstaciones
        Me.GridControlEstaciones.MenuManager = Me.RibbonControl
        Me.GridControlEstaciones.Name = "GridControlEstaciones"
        Me.GridControlEstaciones.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemImageComboBox1, Me.RepositoryItemImageComboBox2})
        Me.GridControlEstaciones.Size = New System.Drawing.Size(691, 350)
        Me.GridControlEstaciones.TabIndex = 6
        Me.GridControlEstaciones.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewEstaciones})
        '
        'GridViewEstaciones
        '
        Me.GridViewEstaciones.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn24})
        Me.GridViewEstaciones.GridControl = Me.GridControlEstaciones
        Me.GridViewEstaciones.Name = "GridViewEstaciones"
        Me.GridViewEstaciones.OptionsBehavior.Editable = False
        Me.GridViewEstaciones.OptionsView.ShowViewCaption = True
        Me.GridViewEstaciones.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumn24, DevExpress.Data.ColumnSortOrder.Ascending)})
        Me.GridViewEstaciones.ViewCaption = "Estaciones"
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Clave"
        Me.GridColumn1.FieldName = "Clave"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 116
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Nombre"
        Me.GridColumn2.FieldName = "Nombre"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 412
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Tipo"
        Me.GridColumn3.ColumnEdit = Me.RepositoryItemImageComboBox1
        Me.GridColumn3.FieldName = "TipoDeCiclo"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Width = 142
        '
        'RepositoryItemImageComboBox1
        '
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox1.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Jerarquica", 0.0R, -1), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Mancomunada", 1.0R, -1)})
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        '
        'GridColumn24
        '
        Me.GridColumn24.Caption = "Orden"
        Me.GridColumn24.FieldName = "OrdenEstacion"
        Me.GridColumn24.Name = "GridColumn24"
        Me.GridColumn24.OptionsColumn.AllowEdit = False
        Me.GridColumn24.Visible = True
        Me.GridColumn24.VisibleIndex = 2
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemImageComboBox2
        '
        Me.RepositoryItemImageComboBox2.AutoHeight = False
        Me.RepositoryItemImageComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox2.Name = "RepositoryItemImageComboBox2"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem7, Me.LayoutControlItem8})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.GridControlEstaciones
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(695, 354)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.PanelControl1
        Me.LayoutControlItem8.Location = New System.Drawing.Point(695, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(51, 354)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'WizardPageReglas
        '
        Me.WizardPageReglas.Controls.Add(Me.LayoutControl3)
        Me.WizardPageReglas.DescriptionText = "Seccion para crear y asignar reglas a estaciones"
        Me.WizardPageReglas.Name = "WizardPageReglas"
        Me.WizardPageReglas.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageReglas.Text = "Crear reglas"
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Controls.Add(Me.PanelControl2)
        Me.LayoutControl3.Controls.Add(Me.GridControlReglas)
        Me.LayoutControl3.Controls.Add(Me.TreeListEstaciones)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1020, 639, 650, 400)
        Me.LayoutControl3.Root = Me.LayoutControlGroup2
        Me.LayoutControl3.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl3.TabIndex = 0
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.SimpleButtonEliminarRegla)
        Me.PanelControl2.Controls.Add(Me.SimpleButtonModificarRegla)
        Me.PanelControl2.Controls.Add(Me.SimpleButtonNuevaRegla)
        Me.PanelControl2.Location = New System.Drawing.Point(710, 12)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(44, 350)
        Me.PanelControl2.TabIndex = 7
        '
        'SimpleButtonEliminarRegla
        '
        Me.SimpleButtonEliminarRegla.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminarRegla.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminarRegla.Location = New System.Drawing.Point(3, 95)
        Me.SimpleButtonEliminarRegla.Name = "SimpleButtonEliminarRegla"
        Me.SimpleButtonEliminarRegla.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonEliminarRegla.TabIndex = 2
        '
        'SimpleButtonModificarRegla
        '
        Me.SimpleButtonModificarRegla.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificarRegla.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificarRegla.Location = New System.Drawing.Point(3, 50)
        Me.SimpleButtonModificarRegla.Name = "SimpleButtonModificarRegla"
        Me.SimpleButtonModificarRegla.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonModificarRegla.TabIndex = 1
        '
        'SimpleButtonNuevaRegla
        '
        Me.SimpleButtonNuevaRegla.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevaRegla.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevaRegla.Location = New System.Drawing.Point(3, 5)
        Me.SimpleButtonNuevaRegla.Name = "SimpleButtonNuevaRegla"
        Me.SimpleButtonNuevaRegla.Size = New System.Drawing.Size(39, 39)
        Me.SimpleButtonNuevaRegla.TabIndex = 0
        '
        'TreeListEstaciones
        '
        Me.TreeListEstaciones.ActiveFilterEnabled = False
        Me.TreeListEstaciones.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1, Me.TreeListColumn2, Me.TreeListColumn3})
        Me.TreeListEstaciones.Location = New System.Drawing.Point(12, 12)
        Me.TreeListEstaciones.MenuManager = Me.RibbonControl
        Me.TreeListEstaciones.Name = "TreeListEstaciones"
        Me.TreeListEstaciones.Size = New System.Drawing.Size(232, 350)
        Me.TreeListEstaciones.TabIndex = 5
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "Clave"
        Me.TreeListColumn1.FieldName = "Clave"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.OptionsColumn.AllowEdit = False
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        Me.TreeListColumn1.Width = 77
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.Caption = "Estacion"
        Me.TreeListColumn2.FieldName = "Nombre"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.OptionsColumn.AllowEdit = False
        Me.TreeListColumn2.Visible = True
        Me.TreeListColumn2.VisibleIndex = 1
        Me.TreeListColumn2.Width = 146
        '
        'TreeListColumn3
        '
        Me.TreeListColumn3.Caption = "OrdenEstacion"
        Me.TreeListColumn3.FieldName = "OrdenEstacion"
        Me.TreeListColumn3.Name = "TreeListColumn3"
        Me.TreeListColumn3.SortOrder = System.Windows.Forms.SortOrder.Ascending
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem14, Me.LayoutControlItem13, Me.LayoutControlItem15})
        Me.LayoutControlGroup2.Name = "Root"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.TreeListEstaciones
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(236, 354)
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.GridControlReglas
        Me.LayoutControlItem13.Location = New System.Drawing.Point(236, 0)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(462, 354)
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.PanelControl2
        Me.LayoutControlItem15.Location = New System.Drawing.Point(698, 0)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(48, 354)
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextVisible = False
        '
        'WizardPageProcesos
        '
        Me.WizardPageProcesos.Controls.Add(Me.LayoutControl4)
        Me.WizardPageProcesos.DescriptionText = "Seleccionar un proceso en caso de requerirlo al autorizar o cancelar la firma"
        Me.WizardPageProcesos.Name = "WizardPageProcesos"
        Me.WizardPageProcesos.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageProcesos.Text = "Procesos de Autorizacion y Rechazo"
        '
        'LayoutControl4
        '
        Me.LayoutControl4.Controls.Add(Me.PanelControl4)
        Me.LayoutControl4.Controls.Add(Me.PanelControl3)
        Me.LayoutControl4.Controls.Add(Me.GridControlProcesos)
        Me.LayoutControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl4.Name = "LayoutControl4"
        Me.LayoutControl4.Root = Me.LayoutControlGroup3
        Me.LayoutControl4.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl4.TabIndex = 0
        Me.LayoutControl4.Text = "LayoutControl4"
        '
        'PanelControl4
        '
        Me.PanelControl4.Controls.Add(Me.LayoutControl5)
        Me.PanelControl4.Location = New System.Drawing.Point(12, 178)
        Me.PanelControl4.Name = "PanelControl4"
        Me.PanelControl4.Size = New System.Drawing.Size(696, 184)
        Me.PanelControl4.TabIndex = 6
        '
        'LayoutControl5
        '
        Me.LayoutControl5.Controls.Add(Me.TextEditParametrosRechazar)
        Me.LayoutControl5.Controls.Add(Me.TextEditParametrosAutorizar)
        Me.LayoutControl5.Controls.Add(Me.ComboBoxEditTipo)
        Me.LayoutControl5.Controls.Add(Me.ButtonEditProcesoRechazar)
        Me.LayoutControl5.Controls.Add(Me.CheckEditRechazar)
        Me.LayoutControl5.Controls.Add(Me.ButtonEditProcesoAutorizar)
        Me.LayoutControl5.Controls.Add(Me.CheckEditAutorizar)
        Me.LayoutControl5.Controls.Add(Me.TextEditNombreProceso)
        Me.LayoutControl5.Controls.Add(Me.TextEditcveProceso)
        Me.LayoutControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl5.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl5.Name = "LayoutControl5"
        Me.LayoutControl5.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1029, 606, 650, 400)
        Me.LayoutControl5.Root = Me.LayoutControlGroup4
        Me.LayoutControl5.Size = New System.Drawing.Size(692, 180)
        Me.LayoutControl5.TabIndex = 0
        Me.LayoutControl5.Text = "LayoutControl5"
        '
        'TextEditParametrosRechazar
        '
        Me.TextEditParametrosRechazar.Enabled = False
        Me.TextEditParametrosRechazar.Location = New System.Drawing.Point(157, 151)
        Me.TextEditParametrosRechazar.MenuManager = Me.RibbonControl
        Me.TextEditParametrosRechazar.Name = "TextEditParametrosRechazar"
        Me.TextEditParametrosRechazar.Properties.Mask.EditMask = "([A-Z0-9_@|&\-]|\d)+"
        Me.TextEditParametrosRechazar.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditParametrosRechazar.Size = New System.Drawing.Size(528, 20)
        Me.TextEditParametrosRechazar.StyleController = Me.LayoutControl5
        Me.TextEditParametrosRechazar.TabIndex = 13
        '
        'TextEditParametrosAutorizar
        '
        Me.TextEditParametrosAutorizar.Enabled = False
        Me.TextEditParametrosAutorizar.Location = New System.Drawing.Point(157, 103)
        Me.TextEditParametrosAutorizar.MenuManager = Me.RibbonControl
        Me.TextEditParametrosAutorizar.Name = "TextEditParametrosAutorizar"
        Me.TextEditParametrosAutorizar.Properties.Mask.EditMask = "([A-Z0-9_@|&\-]|\d)+"
        Me.TextEditParametrosAutorizar.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditParametrosAutorizar.Size = New System.Drawing.Size(528, 20)
        Me.TextEditParametrosAutorizar.StyleController = Me.LayoutControl5
        ToolTipTitleItem15.Text = "Parametros proceso Autorizar"
        ToolTipItem15.Text = "Se capturar los parametros que espera el procedimiento y donde lo tomara del book" &
    " origen."
        ToolTipTitleItem16.Text = "Brightwave Labs"
        SuperToolTip13.Items.Add(ToolTipTitleItem15)
        SuperToolTip13.Items.Add(ToolTipSeparatorItem13)
        SuperToolTip13.Items.Add(ToolTipItem15)
        SuperToolTip13.Items.Add(ToolTipSeparatorItem14)
        SuperToolTip13.Items.Add(ToolTipTitleItem16)
        Me.TextEditParametrosAutorizar.SuperTip = SuperToolTip13
        Me.TextEditParametrosAutorizar.TabIndex = 12
        '
        'ComboBoxEditTipo
        '
        Me.ComboBoxEditTipo.Location = New System.Drawing.Point(157, 55)
        Me.ComboBoxEditTipo.MenuManager = Me.RibbonControl
        Me.ComboBoxEditTipo.Name = "ComboBoxEditTipo"
        Me.ComboBoxEditTipo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBoxEditTipo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ComboBoxEditTipo.Size = New System.Drawing.Size(120, 20)
        Me.ComboBoxEditTipo.StyleController = Me.LayoutControl5
        Me.ComboBoxEditTipo.TabIndex = 11
        '
        'ButtonEditProcesoRechazar
        '
        Me.ButtonEditProcesoRechazar.Enabled = False
        Me.ButtonEditProcesoRechazar.Location = New System.Drawing.Point(275, 127)
        Me.ButtonEditProcesoRechazar.MenuManager = Me.RibbonControl
        Me.ButtonEditProcesoRechazar.Name = "ButtonEditProcesoRechazar"
        Me.ButtonEditProcesoRechazar.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditProcesoRechazar.Size = New System.Drawing.Size(171, 20)
        Me.ButtonEditProcesoRechazar.StyleController = Me.LayoutControl5
        Me.ButtonEditProcesoRechazar.TabIndex = 10
        '
        'CheckEditRechazar
        '
        Me.CheckEditRechazar.Location = New System.Drawing.Point(7, 127)
        Me.CheckEditRechazar.MenuManager = Me.RibbonControl
        Me.CheckEditRechazar.Name = "CheckEditRechazar"
        Me.CheckEditRechazar.Properties.Caption = "Rechazar"
        Me.CheckEditRechazar.Size = New System.Drawing.Size(149, 19)
        Me.CheckEditRechazar.StyleController = Me.LayoutControl5
        Me.CheckEditRechazar.TabIndex = 9
        '
        'ButtonEditProcesoAutorizar
        '
        Me.ButtonEditProcesoAutorizar.Enabled = False
        Me.ButtonEditProcesoAutorizar.Location = New System.Drawing.Point(275, 79)
        Me.ButtonEditProcesoAutorizar.MenuManager = Me.RibbonControl
        Me.ButtonEditProcesoAutorizar.Name = "ButtonEditProcesoAutorizar"
        Me.ButtonEditProcesoAutorizar.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ButtonEditProcesoAutorizar.Size = New System.Drawing.Size(171, 20)
        Me.ButtonEditProcesoAutorizar.StyleController = Me.LayoutControl5
        Me.ButtonEditProcesoAutorizar.TabIndex = 8
        '
        'CheckEditAutorizar
        '
        Me.CheckEditAutorizar.Location = New System.Drawing.Point(7, 79)
        Me.CheckEditAutorizar.MenuManager = Me.RibbonControl
        Me.CheckEditAutorizar.Name = "CheckEditAutorizar"
        Me.CheckEditAutorizar.Properties.Caption = "Autorizar"
        Me.CheckEditAutorizar.Size = New System.Drawing.Size(149, 19)
        Me.CheckEditAutorizar.StyleController = Me.LayoutControl5
        Me.CheckEditAutorizar.TabIndex = 7
        '
        'TextEditNombreProceso
        '
        Me.TextEditNombreProceso.Location = New System.Drawing.Point(157, 31)
        Me.TextEditNombreProceso.MenuManager = Me.RibbonControl
        Me.TextEditNombreProceso.Name = "TextEditNombreProceso"
        Me.TextEditNombreProceso.Size = New System.Drawing.Size(528, 20)
        Me.TextEditNombreProceso.StyleController = Me.LayoutControl5
        Me.TextEditNombreProceso.TabIndex = 6
        '
        'TextEditcveProceso
        '
        Me.TextEditcveProceso.Location = New System.Drawing.Point(157, 7)
        Me.TextEditcveProceso.MenuManager = Me.RibbonControl
        Me.TextEditcveProceso.Name = "TextEditcveProceso"
        Me.TextEditcveProceso.Properties.Mask.EditMask = "([A-Z0-9_\-]|\d)+"
        Me.TextEditcveProceso.Properties.Mask.IgnoreMaskBlank = False
        Me.TextEditcveProceso.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.TextEditcveProceso.Properties.Mask.ShowPlaceHolders = False
        Me.TextEditcveProceso.Size = New System.Drawing.Size(207, 20)
        Me.TextEditcveProceso.StyleController = Me.LayoutControl5
        Me.TextEditcveProceso.TabIndex = 4
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup4.GroupBordersVisible = False
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem9, Me.LayoutControlItem12, Me.LayoutControlItem17, Me.LayoutControlItem18, Me.LayoutControlItem24, Me.EmptySpaceItem10, Me.EmptySpaceItem12, Me.EmptySpaceItem13, Me.LayoutControlItem11, Me.LayoutControlItem10, Me.EmptySpaceItem11, Me.EmptySpaceItem19, Me.LayoutControlItem32, Me.LayoutControlItem33})
        Me.LayoutControlGroup4.Name = "Root"
        Me.LayoutControlGroup4.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(692, 180)
        Me.LayoutControlGroup4.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem9.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem9.Control = Me.TextEditcveProceso
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(361, 24)
        Me.LayoutControlItem9.Text = "Clave Proceso:"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.CheckEditAutorizar
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 72)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(153, 24)
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.ButtonEditProcesoAutorizar
        Me.LayoutControlItem17.Location = New System.Drawing.Point(153, 72)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(290, 24)
        Me.LayoutControlItem17.Text = "Proceso al Autorizar:"
        Me.LayoutControlItem17.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(110, 13)
        Me.LayoutControlItem17.TextToControlDistance = 5
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.CheckEditRechazar
        Me.LayoutControlItem18.Location = New System.Drawing.Point(0, 120)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(153, 24)
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.ButtonEditProcesoRechazar
        Me.LayoutControlItem24.Location = New System.Drawing.Point(153, 120)
        Me.LayoutControlItem24.Name = "LayoutControlItem24"
        Me.LayoutControlItem24.Size = New System.Drawing.Size(290, 24)
        Me.LayoutControlItem24.Text = "Proceso al Rechazar:"
        Me.LayoutControlItem24.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(110, 13)
        Me.LayoutControlItem24.TextToControlDistance = 5
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(361, 0)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(321, 24)
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem12
        '
        Me.EmptySpaceItem12.AllowHotTrack = False
        Me.EmptySpaceItem12.Location = New System.Drawing.Point(443, 72)
        Me.EmptySpaceItem12.Name = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem12.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem13
        '
        Me.EmptySpaceItem13.AllowHotTrack = False
        Me.EmptySpaceItem13.Location = New System.Drawing.Point(443, 120)
        Me.EmptySpaceItem13.Name = "EmptySpaceItem13"
        Me.EmptySpaceItem13.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem13.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem11.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem11.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem11.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem11.Control = Me.TextEditNombreProceso
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(682, 24)
        Me.LayoutControlItem11.Text = "Nombre Proceso:"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem10.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem10.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem10.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem10.Control = Me.ComboBoxEditTipo
        Me.LayoutControlItem10.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(274, 24)
        Me.LayoutControlItem10.Text = "Tipo Proceso:"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(147, 13)
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(443, 48)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(239, 24)
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem19
        '
        Me.EmptySpaceItem19.AllowHotTrack = False
        Me.EmptySpaceItem19.Location = New System.Drawing.Point(274, 48)
        Me.EmptySpaceItem19.Name = "EmptySpaceItem19"
        Me.EmptySpaceItem19.Size = New System.Drawing.Size(169, 24)
        Me.EmptySpaceItem19.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem32
        '
        Me.LayoutControlItem32.Control = Me.TextEditParametrosAutorizar
        Me.LayoutControlItem32.Location = New System.Drawing.Point(0, 96)
        Me.LayoutControlItem32.Name = "LayoutControlItem32"
        Me.LayoutControlItem32.Size = New System.Drawing.Size(682, 24)
        Me.LayoutControlItem32.Text = "Parametros Proceso Autorizar:"
        Me.LayoutControlItem32.TextSize = New System.Drawing.Size(147, 13)
        '
        'LayoutControlItem33
        '
        Me.LayoutControlItem33.Control = Me.TextEditParametrosRechazar
        Me.LayoutControlItem33.Location = New System.Drawing.Point(0, 144)
        Me.LayoutControlItem33.Name = "LayoutControlItem33"
        Me.LayoutControlItem33.Size = New System.Drawing.Size(682, 26)
        Me.LayoutControlItem33.Text = "Parametros Proceso Rechazo:"
        Me.LayoutControlItem33.TextSize = New System.Drawing.Size(147, 13)
        '
        'PanelControl3
        '
        Me.PanelControl3.Controls.Add(Me.SimpleButtonConfirmarProceso)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonCancelarProceso)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonEliminarProceso)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonModificarProceso)
        Me.PanelControl3.Controls.Add(Me.SimpleButtonNuevoProceso)
        Me.PanelControl3.Location = New System.Drawing.Point(712, 12)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(42, 350)
        Me.PanelControl3.TabIndex = 5
        '
        'SimpleButtonConfirmarProceso
        '
        Me.SimpleButtonConfirmarProceso.ImageOptions.Image = CType(resources.GetObject("SimpleButtonConfirmarProceso.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonConfirmarProceso.Location = New System.Drawing.Point(2, 202)
        Me.SimpleButtonConfirmarProceso.Name = "SimpleButtonConfirmarProceso"
        Me.SimpleButtonConfirmarProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonConfirmarProceso.TabIndex = 1
        Me.SimpleButtonConfirmarProceso.Visible = False
        '
        'SimpleButtonCancelarProceso
        '
        Me.SimpleButtonCancelarProceso.ImageOptions.Image = My.Resources.Resources.Cancel4
        Me.SimpleButtonCancelarProceso.Location = New System.Drawing.Point(2, 243)
        Me.SimpleButtonCancelarProceso.Name = "SimpleButtonCancelarProceso"
        Me.SimpleButtonCancelarProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonCancelarProceso.TabIndex = 2
        Me.SimpleButtonCancelarProceso.Visible = False
        '
        'SimpleButtonEliminarProceso
        '
        Me.SimpleButtonEliminarProceso.ImageOptions.Image = CType(resources.GetObject("SimpleButtonEliminarProceso.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonEliminarProceso.Location = New System.Drawing.Point(2, 87)
        Me.SimpleButtonEliminarProceso.Name = "SimpleButtonEliminarProceso"
        Me.SimpleButtonEliminarProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonEliminarProceso.TabIndex = 4
        '
        'SimpleButtonModificarProceso
        '
        Me.SimpleButtonModificarProceso.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificarProceso.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificarProceso.Location = New System.Drawing.Point(2, 46)
        Me.SimpleButtonModificarProceso.Name = "SimpleButtonModificarProceso"
        Me.SimpleButtonModificarProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificarProceso.TabIndex = 5
        '
        'SimpleButtonNuevoProceso
        '
        Me.SimpleButtonNuevoProceso.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevoProceso.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevoProceso.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonNuevoProceso.Name = "SimpleButtonNuevoProceso"
        Me.SimpleButtonNuevoProceso.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuevoProceso.TabIndex = 6
        '
        'GridControlProcesos
        '
        Me.GridControlProcesos.Location = New System.Drawing.Point(12, 12)
        Me.GridControlProcesos.MainView = Me.GridViewProcesos
        Me.GridControlProcesos.MenuManager = Me.RibbonControl
        Me.GridControlProcesos.Name = "GridControlProcesos"
        Me.GridControlProcesos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBoxProcesoRechazar, Me.RepositoryItemCheckEdit1, Me.RepositoryItemComboBoxProcesosAutorizacion, Me.RepositoryItemCheckEdit2})
        Me.GridControlProcesos.Size = New System.Drawing.Size(696, 162)
        Me.GridControlProcesos.TabIndex = 4
        Me.GridControlProcesos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewProcesos})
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
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.AutoHeight = False
        Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
        '
        'GridColumn21
        '
        Me.GridColumn21.Caption = "Rechazar"
        Me.GridColumn21.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GridColumn21.FieldName = "Rechazar"
        Me.GridColumn21.Name = "GridColumn21"
        Me.GridColumn21.OptionsColumn.AllowEdit = False
        Me.GridColumn21.Visible = True
        Me.GridColumn21.VisibleIndex = 3
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'RepositoryItemComboBoxProcesoRechazar
        '
        Me.RepositoryItemComboBoxProcesoRechazar.AutoHeight = False
        Me.RepositoryItemComboBoxProcesoRechazar.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxProcesoRechazar.Items.AddRange(New Object() {"Proceso 1", "Proceso 2", "Proceso 3", "Proceso 4", "Proceso 5", "Proceso 6", "Proceso 7", "Proceso 8"})
        Me.RepositoryItemComboBoxProcesoRechazar.Name = "RepositoryItemComboBoxProcesoRechazar"
        Me.RepositoryItemComboBoxProcesoRechazar.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemComboBoxProcesosAutorizacion
        '
        Me.RepositoryItemComboBoxProcesosAutorizacion.AutoHeight = False
        Me.RepositoryItemComboBoxProcesosAutorizacion.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxProcesosAutorizacion.Items.AddRange(New Object() {"Proceso 1", "Proceso 2", "Proceso 3", "Proceso 4", "Proceso 5", "Proceso 6", "Proceso 7", "Proceso 8"})
        Me.RepositoryItemComboBoxProcesosAutorizacion.Name = "RepositoryItemComboBoxProcesosAutorizacion"
        Me.RepositoryItemComboBoxProcesosAutorizacion.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup3.GroupBordersVisible = False
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem16, Me.LayoutControlItem5, Me.LayoutControlItemPanelProcesos})
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.GridControlProcesos
        Me.LayoutControlItem16.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(700, 166)
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.PanelControl3
        Me.LayoutControlItem5.Location = New System.Drawing.Point(700, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(46, 0)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(46, 5)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(46, 354)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItemPanelProcesos
        '
        Me.LayoutControlItemPanelProcesos.Control = Me.PanelControl4
        Me.LayoutControlItemPanelProcesos.Location = New System.Drawing.Point(0, 166)
        Me.LayoutControlItemPanelProcesos.Name = "LayoutControlItemPanelProcesos"
        Me.LayoutControlItemPanelProcesos.Size = New System.Drawing.Size(700, 188)
        Me.LayoutControlItemPanelProcesos.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemPanelProcesos.TextVisible = False
        Me.LayoutControlItemPanelProcesos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'WizardPageGrafico
        '
        Me.WizardPageGrafico.Controls.Add(Me.LayoutControl6)
        Me.WizardPageGrafico.DescriptionText = "Guia grafica de como se relacionaran las estaciones"
        Me.WizardPageGrafico.Name = "WizardPageGrafico"
        Me.WizardPageGrafico.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageGrafico.Text = "Resumen grafico de configuracion"
        '
        'LayoutControl6
        '
        Me.LayoutControl6.Controls.Add(Me.SimpleButtonMaximizar)
        Me.LayoutControl6.Controls.Add(Me.DiagramControl1)
        Me.LayoutControl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl6.Name = "LayoutControl6"
        Me.LayoutControl6.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1012, 235, 650, 400)
        Me.LayoutControl6.Root = Me.LayoutControlGroup5
        Me.LayoutControl6.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl6.TabIndex = 1
        Me.LayoutControl6.Text = "LayoutControl6"
        '
        'SimpleButtonMaximizar
        '
        Me.SimpleButtonMaximizar.ImageOptions.Image = CType(resources.GetObject("SimpleButtonMaximizar.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonMaximizar.Location = New System.Drawing.Point(730, 12)
        Me.SimpleButtonMaximizar.Name = "SimpleButtonMaximizar"
        Me.SimpleButtonMaximizar.Size = New System.Drawing.Size(24, 22)
        Me.SimpleButtonMaximizar.StyleController = Me.LayoutControl6
        Me.SimpleButtonMaximizar.TabIndex = 13
        '
        'DiagramControl1
        '
        Me.DiagramControl1.Location = New System.Drawing.Point(12, 38)
        Me.DiagramControl1.Name = "DiagramControl1"
        Me.DiagramControl1.OptionsBehavior.SelectedStencils = New DevExpress.Diagram.Core.StencilCollection(New String() {"BasicShapes", "BasicFlowchartShapes", "ArrowShapes", "SDLDiagramShapes", "DecorativeShapes", "SoftwareIcons"})
        Me.DiagramControl1.OptionsView.CanvasSizeMode = DevExpress.Diagram.Core.CanvasSizeMode.Fill
        Me.DiagramControl1.OptionsView.PaperKind = System.Drawing.Printing.PaperKind.Letter
        Me.DiagramControl1.OptionsView.ShowGrid = False
        Me.DiagramControl1.OptionsView.ShowPageBreaks = False
        Me.DiagramControl1.OptionsView.ShowRulers = False
        Me.DiagramControl1.Size = New System.Drawing.Size(742, 324)
        Me.DiagramControl1.StyleController = Me.LayoutControl6
        Me.DiagramControl1.TabIndex = 0
        Me.DiagramControl1.Text = "DiagramControl1"
        '
        'LayoutControlGroup5
        '
        Me.LayoutControlGroup5.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup5.GroupBordersVisible = False
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem22, Me.LayoutControlItem23, Me.EmptySpaceItem6})
        Me.LayoutControlGroup5.Name = "Root"
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.DiagramControl1
        Me.LayoutControlItem22.Location = New System.Drawing.Point(0, 26)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Size = New System.Drawing.Size(746, 328)
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextVisible = False
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.SimpleButtonMaximizar
        Me.LayoutControlItem23.Location = New System.Drawing.Point(718, 0)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Size = New System.Drawing.Size(28, 26)
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextVisible = False
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(718, 26)
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'WizardPageCampos
        '
        Me.WizardPageCampos.Controls.Add(Me.LayoutControl7)
        Me.WizardPageCampos.DescriptionText = "Seleccionar los columnas que se visualizaran en el ciclo (5 columnas maximo)"
        Me.WizardPageCampos.Name = "WizardPageCampos"
        Me.WizardPageCampos.Size = New System.Drawing.Size(766, 374)
        Me.WizardPageCampos.Text = "Columnas a visualizar"
        '
        'LayoutControl7
        '
        Me.LayoutControl7.Controls.Add(Me.PanelControl6)
        Me.LayoutControl7.Controls.Add(Me.PanelControlCapturaCampos)
        Me.LayoutControl7.Controls.Add(Me.GridControlCampos)
        Me.LayoutControl7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl7.Name = "LayoutControl7"
        Me.LayoutControl7.Root = Me.LayoutControlGroup6
        Me.LayoutControl7.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControl7.TabIndex = 1
        Me.LayoutControl7.Text = "LayoutControl7"
        '
        'PanelControl6
        '
        Me.PanelControl6.Controls.Add(Me.SimpleButtonModificarCampo)
        Me.PanelControl6.Controls.Add(Me.SimpleButtonConfirmarCampo)
        Me.PanelControl6.Controls.Add(Me.SimpleButtonCancelarCampos)
        Me.PanelControl6.Controls.Add(Me.SimpleButtonELiminarCampo)
        Me.PanelControl6.Controls.Add(Me.SimpleButtonNuevoCampo)
        Me.PanelControl6.Location = New System.Drawing.Point(710, 12)
        Me.PanelControl6.Name = "PanelControl6"
        Me.PanelControl6.Size = New System.Drawing.Size(44, 350)
        Me.PanelControl6.TabIndex = 6
        '
        'SimpleButtonModificarCampo
        '
        Me.SimpleButtonModificarCampo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonModificarCampo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonModificarCampo.Location = New System.Drawing.Point(1, 49)
        Me.SimpleButtonModificarCampo.Name = "SimpleButtonModificarCampo"
        Me.SimpleButtonModificarCampo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonModificarCampo.TabIndex = 7
        '
        'SimpleButtonConfirmarCampo
        '
        Me.SimpleButtonConfirmarCampo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonConfirmarCampo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonConfirmarCampo.Location = New System.Drawing.Point(2, 202)
        Me.SimpleButtonConfirmarCampo.Name = "SimpleButtonConfirmarCampo"
        Me.SimpleButtonConfirmarCampo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonConfirmarCampo.TabIndex = 1
        Me.SimpleButtonConfirmarCampo.Visible = False
        '
        'SimpleButtonCancelarCampos
        '
        Me.SimpleButtonCancelarCampos.ImageOptions.Image = My.Resources.Resources.Cancel4
        Me.SimpleButtonCancelarCampos.Location = New System.Drawing.Point(2, 243)
        Me.SimpleButtonCancelarCampos.Name = "SimpleButtonCancelarCampos"
        Me.SimpleButtonCancelarCampos.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonCancelarCampos.TabIndex = 2
        Me.SimpleButtonCancelarCampos.Visible = False
        '
        'SimpleButtonELiminarCampo
        '
        Me.SimpleButtonELiminarCampo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonELiminarCampo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonELiminarCampo.Location = New System.Drawing.Point(2, 93)
        Me.SimpleButtonELiminarCampo.Name = "SimpleButtonELiminarCampo"
        Me.SimpleButtonELiminarCampo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonELiminarCampo.TabIndex = 4
        '
        'SimpleButtonNuevoCampo
        '
        Me.SimpleButtonNuevoCampo.ImageOptions.Image = CType(resources.GetObject("SimpleButtonNuevoCampo.ImageOptions.Image"), System.Drawing.Image)
        Me.SimpleButtonNuevoCampo.Location = New System.Drawing.Point(2, 5)
        Me.SimpleButtonNuevoCampo.Name = "SimpleButtonNuevoCampo"
        Me.SimpleButtonNuevoCampo.Size = New System.Drawing.Size(38, 38)
        Me.SimpleButtonNuevoCampo.TabIndex = 6
        '
        'PanelControlCapturaCampos
        '
        Me.PanelControlCapturaCampos.Controls.Add(Me.LayoutControl8)
        Me.PanelControlCapturaCampos.Location = New System.Drawing.Point(12, 308)
        Me.PanelControlCapturaCampos.Name = "PanelControlCapturaCampos"
        Me.PanelControlCapturaCampos.Size = New System.Drawing.Size(694, 54)
        Me.PanelControlCapturaCampos.TabIndex = 4
        '
        'LayoutControl8
        '
        Me.LayoutControl8.Controls.Add(Me.CheckEditTitulo)
        Me.LayoutControl8.Controls.Add(Me.LookUpEditPantalla)
        Me.LayoutControl8.Controls.Add(Me.TextEditNombreBD)
        Me.LayoutControl8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl8.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl8.Name = "LayoutControl8"
        Me.LayoutControl8.Root = Me.LayoutControlGroup7
        Me.LayoutControl8.Size = New System.Drawing.Size(690, 50)
        Me.LayoutControl8.TabIndex = 0
        Me.LayoutControl8.Text = "LayoutControl8"
        '
        'CheckEditTitulo
        '
        Me.CheckEditTitulo.Location = New System.Drawing.Point(553, 12)
        Me.CheckEditTitulo.MenuManager = Me.RibbonControl
        Me.CheckEditTitulo.Name = "CheckEditTitulo"
        Me.CheckEditTitulo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEditTitulo.Properties.Appearance.Options.UseFont = True
        Me.CheckEditTitulo.Properties.Caption = "Usar como titulo"
        Me.CheckEditTitulo.Size = New System.Drawing.Size(125, 19)
        Me.CheckEditTitulo.StyleController = Me.LayoutControl8
        Me.CheckEditTitulo.TabIndex = 7
        '
        'LookUpEditPantalla
        '
        Me.LookUpEditPantalla.Location = New System.Drawing.Point(117, 12)
        Me.LookUpEditPantalla.MenuManager = Me.RibbonControl
        Me.LookUpEditPantalla.Name = "LookUpEditPantalla"
        Me.LookUpEditPantalla.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditPantalla.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("FieldName", "NombreDB"), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description", "NombrePantalla")})
        Me.LookUpEditPantalla.Size = New System.Drawing.Size(186, 20)
        Me.LookUpEditPantalla.StyleController = Me.LayoutControl8
        Me.LookUpEditPantalla.TabIndex = 6
        '
        'TextEditNombreBD
        '
        Me.TextEditNombreBD.Location = New System.Drawing.Point(375, 12)
        Me.TextEditNombreBD.MenuManager = Me.RibbonControl
        Me.TextEditNombreBD.Name = "TextEditNombreBD"
        Me.TextEditNombreBD.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.TextEditNombreBD.Properties.Appearance.Options.UseBackColor = True
        Me.TextEditNombreBD.Properties.ReadOnly = True
        Me.TextEditNombreBD.Size = New System.Drawing.Size(174, 20)
        Me.TextEditNombreBD.StyleController = Me.LayoutControl8
        Me.TextEditNombreBD.TabIndex = 5
        '
        'LayoutControlGroup7
        '
        Me.LayoutControlGroup7.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup7.GroupBordersVisible = False
        Me.LayoutControlGroup7.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem29, Me.LayoutControlItem31, Me.LayoutControlItem27})
        Me.LayoutControlGroup7.Name = "LayoutControlGroup7"
        Me.LayoutControlGroup7.Size = New System.Drawing.Size(690, 50)
        Me.LayoutControlGroup7.TextVisible = False
        '
        'LayoutControlItem29
        '
        Me.LayoutControlItem29.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem29.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem29.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem29.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem29.Control = Me.TextEditNombreBD
        Me.LayoutControlItem29.Location = New System.Drawing.Point(295, 0)
        Me.LayoutControlItem29.Name = "LayoutControlItem29"
        Me.LayoutControlItem29.Size = New System.Drawing.Size(246, 30)
        Me.LayoutControlItem29.Text = "Nombre BD:"
        Me.LayoutControlItem29.TextSize = New System.Drawing.Size(65, 13)
        '
        'LayoutControlItem31
        '
        Me.LayoutControlItem31.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem31.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.LayoutControlItem31.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem31.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem31.Control = Me.LookUpEditPantalla
        Me.LayoutControlItem31.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem31.Name = "LayoutControlItem31"
        Me.LayoutControlItem31.Size = New System.Drawing.Size(295, 30)
        Me.LayoutControlItem31.Text = "Nombre Pantalla:"
        Me.LayoutControlItem31.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem31.TextSize = New System.Drawing.Size(100, 20)
        Me.LayoutControlItem31.TextToControlDistance = 5
        '
        'LayoutControlItem27
        '
        Me.LayoutControlItem27.Control = Me.CheckEditTitulo
        Me.LayoutControlItem27.Location = New System.Drawing.Point(541, 0)
        Me.LayoutControlItem27.Name = "LayoutControlItem27"
        Me.LayoutControlItem27.Size = New System.Drawing.Size(129, 30)
        Me.LayoutControlItem27.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem27.TextVisible = False
        '
        'GridControlCampos
        '
        Me.GridControlCampos.Location = New System.Drawing.Point(12, 12)
        Me.GridControlCampos.MainView = Me.GridViewCampos
        Me.GridControlCampos.MenuManager = Me.RibbonControl
        Me.GridControlCampos.Name = "GridControlCampos"
        Me.GridControlCampos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEditTitulo})
        Me.GridControlCampos.Size = New System.Drawing.Size(694, 292)
        Me.GridControlCampos.TabIndex = 0
        Me.GridControlCampos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewCampos})
        '
        'GridViewCampos
        '
        Me.GridViewCampos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn26, Me.GridColumn28, Me.GridColumn27, Me.GridColumn29})
        Me.GridViewCampos.GridControl = Me.GridControlCampos
        Me.GridViewCampos.Name = "GridViewCampos"
        '
        'GridColumn26
        '
        Me.GridColumn26.Caption = "ID"
        Me.GridColumn26.FieldName = "NUM_DOC"
        Me.GridColumn26.Name = "GridColumn26"
        Me.GridColumn26.OptionsColumn.AllowEdit = False
        Me.GridColumn26.Width = 113
        '
        'GridColumn28
        '
        Me.GridColumn28.Caption = "Nombre Columna Pantalla"
        Me.GridColumn28.FieldName = "Descripcion"
        Me.GridColumn28.Name = "GridColumn28"
        Me.GridColumn28.OptionsColumn.AllowEdit = False
        Me.GridColumn28.Visible = True
        Me.GridColumn28.VisibleIndex = 0
        Me.GridColumn28.Width = 465
        '
        'GridColumn27
        '
        Me.GridColumn27.Caption = "Nombre Columna BD"
        Me.GridColumn27.FieldName = "NombreBD"
        Me.GridColumn27.Name = "GridColumn27"
        Me.GridColumn27.OptionsColumn.AllowEdit = False
        Me.GridColumn27.Visible = True
        Me.GridColumn27.VisibleIndex = 1
        Me.GridColumn27.Width = 204
        '
        'GridColumn29
        '
        Me.GridColumn29.Caption = "Titulo"
        Me.GridColumn29.ColumnEdit = Me.RepositoryItemCheckEditTitulo
        Me.GridColumn29.FieldName = "Titulo"
        Me.GridColumn29.Name = "GridColumn29"
        Me.GridColumn29.Visible = True
        Me.GridColumn29.VisibleIndex = 2
        '
        'RepositoryItemCheckEditTitulo
        '
        Me.RepositoryItemCheckEditTitulo.AutoHeight = False
        Me.RepositoryItemCheckEditTitulo.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.Custom
        Me.RepositoryItemCheckEditTitulo.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEditTitulo.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEditTitulo.ImageOptions.ImageGrayed = My.Resources.Resources.Disabled_16x16
        Me.RepositoryItemCheckEditTitulo.ImageOptions.ImageUnchecked = My.Resources.Resources.Disabled_16x16
        Me.RepositoryItemCheckEditTitulo.Name = "RepositoryItemCheckEditTitulo"
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup6.GroupBordersVisible = False
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem26, Me.LayoutControlItemcampos, Me.LayoutControlItem30})
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(766, 374)
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.Control = Me.GridControlCampos
        Me.LayoutControlItem26.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem26.Name = "LayoutControlItem26"
        Me.LayoutControlItem26.Size = New System.Drawing.Size(698, 296)
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem26.TextVisible = False
        '
        'LayoutControlItemcampos
        '
        Me.LayoutControlItemcampos.Control = Me.PanelControlCapturaCampos
        Me.LayoutControlItemcampos.Location = New System.Drawing.Point(0, 296)
        Me.LayoutControlItemcampos.Name = "LayoutControlItemcampos"
        Me.LayoutControlItemcampos.Size = New System.Drawing.Size(698, 58)
        Me.LayoutControlItemcampos.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemcampos.TextVisible = False
        Me.LayoutControlItemcampos.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.Control = Me.PanelControl6
        Me.LayoutControlItem30.Location = New System.Drawing.Point(698, 0)
        Me.LayoutControlItem30.Name = "LayoutControlItem30"
        Me.LayoutControlItem30.Size = New System.Drawing.Size(48, 354)
        Me.LayoutControlItem30.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem30.TextVisible = False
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
        'DiagramShape1
        '
        Me.DiagramShape1.BackgroundId = CType(39, Nullable(Of DiagramThemeColorId))
        Me.DiagramShape1.Content = "Estacion 1"
        Me.DiagramShape1.ForegroundId = CType(1, Nullable(Of DiagramThemeColorId))
        Me.DiagramShape1.Position = New DevExpress.Utils.PointFloat(90!, 70!)
        Me.DiagramShape1.Size = New System.Drawing.SizeF(170.0!, 75.0!)
        '
        'DiagramShape2
        '
        Me.DiagramShape2.Content = "Estacion 2"
        Me.DiagramShape2.ForegroundId = CType(1, Nullable(Of DiagramThemeColorId))
        Me.DiagramShape2.Position = New DevExpress.Utils.PointFloat(360!, 70!)
        Me.DiagramShape2.Size = New System.Drawing.SizeF(170.0!, 75.0!)
        '
        'DiagramShape3
        '
        Me.DiagramShape3.BackgroundId = CType(43, Nullable(Of DiagramThemeColorId))
        Me.DiagramShape3.Content = "Estacion 3"
        Me.DiagramShape3.ForegroundId = CType(1, Nullable(Of DiagramThemeColorId))
        Me.DiagramShape3.Position = New DevExpress.Utils.PointFloat(640!, 70!)
        Me.DiagramShape3.Size = New System.Drawing.SizeF(170.0!, 75.0!)
        '
        'DiagramConnector1
        '
        Me.DiagramConnector1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DiagramConnector1.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DiagramConnector1.Appearance.ContentBackground = System.Drawing.Color.White
        Me.DiagramConnector1.BeginItem = Me.DiagramShape1
        Me.DiagramConnector1.BeginItemPointIndex = 2
        Me.DiagramConnector1.BeginPoint = New DevExpress.Utils.PointFloat(175.0!, 145.0!)
        Me.DiagramConnector1.EndItem = Me.DiagramShape3
        Me.DiagramConnector1.EndItemPointIndex = 2
        Me.DiagramConnector1.EndPoint = New DevExpress.Utils.PointFloat(725.0!, 145.0!)
        Me.DiagramConnector1.Points = New DevExpress.XtraDiagram.PointCollection(New DevExpress.Utils.PointFloat() {New DevExpress.Utils.PointFloat(175.0!, 210.0!), New DevExpress.Utils.PointFloat(725.0!, 210.0!)})
        '
        'DiagramConnector2
        '
        Me.DiagramConnector2.Appearance.ContentBackground = System.Drawing.Color.White
        Me.DiagramConnector2.BeginItem = Me.DiagramShape2
        Me.DiagramConnector2.BeginItemPointIndex = 1
        Me.DiagramConnector2.BeginPoint = New DevExpress.Utils.PointFloat(530.0!, 107.5!)
        Me.DiagramConnector2.EndItem = Me.DiagramShape3
        Me.DiagramConnector2.EndItemPointIndex = 3
        Me.DiagramConnector2.EndPoint = New DevExpress.Utils.PointFloat(640.0!, 107.5!)
        Me.DiagramConnector2.Points = New DevExpress.XtraDiagram.PointCollection(New DevExpress.Utils.PointFloat(-1) {})
        Me.DiagramConnector2.StrokeId = CType(1, Nullable(Of DiagramThemeColorId))
        '
        'DiagramConnector3
        '
        Me.DiagramConnector3.Appearance.ContentBackground = System.Drawing.Color.White
        Me.DiagramConnector3.BeginItem = Me.DiagramShape1
        Me.DiagramConnector3.BeginItemPointIndex = 1
        Me.DiagramConnector3.BeginPoint = New DevExpress.Utils.PointFloat(260.0!, 107.5!)
        Me.DiagramConnector3.EndItem = Me.DiagramShape2
        Me.DiagramConnector3.EndItemPointIndex = 3
        Me.DiagramConnector3.EndPoint = New DevExpress.Utils.PointFloat(360.0!, 107.5!)
        Me.DiagramConnector3.Points = New DevExpress.XtraDiagram.PointCollection(New DevExpress.Utils.PointFloat(-1) {})
        Me.DiagramConnector3.StrokeId = CType(1, Nullable(Of DiagramThemeColorId))
        '
        'AuthorizationCycleWizardForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 599)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.Icon = CType(resources.GetObject("xCFC120010.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.Image = My.Resources.Resources.Estuder24x24
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AuthorizationCycleWizardForm"
        Me.Text = "Asistente de ciclo de autorizacion"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDetReglas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlReglas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewReglas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardControl1.ResumeLayout(False)
        Me.WizardPageDatosGenerales.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ButtonEditSupervisor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditEjecutar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditFiltrarBook.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditFiltro.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditBook.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEditDescripcion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditNombreCiclo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditClaveCiclo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditMinutos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageEstaciones.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.GridControlEstaciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewEstaciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageReglas.ResumeLayout(False)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.TreeListEstaciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageProcesos.ResumeLayout(False)
        CType(Me.LayoutControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl4.ResumeLayout(False)
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        CType(Me.LayoutControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl5.ResumeLayout(False)
        CType(Me.TextEditParametrosRechazar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditParametrosAutorizar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBoxEditTipo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditProcesoRechazar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditRechazar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEditProcesoAutorizar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditAutorizar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditNombreProceso.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditcveProceso.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.GridControlProcesos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewProcesos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxProcesoRechazar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxProcesosAutorizacion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemPanelProcesos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageGrafico.ResumeLayout(False)
        CType(Me.LayoutControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl6.ResumeLayout(False)
        CType(Me.DiagramControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageCampos.ResumeLayout(False)
        CType(Me.LayoutControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl7.ResumeLayout(False)
        CType(Me.PanelControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl6.ResumeLayout(False)
        CType(Me.PanelControlCapturaCampos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlCapturaCampos.ResumeLayout(False)
        CType(Me.LayoutControl8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl8.ResumeLayout(False)
        CType(Me.CheckEditTitulo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookUpEditPantalla.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditNombreBD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlCampos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewCampos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEditTitulo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemcampos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
