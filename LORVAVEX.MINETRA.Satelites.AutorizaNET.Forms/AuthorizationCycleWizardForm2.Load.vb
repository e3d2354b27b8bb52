' Prepares the authorization cycle wizard when it opens and checks the cycle key the user types.
' Load builds the CLS_CicloAutorizacion worker from the current process. It binds the station
' list, sorted by OrdenEstacion, to both the grid and the tree list, and fills the two type combos
' from the Tipoproceso enum names. In Modificar or Visualizacion mode it fetches and loads the
' existing cycle by CicloEstacion, and Visualizacion also locks the controls. Key validation uses
' ErroresCiclo in two steps: Validating records which rule failed, then InvalidValue turns it into
' a message and clears it.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraNavBar
Imports LORVAVEX.MINETRA.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.PROCNASA.Controls

Partial Public Class AuthorizationCycleWizardForm2
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    ''' <summary>
    ''' Must be set before the form loads, because Load reads it to decide whether to start a new
    ''' cycle or load an existing one.
    ''' </summary>
    Public Property AccionPrincipal As CLS_EnumInfo.AccionesCiclo
    ''' <summary>
    ''' Cycle key that Load uses to fetch the existing cycle in Modificar and Visualizacion modes.
    ''' </summary>
    Public Property CicloEstacion As String

    Private Sub AuthorizationCycleWizardForm2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormNameBarStaticItem.Caption = Name
        Splash = New CTRL_LoadingSplash(Me)

        Dim proceso As CLS_LorvavexProcess_Info = GetProcess()

        CicloAutorizacion = New CLS_CicloAutorizacion(proceso)
        ' Callbacks raised by the cycle worker are routed to CallBack_GralCallBack.
        AddHandler CicloAutorizacion.OnCallback, AddressOf CallBack_GralCallBack

        ' The list is sorted before binding so stations appear in OrdenEstacion order, and the
        ' same sorted list is later bound to the tree list as well.
        ListEstacionesInfo = ListEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion).ToList()
        GridControlEstaciones.DataSource = ListEstacionesInfo

        TempGridCheckMarkEstaciones = New GridCheckBoxRowSelector(GridViewEstaciones)

        TempGridCheckMarkReglas = New GridCheckBoxRowSelector(GridViewReglas)

        TempGridCheckMarkProcesos = New GridCheckBoxRowSelector(GridViewProcesos)

        TempGridCheckMarkCampos = New GridCheckBoxRowSelector(GridViewCampos)

        TempGridCheckMarkProcessE = New GridCheckBoxRowSelector(GridViewProcessE)

        ErroresCiclo = Nothing
        ' The minutes editor starts with a default value of 5.
        TextEditMinutos.EditValue = 5
        Dim fieldNames As String() = [Enum].GetNames(GetType(CLS_EnumInfo.Tipoproceso))
        If fieldNames IsNot Nothing Then
            If fieldNames.Length > 0 Then
                For Each tipo As String In fieldNames
                    ComboBoxEditTipo.Properties.Items.Add(tipo)
                    ComboBoxEditTipoE.Properties.Items.Add(tipo)
                Next
                ' Index 0 is selected only inside the length check, so this never runs when the
                ' item lists are empty.
                ComboBoxEditTipo.SelectedIndex = 0
                ComboBoxEditTipoE.SelectedIndex = 0
            End If
        End If

        ' An existing cycle's key cannot be edited, so its key editor and book button are disabled
        ' before the cycle is loaded.
        If AccionPrincipal = CLS_EnumInfo.AccionesCiclo.Modificar Or AccionPrincipal = CLS_EnumInfo.AccionesCiclo.Visualizacion Then
            TextEditClaveCiclo.Enabled = False
            ButtonEditBook.Enabled = False

            CicloInfo = CicloBAL.GetEntityObjectByClaveCiclo(CicloEstacion)
            LoadCiclo()

            LoadDataCycle()
        End If

        If AccionPrincipal = CLS_EnumInfo.AccionesCiclo.Visualizacion Then
            LockControls()
        End If

        TreeListEstaciones.DataSource = ListEstacionesInfo

    End Sub


    Private Sub ButtonEditBook_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEditBook.ButtonPressed
        Try
            ' In view mode the book button does nothing, even if it is enabled again.
            If AccionPrincipal <> CLS_EnumInfo.AccionesCiclo.Visualizacion Then
                BookHelp(sender)

            End If
        Catch ex As Exception
            MessageBox.Show($"ButtonEditBook_ButtonPressed: {ex.Message}", "Información", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub TextEditClaveCiclo_Validating(sender As Object, e As CancelEventArgs) Handles TextEditClaveCiclo.Validating
        Try

            ' CicloInfo.Id is passed along with the typed key. A false result cancels leaving the
            ' editor and records ClaveDuplicada for the InvalidValue handler.
            If Not CicloBAL.ValidateStationKey(CStr(TextEditClaveCiclo.EditValue), CicloInfo.Id) Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveDuplicada
                Exit Sub
            ElseIf Char.IsDigit(CChar(Mid(CStr(TextEditClaveCiclo.EditValue), 1, 1))) Or Mid(CStr(TextEditClaveCiclo.EditValue), 1, 1) = "_" Then
                e.Cancel = True
                ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveIniciaLetra
                Exit Sub
            Else
                e.Cancel = False
            End If

        Catch ex As Exception
            MessageBox.Show($"TextEditClaveCiclo_Validating: {ex.Message}", "Información", MessageBoxButtons.OK)
        End Try
    End Sub


    Private Sub TextEditClaveCiclo_InvalidValue(sender As Object, e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles TextEditClaveCiclo.InvalidValue
        Try
            ' Uses the error recorded by Validating, then resets ErroresCiclo to Nothing so an old
            ' reason is not shown on the next failure.
            If ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveDuplicada Then
                e.ErrorText = "Clave ya existente"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.ClaveIniciaLetra Then
                e.ErrorText = "La clave debe Iniciar con letra"
                ErroresCiclo = Nothing
            ElseIf ErroresCiclo = CLS_EnumInfo.TiposErrores.MinimoSeisCaracteres Then
                e.ErrorText = "Tamaño minimo 6 caracteres"
                ErroresCiclo = Nothing
            End If

        Catch ex As Exception
            MessageBox.Show($"TextEditClaveCiclo_InvalidValue: {ex.Message}", "Información", MessageBoxButtons.OK)
        End Try
    End Sub


End Class
