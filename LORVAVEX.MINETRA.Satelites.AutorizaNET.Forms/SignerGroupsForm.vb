' Declares the controls and per-form state of a ribbon form built around a DevExpress wizard. The
' wizard's pages are a welcome page, station, signer group, signer user and group process pages,
' and a completion page. Layout controls, editors, check boxes and a grid of signer groups sit on
' those pages. Every control is a Friend WithEvents field, so handlers attached with Handles
' clauses follow the field if it is reassigned. The private fields hold the working data shared
' across pages: station info, data tables, temporary group keys and the cycle and book
' identifiers.
Imports DevExpress.XtraEditors
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SignerGroupsForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Hosts every page declared below, and page navigation runs through this single control.
    ''' </summary>
    Friend WithEvents WizardControl1 As DevExpress.XtraWizard.WizardControl
    Friend WithEvents WelcomeWizardPage1 As DevExpress.XtraWizard.WelcomeWizardPage
    ''' <summary>
    ''' Station settings page, whose editors are arranged by LayoutControl1 and its
    ''' LayoutControlItem entries.
    ''' </summary>
    Friend WithEvents WizardPageEstacion As DevExpress.XtraWizard.WizardPage
    Friend WithEvents CompletionWizardPageFinalizar As DevExpress.XtraWizard.CompletionWizardPage
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents ButtonEditClaveCiclo As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents SpinEditOrdenEstacion As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents TextEditTiempoLimite As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEditMinFirmas As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BookIdButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents CodeTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescriptionTextEdit As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents BookIdLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' These three pages sit between the station page and the completion page, one each for signer
    ''' groups, signer users and the processes assigned to groups.
    ''' </summary>
    Friend WithEvents WizardPageGruposFirmantes As DevExpress.XtraWizard.WizardPage
    Friend WithEvents WizardPageUsuariosFirmantes As DevExpress.XtraWizard.WizardPage
    Friend WithEvents WizardPageProcesosGruposFirmantes As DevExpress.XtraWizard.WizardPage
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' The grid and its GridView list signer groups, with one GridColumn per displayed group field.
    ''' </summary>
    Friend WithEvents GruposFirmantesGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GruposFirmantesGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents IdGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ClaveEstacionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents codeGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents NameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DescriptionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents OrdenEntregaGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TextEditClaveGrupo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEditNombreGrupo As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' Declared as a SpinEdit despite its TextEdit prefix, so its value is numeric and spin-bounded
    ''' rather than free text.
    ''' </summary>
    Friend WithEvents TextEditOrdenEntrega As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents MemoEditDescripcionGrupo As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents FiltroButtonEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FirmaDocumentoCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CancelarFirmaCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SimpleButtonAgregar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents CheckEditOrden As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' Repository items are in-place cell editors that grid columns can share, here a spin editor
    ''' for order and a text editor for a process key.
    ''' </summary>
    Friend WithEvents RepositoryItemSpinEditOrden As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents RepositoryItemTextEditClaveProceso As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    ''' <summary>
    ''' Attaches DevExpress behaviors to controls on this form.
    ''' </summary>
    Friend WithEvents BehaviorManager1 As DevExpress.Utils.Behaviors.BehaviorManager
    Friend WithEvents CheckEditCambiar As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemEstacion As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ButtonEditEstaciones As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents CheckEditEjectProcess As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem

    ''' <summary>
    ''' Station info object. As a reference-type field, it stays Nothing until assigned, so readers
    ''' must check it first.
    ''' </summary>
    Private EstacionInfo As CLS_iCicloConfigEstacionesInfo

    ''' <summary>
    ''' DataTable fields start as Nothing. Each must be created or loaded before rows are read or
    ''' bound to a grid.
    ''' </summary>
    Private dtTerminalProcess As DataTable

    Private dtFilter As DataTable
    Private dtSchedule As DataTable
    ''' <summary>
    ''' Holds one error kind from the cycle enumeration. Until assigned, it keeps the enum's default
    ''' value.
    ''' </summary>
    Private ErroresCiclo As CLS_EnumInfo.TiposErrores
    ''' <summary>
    ''' Temporary group keys start as Nothing rather than an empty string, so comparisons must
    ''' account for Nothing.
    ''' </summary>
    Private ClaveGrupoTMP As String
    Private ClaveGrupoProcessTMP As String
    ''' <summary>
    ''' Starts at zero until a group is chosen.
    ''' </summary>
    Private IdGrupo As Integer
    Private dtEstaciones As DataTable

    ''' <summary>
    ''' Underscored fields keep the action, station, cycle and book identity that the form works
    ''' against.
    ''' </summary>
    Private _AccionCiclo As CLS_EnumInfo.AccionesCiclo
    Private _IdEstacion As Integer
    Private _ClaveCiclo As String
    Private _BookId As Integer
    Private _BookName As String

    ''' <summary>
    ''' The list is never created here, so it is Nothing until a list is assigned. Adding to it
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Private _NuevaEstacionInfo As CLS_iCicloConfigEstacionesInfo
    Private _ListaEstacionesOrigenIno As List(Of CLS_iCicloConfigEstacionesInfo)
    ''' <summary>
    ''' The two flags are independent Booleans that both start False, so nothing here stops both
    ''' from being set at once.
    ''' </summary>
    Private _NuevaEstacion As Boolean
    Private _EditarEstacion As Boolean

End Class
