' Holds the shared state of the authorization-cycle wizard form. There are four hidden grid row
' selectors and a set of business-layer objects. Rules and rule details are held in DataTables,
' each with a temporary twin. For each entity kind there is a pair of lists: current items and
' removed items. Edit-mode flags and diagram layout counters complete the state. The constructor
' only builds the designer components, and Dispose releases them before the base form.
Imports DevExpress.XtraDiagram
Imports DevExpress.Utils
Imports DevExpress.XtraLayout
Imports DevExpress.XtraEditors.Repository
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports DevExpress.XtraNavBar
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones

Partial Public Class AuthorizationCycleWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Requerido por el Diseñador de Windows Forms

    ''' <summary>
    ''' Grids Multiselección Ocultos
    ''' </summary>
    Private TempGridCheckMarkEstaciones As New GridCheckBoxRowSelector
    Private TempGridCheckMarkReglas As New GridCheckBoxRowSelector
    Private TempGridCheckMarkProcesos As New GridCheckBoxRowSelector
    Private TempGridCheckMarkCampos As New GridCheckBoxRowSelector

    ''' <summary>
    ''' Each DataTable starts empty, with no columns. The _TMP tables are separate instances, so
    ''' filling one does not change its twin.
    ''' </summary>
    Private FuncionesBAL As New CLS_FuncionesBAL
    Private dtReglas As New DataTable
    Private dtReglasDet As New DataTable
    Private dtReglas_TMP As New DataTable
    Private dtReglasDet_TMP As New DataTable

    ''' <summary>
    ''' Each entity kind gets its own business-layer object. It is created once per form instance
    ''' and shared by every method of the partial class.
    ''' </summary>
    Private CicloBAL As New CLS_iCicloAutorizacionesBAL
    Private ReglaBAL As New CLS_iCicloReglasBAL
    Private EstacionBAL As New CLS_iCicloConfigEstacionesBAL
    Private ProcesosCicloBAL As New CLS_iCicloProcesosBAL
    Private GruposFirmantesBAL As New CLS_iCicloConfigGruposFirmantesBAL
    Private UsuariosFirmantesBAL As New CLS_iCicloConfigUsuariosFirmantesBAL
    Private BotonesProcesoBAL As New CLS_iCicloGrupoProcesoBAL

    Private FieldBookBAL As New CLS_iCicloFieldsBookDD_BAL


    Private CicloInfo As New CLS_iCicloAutorizacionesInfo
    Private ListEstacionesInfo As New List(Of CLS_iCicloConfigEstacionesInfo)
    ''' <summary>
    ''' Every info list is paired with an eliminated-items list of the same type. All lists start
    ''' empty rather than Nothing, so items can be added without a null check.
    ''' </summary>
    Private ListEstacionesEliminadasInfo As New List(Of CLS_iCicloConfigEstacionesInfo)
    Private ListGruposFirmantesInfo As New List(Of CLS_iCicloConfigGruposFirmantesInfo)
    Private ListGruposFirmantesEliminadosInfo As New List(Of CLS_iCicloConfigGruposFirmantesInfo)

    Private ListUsuariosFirmantesInfo As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
    Private ListUsuariosFirmantesEliminadosInfo As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)

    Private ListBotonesProcesoInfo As New List(Of CLS_iCicloGrupoProcesoInfo)
    Private ListBotonesProcesoEliminadosInfo As New List(Of CLS_iCicloGrupoProcesoInfo)


    Private ListReglasInfo As New List(Of CLS_iCicloReglasInfo)
    Private ListReglasEliminadosInfo As New List(Of CLS_iCicloReglasInfo)

    Private ListaProcesosCicloInfo As New List(Of CLS_iCicloProcesosInfo)
    Private ListaProcesosCicloEliminadosInfo As New List(Of CLS_iCicloProcesosInfo)

    Private ListFieldsBookInfo As New List(Of CLS_iCIcloFieldsBookDD_Info)
    Private ListFieldsBookEliminadosInfo As New List(Of CLS_iCIcloFieldsBookDD_Info)

    Private ReglaInfo As New CLS_iCicloReglasInfo

    ''' <summary>
    ''' The form starts with no station key, a delivery order of zero, and all selection and edit
    ''' flags False.
    ''' </summary>
    Private ClaveEstacion As String = ""
    Private OrdenEntrega As Integer = 0
    Private Seleccion As Boolean = False
    Private NuevoProceso As Boolean = False
    Private ModificarProceso As Boolean = False
    Private ProcesoFinalizado As Boolean = False

    Private NuevoCampo As Boolean = False
    Private ModificarCampo As Boolean = False

    ''' <summary>
    ''' Default placement and size in pixels. An item at (50, 50) that is 200 wide and 100 tall
    ''' reaches x = 250 and y = 150.
    ''' </summary>
    Private x_Location As Integer = 50
    Private y_Location As Integer = 50
    Private Item_Height As Integer = 100
    Private Item_Width As Integer = 200

    ''' <summary>
    ''' These counters start at 1 rather than 0, as does the style value.
    ''' </summary>
    Private ArrowCount As Integer = 1
    Private RectangleCount As Integer = 1
    Private Cx_Location As Integer = 50
    Private Cy_Location As Integer = 50
    Private stilo As Integer = 1

    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar reemplazos de UserControl para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' Components are released only on an explicit dispose, and the Nothing check skips
            ' forms whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
