Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Clases

Namespace Global.LORVAVEX.MINETRA.Satelites.AutorizaNET
''' <summary>
''' Arranque de AutorizaNET.EXE [OPCION [PARAMETRO ...]]: lee la configuración del programa, llena la del
''' framework y corre la opción indicada, o la ventana principal cuando no se indica ninguna.
''' </summary>
Module MOD_Main

#Region "Arranque"
    <STAThread>
    Public Sub Main(ByVal Args As String())
        Try
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            Configure(Forms.My.Settings.ConnectionString, Forms.My.Settings.ConnectionStringPass, Forms.My.Settings.Login)
            If Args.Length = 0 Then
                Application.Run(New Forms.AuthorizationCycleMenuForm)
            Else
                Dim Opcion As New CLS_MenuOption(Args(0))
                For Each Parametro As String In Args.Skip(1)
                    Opcion.ParameterList.Add(Parametro)
                Next
                Opcion.PerformOption()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("MOD_Main.Main: {0}", ex.Message), "AutorizaNET", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Llena la configuración del framework (conexiones del ERP) y el usuario en sesión.
    ''' </summary>
    Public Sub Configure(ByVal ConnectionString As String, ByVal ConnectionStringPass As String, ByVal Login As String)
        Try
            [GLOBAL].CONFIG = New CLS_CONFIG With {.SystemConnectionString = ConnectionString, .CONN_STRING_PASS = ConnectionStringPass}
            [GLOBAL].gUsuario = CLS_USUARIO.GetUsuarioByLogin_(Login)
            If [GLOBAL].gUsuario Is Nothing Then Throw New Exception(String.Format("El usuario [{0}] no existe.", Login))
        Catch ex As Exception
            Throw New Exception(String.Format("MOD_Main.Configure: {0}", ex.Message))
        End Try
    End Sub
#End Region

End Module
End Namespace
