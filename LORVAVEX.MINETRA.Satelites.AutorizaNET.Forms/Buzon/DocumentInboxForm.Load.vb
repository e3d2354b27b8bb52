' Builds an inbox of documents grouped by authorization cycle in a ribbon form. Load builds the
' navigation bar from the general summary table, wires the business-layer callback, attaches a
' check-box selector to the documents grid and shows the signing buttons to supervisors. Choosing
' a navbar group then loads that cycle's record, sets the refresh timer and passes the group's
' name, section, tag and a header caption to ExecGroup. Supervisor must be set before Load runs,
' since Load reads it for the summary query and for the buttons.
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.PROCNASA.Controls
Imports LORVAVEX.MINETRA.WinForms.Common
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraPrinting
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports DevExpress.XtraNavBar
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports MinetraCore
Imports LORVAVEX.MINETRA.WinForms.Lenguage

Namespace Buzon
Partial Public Class DocumentInboxForm
    Inherits eBookGeneralRibbonForm

    Private WithEvents navBar As DevExpress.XtraNavBar.NavBarControl
    Private WithEvents pcMain As DevExpress.XtraEditors.PanelControl

    'Declaracion de la logica de negocios a utilizar

    'Seleccion de registros

    'Administrador Carga de Datos

    'Contenedores de datos

    'Variables utiles

    Public Property Supervisor() As Boolean
        Get
            Return Me._Supervisor
        End Get
        Set(ByVal value As Boolean)
            Me._Supervisor = value
        End Set
    End Property

    Private Sub DocumentInboxForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.FormNameBarStaticItem.Caption = Me.Name
            Me.Splash = New CTRL_LoadingSplash(Me)

            'Obtención de la instancia del proceso
            Dim curProcessInstance As CLS_LorvavexProcess_Info = GetProcess()

            'Asignación de la logica de negocios
            BuzonBAL = New Core.BusinessLayer.Procesos.CLS_Buzon(curProcessInstance)
            ' The callback handler is attached to the new business-layer instance each time Load
            ' runs.
            AddHandler BuzonBAL.OnCallback, AddressOf CallBack_GralCallBack

            ' The summary is queried with the Supervisor flag, so the groups CreateGroup builds
            ' depend on that flag.
            _generalSummaryTable = ResumenBAL.GetResumenTotalGeneral(Supervisor)
            CreateGroup(navBar, _generalSummaryTable)

            Me.TempGridCheckMarksSelection = New GridCheckBoxRowSelector(Me.GridViewDocumentos)

            ' When Supervisor is false these four buttons are left with whatever visibility they
            ' already had.
            If Supervisor Then
                BarButtonItemFirmar.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                BarButtonItemRechazar.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                BarButtonItemConfirmar.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                BarButtonItemEnteradoRechazo.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            End If
        Catch ex As Exception
            ' Any failure is shown in a message box and swallowed, so the form still opens,
            ' possibly with an empty navbar.
            MessageBox.Show(String.Format("DocumentInboxForm_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Al cambiar el grupo activo del navbar, se ejecutan las acciones para recargar la cuadricula al presionar por primera vez el boton
    ''' </summary>
    Private Sub navBar_ActiveGroupChanged(sender As Object, e As DevExpress.XtraNavBar.NavBarGroupEventArgs) Handles navBar.ActiveGroupChanged
        Try
            Dim NameSupervisor As String = ""
            ' Finds the first item named "DP" whose Tag matches the group name; its caption
            ' becomes the header's second line, or stays empty if none matches.
            For i As Integer = 0 To navBar.Items.Count() - 1
                If navBar.Items.Item(i).Name = "DP" And navBar.Items.Item(i).Tag = e.Group.Name Then
                    NameSupervisor = navBar.Items.Item(i).Caption
                    Exit For
                End If
            Next

            SeccionSeleccionada = CLS_EnumInfo.Seccion.AMD

            CicloActivo = e.Group.Name
            NombreCiclo = e.Group.Caption
            Dim EntCiclo As CLS_iCicloAutorizacionesInfo = New BusinessLayer.CLS_iCicloAutorizacionesBAL().GetEntityObjectByClaveCiclo(CicloActivo)

            ' A value of zero or less turns the timer off for this cycle.
            If EntCiclo.ActualizarCada > 0 Then
                Me.TimerActualizar.Enabled = True
                ' ActualizarCada is in minutes, so a value of 5 gives 5 × 60 × 1000 = 300000
                ' milliseconds.
                Me.TimerActualizar.Interval = (EntCiclo.ActualizarCada * 60) * 1000
            Else
                Me.TimerActualizar.Enabled = False
            End If

            ' The flag is set before ExecGroup so that call sees it as true.
            PresionarGrupo = True
            ' CInt throws if the group's Tag is not numeric, and the Catch below reports it.
            ExecGroup(e.Group.Name, CLS_EnumInfo.Seccion.AMD, CInt(e.Group.Tag), $"CICLO: {e.Group.Caption}{vbCrLf}{NameSupervisor}")
        Catch ex As Exception
            MessageBox.Show(String.Format("navBar_ActiveGroupChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
End Namespace
