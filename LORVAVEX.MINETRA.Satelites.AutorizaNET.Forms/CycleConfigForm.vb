' Lists authorization cycles in a grid whose rows are picked with check boxes, and lets the user
' refresh, create, modify, view, delete, diagram or load documents for the checked cycles from
' ribbon buttons. Every list, load or delete request first passes the same three execution flags
' to the CLS_CicloAutorizacion object built in Load and then asks it to run. Results come back
' through CallBack_GralCallBack, which binds the returned table to the grid, drives the loading
' splash and shows messages; the buttons never bind the grid themselves. Modifying a cycle marks
' it paused through CLS_iCicloAutorizacionesBAL while the wizard is open, and a Finally block
' clears the pause. Row selection comes from the selector bound to GridViewciclos in Load, so
' every handler depends on Load having run first.
Imports System.ComponentModel
Imports System.Runtime.Remoting
Imports DevExpress.XtraEditors
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataAdapters
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Controls
Imports LORVAVEX.MINETRA.WinForms.Common
Imports DevExpress.XtraDiagram
Imports DevExpress.XtraDiagram.Serializing.V1
Imports DevExpress.XtraDiagram.Commands

Public Class CycleConfigForm
    Inherits MINETRA.WinForms.eBookGeneralRibbonForm
    ''' <summary>
    ''' The instance created here is replaced in Load by one bound to GridViewciclos. Every button
    ''' handler reads the checked rows from that replacement through SelectedCount and
    ''' GetSelectedRow(index).
    ''' </summary>
    Private TempGridCheckMark As New MINETRA.WinForms.Common.GridCheckBoxRowSelector
    Private Splash As PROCNASA.Controls.CTRL_LoadingSplash
    ''' <summary>
    ''' Built in Load from GetProcess with CallBack_GralCallBack attached to OnCallback. The
    ''' handlers use no return value from its calls; grid data, splash changes and messages all
    ''' arrive through that callback.
    ''' </summary>
    Private CicloBAL As CLS_CicloAutorizacion
    ''' <summary>
    ''' Used only by the modify handler, to read a cycle by its key and to save its Pausado flag
    ''' before the wizard opens and after it closes.
    ''' </summary>
    Private iCicloBAL As New CLS_iCicloAutorizacionesBAL
    Private EstacionBAL As New CLS_iCicloConfigEstacionesBAL
    Private ListEstacionesInfo As New List(Of CLS_iCicloConfigEstacionesInfo)
    Private ListReglasInfo As New List(Of CLS_iCicloReglasInfo)
    Private ReglaBAL As New CLS_iCicloReglasBAL

#Region "Propiedades del diagrama"

    ''' <summary>
    ''' Replaced by the result of GetDiagram each time the diagram button runs, and that object is
    ''' handed to DiagramForm.
    ''' </summary>
    Private DiagramControl1 As New DiagramControl()
    Dim x_Location As Integer = 50
    Dim y_Location As Integer = 50
    Dim Item_Height As Integer = 100
    Dim Item_Width As Integer = 200
    Dim ArrowCount As Integer = 1
    Dim RectangleCount As Integer = 1
    Dim stilo As Integer = 1
#End Region
    ''' <summary>
    ''' Order matters here: the splash exists and the callback handler is attached before
    ''' GetCycleList, so the first list result and any loading steps reach the grid and the splash.
    ''' </summary>
    Private Sub CycleConfigForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormNameBarStaticItem.Caption = Me.Name

        Splash = New CTRL_LoadingSplash(Me)
        Dim LorvavexProcess As CLS_LorvavexProcess_Info = GetProcess()
        CicloBAL = New CLS_CicloAutorizacion(LorvavexProcess)
        AddHandler CicloBAL.OnCallback, AddressOf CallBack_GralCallBack
        ' Binds the check-box selector to the cycles grid view, replacing the unbound instance
        ' from the field initializer.
        TempGridCheckMark = New GridCheckBoxRowSelector(GridViewciclos)

        ' GetProcess sets ISAUTO True and FORM False, but these calls pass the opposite values
        ' after construction. The same three calls come before every CicloBAL request in this
        ' form.
        CicloBAL.SetIsAuto(False)
        CicloBAL.SetWithForm(True)
        CicloBAL.SetWithServer0(False)

        CicloBAL.GetCycleList()

    End Sub

    ''' <summary>
    ''' Re-sends the flags and asks for the list again; the grid changes only when the LOADONGRID
    ''' step arrives in the callback.
    ''' </summary>
    Private Sub BarButtonItemActualizar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemActualizar.ItemClick
        Try

            CicloBAL.SetIsAuto(False)
            CicloBAL.SetWithForm(True)
            CicloBAL.SetWithServer0(False)

            CicloBAL.GetCycleList()

        Catch ex As Exception
            MessageBox.Show($"BarButtonItemActualizar_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#Region "Acciones de la barra"

    ''' <summary>
    ''' Sends the keys of the checked cycles that are not yet executed to FirstLoadCycle as one
    ''' comma-separated string.
    ''' </summary>
    Private Sub BarButtonItemCarga_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemCarga.ItemClick
        Try
            Dim Fila As String = String.Empty
            Dim ClavesCiclos As String = String.Empty
            If TempGridCheckMark.SelectedCount > 0 Then
                ' Joins keys with commas, skipping executed rows. Example: checked rows A
                ' (Ejecutado False), B (True) and C (False) give "A,C".
                For i As Integer = 0 To TempGridCheckMark.SelectedCount - 1
                    Fila = CType(TempGridCheckMark.GetSelectedRow(i), DataRowView).Item("Clave")
                    Dim EstaEjecutada As Boolean = CType(TempGridCheckMark.GetSelectedRow(i), DataRowView).Item("Ejecutado")
                    If EstaEjecutada = False Then
                        If String.IsNullOrEmpty(ClavesCiclos) Then
                            ClavesCiclos = $"{Fila}"
                        Else
                            ClavesCiclos = $"{ClavesCiclos},{Fila}"
                        End If
                    End If

                Next
                ' An empty list here means every checked row was already executed, so the user is
                ' told so and nothing is loaded.
                If String.IsNullOrEmpty(ClavesCiclos) Then
                    MessageBox.Show("Ya sean ejecutado la importacion de documentos, de los ciclos seleccionados.", "Importar documento digitales", MessageBoxButtons.OK)
                Else
                    CicloBAL.SetIsAuto(False)
                    CicloBAL.SetWithForm(True)
                    CicloBAL.SetWithServer0(False)

                    ' The run is tagged as manual, unlike runs started with ISAUTO set.
                    CicloBAL.FirstLoadCycle(ClavesCiclos, CLS_EnumInfo.TipoEjecucion.Manual)
                End If
            Else
                MessageBox.Show("No se ha seleccionado un ciclo.", "Importar documento digitales", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show($"BarButtonItemCarga_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' The one-row and many-row branches differ only in the confirmation text; both build a
    ''' comma-separated key list and pass it to StarDeleteCycle.
    ''' </summary>
    Private Sub BarButtonItemEliminar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemEliminar.ItemClick
        Try
            Dim ClaveCiclo As String = String.Empty
            Dim ClavesCiclos As String = ""
            If TempGridCheckMark.SelectedCount = 0 Then
                MessageBox.Show("No se ha seleccionado un ciclo.", "Eliminar", MessageBoxButtons.OK)
                Return
            ElseIf TempGridCheckMark.SelectedCount = 1 Then
                Dim result As DialogResult = MessageBox.Show("¿Desea eliminar el ciclo seleccionado?", "Eliminar", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = DialogResult.Yes Then

                    For i As Integer = 0 To TempGridCheckMark.SelectedCount - 1
                        ClaveCiclo = CType(TempGridCheckMark.GetSelectedRow(i), DataRowView).Item("Clave")
                        ' Empty keys are dropped. Example: keys "A", "" and "C" give "A,C".
                        If Not String.IsNullOrEmpty(ClaveCiclo) Then
                            If String.IsNullOrEmpty(ClavesCiclos) Then
                                ClavesCiclos = ClaveCiclo
                            Else
                                ClavesCiclos = $"{ClavesCiclos},{ClaveCiclo}"
                            End If
                        End If
                    Next
                    ' If every checked key was empty, nothing is sent and no message appears.
                    If Not String.IsNullOrEmpty(ClavesCiclos) Then
                        CicloBAL.SetIsAuto(False)
                        CicloBAL.SetWithForm(True)
                        CicloBAL.SetWithServer0(False)

                        CicloBAL.StarDeleteCycle(ClavesCiclos)
                    End If
                End If
            Else
                Dim result As DialogResult = MessageBox.Show("¿Desea eliminar los ciclos seleccionados?", "Eliminar", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = DialogResult.Yes Then
                    For i As Integer = 0 To TempGridCheckMark.SelectedCount - 1
                        ClaveCiclo = CType(TempGridCheckMark.GetSelectedRow(i), DataRowView).Item("Clave")
                        If Not String.IsNullOrEmpty(ClaveCiclo) Then
                            If String.IsNullOrEmpty(ClavesCiclos) Then
                                ClavesCiclos = ClaveCiclo
                            Else
                                ClavesCiclos = $"{ClavesCiclos},{ClaveCiclo}"
                            End If
                        End If
                    Next
                    If Not String.IsNullOrEmpty(ClavesCiclos) Then
                        CicloBAL.SetIsAuto(False)
                        CicloBAL.SetWithForm(True)
                        CicloBAL.SetWithServer0(False)

                        CicloBAL.StarDeleteCycle(ClavesCiclos)
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show($"BarButtonItemEliminar_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the wizard in Alta mode. The list is requested again after the dialog closes, whatever
    ''' the user did in it.
    ''' </summary>
    Private Sub BarButtonItemNuevo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemNuevo.ItemClick
        Try
            Dim request = New AuthorizationCycleWizardForm2()
            request.AccionPrincipal = CLS_EnumInfo.AccionesCiclo.Alta
            request.ShowDialog()
            request.Dispose()

            CicloBAL.SetIsAuto(False)
            CicloBAL.SetWithForm(True)
            CicloBAL.SetWithServer0(False)

            CicloBAL.GetCycleList()
        Catch ex As Exception
            MessageBox.Show($"BarButtonItemNuevo_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' With exactly one checked cycle, refuses if ValidateActiveCycle reports it in use. Otherwise
    ''' saves it with Pausado True, opens the wizard in Modificar mode, then refreshes the list.
    ''' </summary>
    Private Sub BarButtonItemModificar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemModificar.ItemClick
        Dim Fila As DataRowView
        Dim ObjCicloEstacion As CLS_iCicloAutorizacionesInfo
        Dim DocumentoPendienteBal = New CLS_iCicloDocumentosPendientesBAL
        Dim ClaveCiclo As String = ""
        Dim Libro As String
        Try
            ' With no checked row, nothing is shown and only the Finally block runs, with an empty
            ' key.
            If TempGridCheckMark.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede modificar un ciclo ala vez.", "Modificar", MessageBoxButtons.OK)
                Return
            ElseIf TempGridCheckMark.SelectedCount = 1 Then
                Fila = TempGridCheckMark.GetSelectedRow(0)
                ClaveCiclo = CType(Fila, DataRowView).Item("Clave")
                Libro = CType(Fila, DataRowView).Item("DocumentoDigital")

                ' A True result blocks editing; the message asks the user to finish the cycle's
                ' pending documents first.
                Dim esActivo As Boolean = DocumentoPendienteBal.ValidateActiveCycle(ClaveCiclo)
                If esActivo = True Then
                    MessageBox.Show($"No se puede modificar el ciclo, ya que esta en uso{vbNewLine} finalice los documentos pendientes para poder modificar.", "Modificar", MessageBoxButtons.OK)
                    Return
                End If
                ' The cycle is saved as paused before the wizard opens, so it stays paused for the
                ' whole time it is being edited.
                ObjCicloEstacion = iCicloBAL.GetEntityObjectByClaveCiclo(ClaveCiclo)
                With ObjCicloEstacion
                    .Pausado = True
                End With
                iCicloBAL.Save(ObjCicloEstacion)
                Dim request = New AuthorizationCycleWizardForm2()
                request.CicloEstacion = ClaveCiclo
                request.AccionPrincipal = CLS_EnumInfo.AccionesCiclo.Modificar
                request.ShowDialog()
                request.Dispose()

                CicloBAL.SetIsAuto(False)
                CicloBAL.SetWithForm(True)
                CicloBAL.SetWithServer0(False)

                CicloBAL.GetCycleList()

            End If
        Catch ex As Exception
            MessageBox.Show($"BarButtonItemModificar_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        Finally
            ' Finally runs on every path, including the early Returns and exceptions. A cycle
            ' refused above as active is therefore still read again and saved with Pausado False.
            Dim CicloConfigEstacionID = iCicloBAL.GetEntityObjectByClaveCiclo(ClaveCiclo)
            ' An unknown key comes back as an empty object (Id 0), which Save would insert as a new cycle.
            If CicloConfigEstacionID IsNot Nothing AndAlso CicloConfigEstacionID.Id > 0 Then
                With CicloConfigEstacionID
                    .Pausado = False
                End With
                iCicloBAL.Save(CicloConfigEstacionID)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' For exactly one checked cycle, builds its diagram from key and name and shows it in
    ''' DiagramForm. With no checked row it does nothing.
    ''' </summary>
    Private Sub BarButtonItemDiagrama_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemDiagrama.ItemClick
        Try
            Dim ClaveCiclo As String = ""
            If TempGridCheckMark.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede visualizar el diagrama de un Ciclo a la vez.", "Ver Diagrama", MessageBoxButtons.OK)
                Return
            ElseIf TempGridCheckMark.SelectedCount = 1 Then
                ClaveCiclo = CType(TempGridCheckMark.GetSelectedRow(0), DataRowView).Item("Clave")
                Dim NombreCiclo As String = CType(TempGridCheckMark.GetSelectedRow(0), DataRowView).Item("Nombre")

                ' GetDiagram's result replaces the form-level DiagramControl1, and that same
                ' control is passed to the dialog.
                DiagramControl1 = GetDiagram(ClaveCiclo, NombreCiclo)
                Dim request = New DiagramForm()
                request.DiagramControl = DiagramControl1
                request.ClaveCiclo = ClaveCiclo
                request.NombreCiclo = NombreCiclo
                request.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show($"BarButtonItemDiagrama_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the wizard for the checked cycle in Visualizacion mode, then requests the list again
    ''' once the dialog closes.
    ''' </summary>
    Private Sub BarButtonItemVer_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemVer.ItemClick
        Dim Fila As DataRowView
        Dim ClaveCiclo As String = ""
        Dim Libro As String
        Try
            If TempGridCheckMark.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede Ver detalles de un ciclo ala vez.", "Modificar", MessageBoxButtons.OK)
                Return
            ElseIf TempGridCheckMark.SelectedCount = 1 Then
                Fila = TempGridCheckMark.GetSelectedRow(0)
                ClaveCiclo = CType(Fila, DataRowView).Item("Clave")
                Libro = CType(Fila, DataRowView).Item("DocumentoDigital")

                Dim request = New AuthorizationCycleWizardForm2()
                request.CicloEstacion = ClaveCiclo
                request.AccionPrincipal = CLS_EnumInfo.AccionesCiclo.Visualizacion
                request.ShowDialog()
                request.Dispose()

                CicloBAL.SetIsAuto(False)
                CicloBAL.SetWithForm(True)
                CicloBAL.SetWithServer0(False)

                CicloBAL.GetCycleList()
            End If
        Catch ex As Exception
            MessageBox.Show($"BarButtonItemModificar_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Shows CycleDetailsForm for one checked cycle by key and name. Unlike the wizard handlers, it
    ''' does not refresh the list afterwards.
    ''' </summary>
    Private Sub BarButtonItemDetalle_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemDetalle.ItemClick
        Try
            Dim ClaveCiclo As String = ""
            Dim NombreCiclo As String = ""
            If TempGridCheckMark.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede visualizar el detalle de un Ciclo a la vez.", "Detalles Ciclo", MessageBoxButtons.OK)
                Return
            ElseIf TempGridCheckMark.SelectedCount = 1 Then
                ClaveCiclo = CType(TempGridCheckMark.GetSelectedRow(0), DataRowView).Item("Clave")
                NombreCiclo = CType(TempGridCheckMark.GetSelectedRow(0), DataRowView).Item("Nombre")
                Dim request = New CycleDetailsForm()
                request.ClaveCiclo = ClaveCiclo
                request.NombreCiclo = NombreCiclo
                request.ShowDialog()
                request.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show($"BarButtonItemDetalle_ItemClick: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

#Region "CallBack del proceso"

    ''' <summary>
    ''' Runs for each OnCallback event raised by CicloBAL and acts on the step name the event
    ''' carries.
    ''' </summary>
    Private Sub CallBack_GralCallBack(sender As Object, e As BackgroundTask.CLS_BackgroundResponseInfo)
        Try
            ' Step names must match these strings exactly; any other step is ignored.
            Select Case e.StepCustom
                Case "SHOWLOADING"
                    Splash.Show(e.MssgGral, e.MssgDet)
                ' The grid takes the DataTable sent by the process as its data source, then
                ' refreshes and fits its columns.
                Case "LOADONGRID"
                    GridControlCiclos.DataSource = e.TableValue
                    GridControlCiclos.RefreshDataSource()
                    GridViewciclos.BestFitColumns()
                ' Sets the bar to 100 and repaints, then blocks the thread running the callback
                ' for one second before the completion message.
                Case "FINISHED"
                    Splash.SetProgressValue(100)
                    Splash.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    MessageBox.Show("Proceso finalizado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "HIDELOADING"
                    Splash.Hide()
                Case "SHOWMSSG"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "SHOWERROR"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' This case shows StrValue, while the SHOWMSSG and SHOWERROR cases show MssgGral.
                Case "ERROR"
                    MessageBox.Show(e.StrValue)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region


#Region " Proceso "
    ''' <summary>
    ''' Builds a new fixed process descriptor on each call. If building it throws, it shows the
    ''' error and returns Nothing, which Load passes straight to CLS_CicloAutorizacion.
    ''' </summary>
    Public Function GetProcess() As CLS_LorvavexProcess_Info
        Try
            Dim LorvavexProcess As New CLS_LorvavexProcess_Info
            With LorvavexProcess
                .Id = 1
                .PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1"
                .MODULE = "CicloDeAutorizaciones"
                .NAME = "Ciclo de Autorizaciones"
                .DESCRIPTION = "Configuracion de ciclo de autorizacion"
                .ISAUTO = True
                .SERVER0 = False
                .FORM = False
                ' The server endpoint fields are filled even though SERVER0 is False here and
                ' every request in this form also calls SetWithServer0(False).
                .SERVER0IP = "localhost"
                .SERVER0PORT = 3578
            End With
            Return LorvavexProcess
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function
#End Region
End Class
