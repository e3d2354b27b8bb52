Partial Public Class SignerGroupsForm
    Inherits WinForms.eBookGeneralRibbonForm

    Dim EstacionBAL As New Core.BusinessLayer.CLS_iCicloConfigEstacionesBAL
    Dim GrupoFirmanteBAL As New Core.BusinessLayer.CLS_iCicloConfigGruposFirmantesBAL
    Dim UsuariosFirmantesBAL As New Core.BusinessLayer.CLS_iCicloConfigUsuariosFirmantesBAL
    Dim GruposProcesosBAL As New Core.BusinessLayer.CLS_iCicloGrupoProcesoBAL
    Dim ReportBAL As New CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL

    Dim GrupoFirmanteInfo As New Core.EntityObjects.CLS_iCicloConfigGruposFirmantesInfo

    Public ListGruposProcesos As New List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)
    Public ListGruposFirmantes As New List(Of Core.EntityObjects.CLS_iCicloConfigGruposFirmantesInfo)
    Public ListUsuariosFirmantes As New List(Of Core.EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo)

    ''' <summary>
    ''' Records marked for removal are held here, apart from the working lists above, until saved.
    ''' </summary>
    Public ListGruposProcesosEliminar As New List(Of Core.EntityObjects.CLS_iCicloGrupoProcesoInfo)
    Public ListGruposFirmantesEliminar As New List(Of Core.EntityObjects.CLS_iCicloConfigGruposFirmantesInfo)
    Public ListUsuariosFirmantesEliminar As New List(Of Core.EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo)

    Dim BackEstacion As Boolean = False
    Dim NextEstacion As Boolean = False

    ' Para mostrar el @ de seleccion de grupos
    Dim TempGridCheckMarkGruposFirmantes As New WinForms.Common.GridCheckBoxRowSelector
    ' Para mostrar el @ de seleccion de usuarios
    Dim TempGridCheckMarkUsuariosFirmantes As New WinForms.Common.GridCheckBoxRowSelector
    ' Para mostrar el @ de seleccion de grupos de Procesos
    Dim TempGridCheckMarkProcesosGrupos As New WinForms.Common.GridCheckBoxRowSelector

    Dim ModificarGrupo As Boolean = False
    ' Nuevo Grupo Firmante
    Dim NuevoGrupo As Boolean = False
    Dim CancelarGrupo As Boolean = False

    Dim SeleccionUsuarios As Boolean = False

    Dim SeleccionProcesos As Boolean = False

    ''' <summary>
    ''' Any later code in this constructor must follow InitializeComponent, which creates the
    ''' designer controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Finally makes the base Dispose run even when disposing the components throws, so the
        ' form's own resources are still released.
        Try
            ' Components are disposed only on an explicit Dispose call; components stays Nothing
            ' when the designer added none that need it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
