' Holds the state that the form's other partial-class code shares: business-layer objects, working
' lists of process groups, signer groups and signer users, a matching list of each kind for
' removal, Boolean flags, and a checkbox row selector for each of three grids. The constructor
' builds the designer controls, and Dispose releases the designer's component container before the
' base form cleans up.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports LORVAVEX.MINETRA.CoreFoundation.Common

Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.AppLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.CtrlPresentation
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.Common
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Common
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_EnumInfo
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Common.UtilsMinetra
Partial Public Class StationWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region "Properties"
    ''' <summary>
    ''' These field initializers run when the form is constructed, before the constructor body calls
    ''' InitializeComponent.
    ''' </summary>
    Dim EstacionBAL As New CLS_iCicloConfigEstacionesBAL
    Dim GrupoFirmanteBAL As New CLS_iCicloConfigGruposFirmantesBAL
    Dim UsuariosFirmantesBAL As New CLS_iCicloConfigUsuariosFirmantesBAL
    Dim GruposProcesosBAL As New CLS_iCicloGrupoProcesoBAL
    Dim ReportBAL As New CLS_ReportBAL
    Dim GrupoFirmanteInfo As New CLS_iCicloConfigGruposFirmantesInfo
    ''' <summary>
    ''' These lists are public, so code outside the form can read or replace them. Each working list
    ''' has a counterpart suffixed Eliminar that is kept as a separate list.
    ''' </summary>
    Public ListGruposProcesos As New List(Of CLS_iCicloGrupoProcesoInfo)
    Public ListGruposFirmantes As New List(Of CLS_iCicloConfigGruposFirmantesInfo)
    Public ListUsuariosFirmantes As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
    Public ListGruposProcesosEliminar As New List(Of CLS_iCicloGrupoProcesoInfo)
    Public ListGruposFirmantesEliminar As New List(Of CLS_iCicloConfigGruposFirmantesInfo)
    Public ListUsuariosFirmantesEliminar As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
    ''' <summary>
    ''' Every flag here starts as False.
    ''' </summary>
    Dim BackEstacion As Boolean = False
    Dim NextEstacion As Boolean = False
    ''' <summary>
    ''' Each selector is created with the form, and none is attached to a grid here.
    ''' </summary>
    Dim TempGridCheckMarkGruposFirmantes As New GridCheckBoxRowSelector
    Dim TempGridCheckMarkUsuariosFirmantes As New GridCheckBoxRowSelector
    Dim TempGridCheckMarkProcesosGrupos As New GridCheckBoxRowSelector

    Dim ModificarGrupo As Boolean = False
    Dim NuevoGrupo As Boolean = False
    Dim CancelarGrupo As Boolean = False
    Dim SeleccionUsuarios As Boolean = False
    Dim SeleccionProcesos As Boolean = False
    ''' <summary>
    ''' The auto-property starts as an empty list, so it is Nothing only if a caller assigns
    ''' Nothing.
    ''' </summary>
    Public Property ListaEstacionesOrigenIno As New List(Of CLS_iCicloConfigEstacionesInfo)
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' The components are released only on explicit disposal, not when disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
End Class
