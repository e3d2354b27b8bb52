' Partial half of a DevExpress ribbon form holding a documents grid, ribbon buttons, a refresh
' timer and the form's working state. Field initializers create the business-layer objects and the
' state defaults first. The constructor then calls InitializeComponent, which builds and assigns
' the WithEvents controls. Dispose releases the designer's component container before handing off
' to the base form.
Imports LORVAVEX.MINETRA.Core
Imports LORVAVEX.MINETRA.Comunes
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Filters
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Documentos.Autorizaciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Buzon
Imports System.ComponentModel
Imports Ionic.Zip
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Documentos

Namespace Buzon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DocumentInboxForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    ''' <summary>
    ''' Designer-owned container for non-control components. It can stay Nothing if the designer
    ''' never created one, which is why Dispose checks it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any Handles clauses wire their event handlers automatically. Assigning a new
    ''' instance to one of these fields moves those handlers onto the new object.
    ''' </summary>
    Friend WithEvents RibbonPageHerramientas As Global.DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroupGeneral As Global.DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents SplitterControl1 As Global.DevExpress.XtraEditors.SplitterControl
    Friend WithEvents BarButtonItemFirmar As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemRechazar As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemActualizar As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroupDocumentos As Global.DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ImageCollection1 As Global.DevExpress.Utils.ImageCollection
    Friend WithEvents NavBarItem1 As Global.DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarItem2 As Global.DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents BarButtonItemCalendario As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemVer As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GridControlDocumentos As Global.DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewDocumentos As Global.DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RibbonPageGroupGrupal As Global.DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItemTranferir As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemConfirmar As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemHistorialDoc As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemExportar As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroupExportar As Global.DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroupHistorial As Global.DevExpress.XtraBars.Ribbon.RibbonPageGroup
    ''' <summary>
    ''' This is a WinForms timer, so its Tick event fires on the UI thread and can touch the grid
    ''' directly.
    ''' </summary>
    Friend WithEvents TimerActualizar As System.Windows.Forms.Timer
    Friend WithEvents BarButtonItemEnteradoRechazo As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem1 As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemDigitalizador As Global.DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemDiagrama As Global.DevExpress.XtraBars.BarButtonItem

#Region "Variables"

    ''' <summary>
    ''' These objects are created by field initializers. In VB those run after the base constructor
    ''' and before the rest of New, so they already exist when InitializeComponent runs.
    ''' </summary>
    Private ResumenBAL As New Core.BusinessLayer.CLS_iCicloAutorizacionesBAL
    Private GruposProcesosBAL As New Core.BusinessLayer.CLS_iCicloGrupoProcesoBAL
    Private BuzonBAL As New Core.BusinessLayer.Procesos.CLS_Buzon
    Private FuncionesBAL As New Core.BusinessLayer.Funciones.CLS_FuncionesBAL
    Private SeccionSeleccionada As Core.EntityObjects.CLS_EnumInfo.Seccion
    ''' <summary>
    ''' Public and initialized to 0, so until a caller sets it, it holds whichever enum member has
    ''' the value 0.
    ''' </summary>
    Public Acccion As Core.EntityObjects.CLS_EnumInfo.AccionDocumentos = 0
    Dim TempGridCheckMarksSelection As LORVAVEX.MINETRA.WinForms.Common.GridCheckBoxRowSelector
    Private Splash As LORVAVEX.PROCNASA.Controls.CTRL_LoadingSplash
    Dim GruposFinalizados As Boolean = False
    ''' <summary>
    ''' Starts as Nothing and stays that way until some code assigns it, so readers must allow for
    ''' Nothing.
    ''' </summary>
    Dim dsSeccion As DataSet
    Dim _generalSummaryTable As DataTable
    Dim CicloActivo As String = ""
    Dim TituloGrid As String = ""
    Dim NombreCiclo As String = ""
    ''' <summary>
    ''' Defaults to 0 because it has no initializer.
    ''' </summary>
    Dim Intervalo As Integer
    ''' <summary>
    ''' Carga starts True, while PrimerCarga and PresionarGrupo start False.
    ''' </summary>
    Dim Carga As Boolean = True
    Dim PrimerCarga As Boolean = False
    Dim PresionarGrupo As Boolean = False

#End Region

#Region "Constructor"

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because those fields are
    ''' Nothing until it assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "VariablesGlobales"

    ''' <summary>
    ''' Defaults to False.
    ''' </summary>
    Dim _Supervisor As Boolean

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this is in Finally, the base form is still disposed even if
            ' components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
End Namespace
