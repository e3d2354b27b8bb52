' Declares the controls and state of a form for creating and editing authorization cycles, which
' inherits eBookGeneralRibbonForm and is marked DesignerGenerated. It has no methods. The
' WithEvents fields cover editors for process key, name and authorize/reject parameters, layout
' items that place them, and two grid views with their columns. The private fields hold a
' check-mark selection helper, a loading splash, DataTables for the stations and
' authorization-group grids, an authorization-cycle process object and the selected book's
' template fields.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.PROCNASA.Controls

''' <summary>
''' Alta y modificaciòn de Ciclos de Autorizaciòn
''' </summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AuthorizationCycleWizardForm2
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Requerido por el Diseñador de Windows Forms

    Friend WithEvents ButtonEditProcesoAutorizarE As DevExpress.XtraEditors.ButtonEdit
    ''' <summary>
    ''' Every control field here is declared WithEvents. Any Handles clause in the class binds to
    ''' whatever instance the field holds at the time, so assigning a new instance moves those
    ''' handlers to the new object, and Nothing leaves them detached.
    ''' </summary>
    Friend WithEvents CheckEditAutorizarE As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TextEditNombreProcesoE As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEditcveProcesoE As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' This field is typed ButtonEdit, as is the reject-parameters field after it, even though
    ''' their names start with TextEdit. Both can show editor buttons and raise button clicks, not
    ''' just accept typed text.
    ''' </summary>
    Friend WithEvents TextEditParametrosAutorizarE As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents TextEditParametrosRechazarE As DevExpress.XtraEditors.ButtonEdit
    ''' <summary>
    ''' The layout group and items below come from DevExpress XtraLayout. Each LayoutControlItem
    ''' wraps one control and each EmptySpaceItem only pads the layout, so removing a control also
    ''' means removing its item.
    ''' </summary>
    Friend WithEvents LayoutControlGroup9 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem36 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem37 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem38 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem39 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem40 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem16 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem20 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem21 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem41 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem42 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem22 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem23 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem43 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem44 As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' This is the only layout item named after a control rather than numbered, which marks it as
    ''' the slot for the per-station process control.
    ''' </summary>
    Friend WithEvents LayoutControlItemProcbyEstacion As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' This grid view has columns for folio, field, parameter, authorization and rejection. The
    ''' last two are flags and pair naturally with the check-edit repository items declared beside
    ''' them.
    ''' </summary>
    Friend WithEvents GridViewDetProceso As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumnFolioP As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnCAMPOP As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnPARAMETROP As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnAUTORIZACIONP As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' A RepositoryItemCheckEdit is a shared in-place editor definition that grid columns
    ''' reference, rather than a standalone control. The same goes for the one declared two lines
    ''' below.
    ''' </summary>
    Friend WithEvents RepositoryItemCheckEdit7 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridColumnRECHAZO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    ''' <summary>
    ''' This second grid view has only numbered columns, so its field bindings are not visible from
    ''' the names.
    ''' </summary>
    Friend WithEvents GridViewDet As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn34 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn35 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn36 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn37 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn38 As DevExpress.XtraGrid.Columns.GridColumn

#Region "Variables"

#Region "Controls"
    ''' <summary>
    ''' A class-level Dim is Private and stays Nothing until assigned, so code that uses this
    ''' selection helper must run after it is created.
    ''' </summary>
    Dim TempGridCheckMarksSelection As GridCheckMarksSelection

    ''' <summary>
    ''' Control de espera
    ''' </summary>
    Private Splash As CTRL_LoadingSplash

#End Region

#Region "BusinessLayer"

#End Region

#Region "Datatable"
    ''' <summary>
    ''' DatatTable con la información del grid de Estaciones (Oficinas)
    ''' </summary>
    Dim dtEstaciones As DataTable
    ''' <summary>
    ''' DatatTable con la información del grid de Grupos de Procesos (Autorización)
    ''' </summary>
    Dim dtAutorizacion As DataTable
#End Region

#Region "EnumInfo"

#End Region

#Region "Procesos"

    ''' <summary>
    ''' Clase de procesos del Ciclo de Autorización
    ''' </summary>
    Dim CicloAutorizacion As CLS_CicloAutorizacion

#End Region

#Region "Business Objects"

#End Region

#Region "Info"

#End Region

#Region "Others"

    ''' <summary>
    ''' Colecciòn de todos los campos del Book seleccionado para mostar en la pantalla de selección
    ''' </summary>
    Dim Fields As CLS_Template_Field_Collection


#End Region

#End Region

#Region "Properties"

#End Region

End Class
