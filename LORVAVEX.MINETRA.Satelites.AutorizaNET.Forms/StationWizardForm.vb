' Declares one part of a partial, designer-generated ribbon form class: its DevExpress controls
' and its private state. The controls pair a process grid and a process tree list with add, modify
' and delete buttons, an order check box, an image collection, a behavior manager, and repository
' editors for an order spin edit and a process key text edit. The fields hold a station
' configuration record, three DataTables, an error type, two temporary group keys, a cycle action,
' an id, a cycle key, book data, a station list and two Boolean flags.
Option Explicit On
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.Core
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.WinForms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class StationWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents on each control lets event handlers in this class bind to it through Handles
    ''' clauses, and Friend access lets other code in the same assembly reach the control.
    ''' </summary>
    Friend WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GridControlProcesos As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewProcesos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TreeListProcess As DevExpress.XtraTreeList.TreeList
    Friend WithEvents LayoutControlItem21 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem22 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButtonEliminar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonModificar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonAgregar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents CheckEditOrden As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' Repository items are editor templates that grid columns reference for in-place cell editing;
    ''' they are not placed on the form as standalone controls.
    ''' </summary>
    Friend WithEvents RepositoryItemSpinEditOrden As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents RepositoryItemTextEditClaveProceso As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents BehaviorManager1 As DevExpress.Utils.Behaviors.BehaviorManager

#Region "Atributos"
    ''' <summary>
    ''' Dim at class level declares a Private field, so these fields have the same access as the
    ''' explicitly Private ones below.
    ''' </summary>
    Dim EstacionInfo As CLS_iCicloConfigEstacionesInfo

    Dim dtTerminalProcess As DataTable
    Dim dtFilter As DataTable
    Dim dtSchedule As DataTable
    Dim ErroresCiclo As CLS_EnumInfo.TiposErrores
    Private ClaveGrupoTMP As String
    Private ClaveGrupoProcessTMP As String

    Private _AccionCiclo As CLS_EnumInfo.AccionesCiclo
    Private _IdEstacion As Integer
    Private _ClaveCiclo As String
    Private _BookId As Integer
    Private _BookName As String
    Private _NuevaEstacionInfo As CLS_iCicloConfigEstacionesInfo
    ''' <summary>
    ''' None of these fields has an initializer, so this list and every other reference-type field
    ''' start as Nothing, the Boolean flags start False, and the Integer ids start at zero.
    ''' </summary>
    Private _ListaEstacionesOrigenIno As List(Of CLS_iCicloConfigEstacionesInfo)
    Private _NuevaEstacion As Boolean
    Private _EditarEstacion As Boolean
#End Region
End Class
