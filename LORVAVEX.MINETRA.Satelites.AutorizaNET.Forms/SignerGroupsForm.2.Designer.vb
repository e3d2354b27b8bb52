Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns

Partial Class SignerGroupsForm
    Inherits WinForms.eBookGeneralRibbonForm

    Friend WithEvents DescartarDocumentoCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LayoutControl3 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItemClaveGrupo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemNombreGrupo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemOrdenEntrega As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemDescripcionGrupo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem11 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItemFiltroGrupo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemPanelGrupo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemCancelarFirma As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemDescartarDocumento As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemFirmarDocumento As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButtonNuevoGrupo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonConfirmarGrupo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonCancelarGrupo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonEliminarGrupo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonModificarGrupo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonFiltros As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControl4 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents GridControlUsuariosFirmantes As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewUsuariosFirmantes As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TreeListGruposFirmantes As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TreeListColumnClaveGrupo As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumnNombre As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SimpleButtonEliminarUsuario As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonModificarUsuario As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonNuevoUsuario As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem17 As LayoutControlItem
    Friend WithEvents LayoutControl5 As LayoutControl
    Friend WithEvents LayoutControlGroup4 As LayoutControlGroup
    Friend WithEvents GridControlProcesos As GridControl
    Friend WithEvents GridViewProcesos As GridView
    Friend WithEvents TreeListProcess As TreeList
    Friend WithEvents LayoutControlItem21 As LayoutControlItem
    Friend WithEvents LayoutControlItem22 As LayoutControlItem
    Friend WithEvents TreeListColumn1 As TreeListColumn
    Friend WithEvents TreeListColumn2 As TreeListColumn
    Friend WithEvents GridColumn1 As GridColumn
    Friend WithEvents GridColumn2 As GridColumn
    Friend WithEvents GridColumn6 As GridColumn
    Friend WithEvents PanelControl4 As PanelControl
    Friend WithEvents LayoutControlItem23 As LayoutControlItem
    Friend WithEvents SimpleButtonEliminar As SimpleButton
    Friend WithEvents SimpleButtonModificar As SimpleButton
End Class
