Partial Class AuthorizationCycleWizardForm2

    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Private TempGridCheckMarkEstaciones As WinForms.Common.GridCheckBoxRowSelector = New WinForms.Common.GridCheckBoxRowSelector
    Private TempGridCheckMarkReglas As WinForms.Common.GridCheckBoxRowSelector = New WinForms.Common.GridCheckBoxRowSelector
    Private TempGridCheckMarkProcesos As WinForms.Common.GridCheckBoxRowSelector = New WinForms.Common.GridCheckBoxRowSelector
    Private TempGridCheckMarkCampos As WinForms.Common.GridCheckBoxRowSelector = New WinForms.Common.GridCheckBoxRowSelector
    Private TempGridCheckMarkProcessE As WinForms.Common.GridCheckBoxRowSelector = New WinForms.Common.GridCheckBoxRowSelector

    Dim FuncionesBAL As Core.BusinessLayer.Funciones.CLS_FuncionesBAL = New Core.BusinessLayer.Funciones.CLS_FuncionesBAL

    'Manejar grid Reglas
    Private dtReglas As DataTable = New DataTable
    Private dtReglasDet As DataTable = New DataTable
    Private dtReglas_TMP As DataTable = New DataTable
    Private dtReglasDet_TMP As DataTable = New DataTable

    Dim ErroresCiclo As Core.EntityObjects.CLS_EnumInfo.TiposErrores
    Dim CicloBAL As Core.BusinessLayer.CLS_iCicloAutorizacionesBAL = New Core.BusinessLayer.CLS_iCicloAutorizacionesBAL
    Dim ReglaBAL As Core.BusinessLayer.CLS_iCicloReglasBAL = New Core.BusinessLayer.CLS_iCicloReglasBAL
    Dim EstacionBAL As Core.BusinessLayer.CLS_iCicloConfigEstacionesBAL = New Core.BusinessLayer.CLS_iCicloConfigEstacionesBAL
    Dim ProcesosCicloBAL As Core.BusinessLayer.CLS_iCicloProcesosBAL = New Core.BusinessLayer.CLS_iCicloProcesosBAL
    Dim GruposFirmantesBAL As Core.BusinessLayer.CLS_iCicloConfigGruposFirmantesBAL = New Core.BusinessLayer.CLS_iCicloConfigGruposFirmantesBAL
    Dim UsuariosFirmantesBAL As Core.BusinessLayer.CLS_iCicloConfigUsuariosFirmantesBAL = New Core.BusinessLayer.CLS_iCicloConfigUsuariosFirmantesBAL
    Dim BotonesProcesoBAL As Core.BusinessLayer.CLS_iCicloGrupoProcesoBAL = New Core.BusinessLayer.CLS_iCicloGrupoProcesoBAL
    Dim FieldBookBAL As Core.BusinessLayer.CLS_iCicloFieldsBookDD_BAL = New Core.BusinessLayer.CLS_iCicloFieldsBookDD_BAL
    Dim ProcesosEstacionBAL As Core.BusinessLayer.CLS_iCicloProcesosEstacionesBAL = New Core.BusinessLayer.CLS_iCicloProcesosEstacionesBAL

    'Entidades
    Dim CicloInfo As Core.EntityObjects.CLS_iCicloAutorizacionesInfo = New Core.EntityObjects.CLS_iCicloAutorizacionesInfo
    ' Estaciones
    Dim ListEstacionesInfo As List(Of Core.EntityObjects.CLS_iCicloConfigEstacionesInfo) = New List(Of Core.EntityObjects.CLS_iCicloConfigEstacionesInfo)
    Dim ListEstacionesEliminadasInfo As List(Of Core.EntityObjects.CLS_iCicloConfigEstacionesInfo) = New List(Of Core.EntityObjects.CLS_iCicloConfigEstacionesInfo)
    Dim ListEstacionesTMPInfo As List(Of Core.EntityObjects.CLS_iCicloConfigEstacionesInfo) = New List(Of Core.EntityObjects.CLS_iCicloConfigEstacionesInfo)
    'Grupos Firmantes
    Dim ListGruposFirmantesInfo As List(Of Core.EntityObjects.CLS_iCicloConfigGruposFirmantesInfo) = New List(Of Core.EntityObjects.CLS_iCicloConfigGruposFirmantesInfo)
    'Usuarios Firmantes
    Dim ListUsuariosFirmantesInfo As List(Of Core.EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo) = New List(Of Core.EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo)
    'Botones Proceso
    Dim ListBotonesProcesoInfo As List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo) = New List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)
    'Reglas
    Dim ListReglasInfo As List(Of Core.EntityObjects.CLS_iCicloReglasInfo) = New List(Of Core.EntityObjects.CLS_iCicloReglasInfo)
    Dim ListReglasEliminadosInfo As List(Of Core.EntityObjects.CLS_iCicloReglasInfo) = New List(Of Core.EntityObjects.CLS_iCicloReglasInfo)
    'Procesos Ciclo
    Dim ListaProcesosCicloInfo As List(Of Core.EntityObjects.CLS_iCicloProcesosInfo) = New List(Of Core.EntityObjects.CLS_iCicloProcesosInfo)
    Dim ListaProcesosCicloEliminadosInfo As List(Of Core.EntityObjects.CLS_iCicloProcesosInfo) = New List(Of Core.EntityObjects.CLS_iCicloProcesosInfo)
    'Campos Libro
    Dim ListFieldsBookInfo As List(Of Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info) = New List(Of Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info)
    Dim ListFieldsBookEliminadosInfo As List(Of Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info) = New List(Of Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info)
    'Procesos Estaciones
    Dim ListProcesosEstacionesInfo As List(Of Core.EntityObjects.CLS_iCicloProcesosEstacionesInfo) = New List(Of Core.EntityObjects.CLS_iCicloProcesosEstacionesInfo)
    Dim ListProcesosEstacionesEliminadosInfo As List(Of Core.EntityObjects.CLS_iCicloProcesosEstacionesInfo) = New List(Of Core.EntityObjects.CLS_iCicloProcesosEstacionesInfo)
    'Regla
    Dim ReglaInfo As Core.EntityObjects.CLS_iCicloReglasInfo = New Core.EntityObjects.CLS_iCicloReglasInfo
    'Nuevo proceso
    Dim NuevoProcesoInfo As Core.EntityObjects.CLS_iCicloProcesosInfo = New Core.EntityObjects.CLS_iCicloProcesosInfo
    'Nuevo proceso estación
    Dim NuevoProcesoEstacionInfo As Core.EntityObjects.CLS_iCicloProcesosEstacionesInfo = New Core.EntityObjects.CLS_iCicloProcesosEstacionesInfo

    Dim ClaveEstacion As String = ""
    Dim OrdenEntrega As Integer = 0
    Dim Seleccion As Boolean = False
    Dim NuevoProceso As Boolean = False
    Dim ModificarProceso As Boolean = False
    Dim ProcesoFinalizado As Boolean = False
    Dim NuevoCampo As Boolean = False
    Dim ModificarCampo As Boolean = False

    Dim NuevoProcesoE As Boolean = False
    Dim ModificarProcesoE As Boolean = False
    Dim x_Location As Integer = 50
    Dim y_Location As Integer = 50
    Dim Item_Height As Integer = 100
    Dim Item_Width As Integer = 200
    Dim ArrowCount As Integer = 1
    Dim RectangleCount As Integer = 1
    Dim Cx_Location As Integer = 50
    Dim Cy_Location As Integer = 50
    Dim stilo As Integer = 1


    Dim BotonBackspace As Boolean = False
    Dim ClaveEstacionE As String = ""
    Dim SeleccionE As Boolean = False
    Dim CancelarProcesoE As Boolean = False


    Public Sub New()
        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub

    'Limpiar los recursos usados.

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


End Class
