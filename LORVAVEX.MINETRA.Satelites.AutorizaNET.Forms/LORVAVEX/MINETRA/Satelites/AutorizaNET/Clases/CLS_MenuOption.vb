' Maps a menu option key to an AutorizaNET action and runs it: opening configuration, inbox,
' history, diagram or install forms, checking table structure, or installing and removing the
' Windows service. PerformOption first calls CheckService, then picks a branch by the trimmed,
' upper-cased key. Branches that need input read it from ParameterList. The CHKAUTO branch runs
' the table check without a window and reports progress over a named pipe before ending the
' process. Errors from any branch reach PerformOption's outer handler and are shown in a message
' box.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.Databases.SQLServer
Imports LORVAVEX.MINETRA.Office.CoreFoundation.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataAccessObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Asistente
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Buzon
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Buzon.Historial
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.SEGURIDAD

Namespace Global.LORVAVEX.MINETRA.Satelites.AutorizaNET.Clases
Public Class CLS_MenuOption
    Inherits BaseMenuOptions
    Sub New(MenuOptionKeys As String)
        MyBase.New(MenuOptionKeys)
    End Sub

    Public OptionParameters As Specialized.StringCollection

    Public Overrides Sub PerformOption()
        Dim errorString As String = String.Empty
        Try
            CheckService()
            ' Matching ignores case and surrounding spaces, so " caai " runs the CAAI branch.
            ' CheckService runs first, so for most keys a missing service opens the install wizard
            ' before the chosen action.
            Select Case OptionKeys.Trim.ToUpper
                Case "CAAA"
                    ' Ejecuta verificación de tablas
                    ExecuteCHK()
                Case "CAAB"
                    Dim frm As New CycleConfigForm
                    frm.ShowDialog()
                Case "CAAC"
                    Dim frm As New DocumentInboxForm
                    frm.Supervisor = False
                    frm.ShowDialog()
                ' Shows the first parameter, or an empty text when no parameters were passed.
                Case "XML"
                    Dim valor As String = ""
                    If Me.ParameterList.Count > 0 Then
                        valor = Me.ParameterList(0)
                    End If
                    MessageBox.Show(valor, "XML", MessageBoxButtons.OK)
                ' Unlike the XML branch, the fallback text here is a fixed message rather than an
                ' empty string.
                Case "PDF"
                    Dim valor As String = "PRUEBA PDF"
                    If Me.ParameterList.Count > 0 Then
                        valor = Me.ParameterList(0)
                    End If
                    MessageBox.Show(valor, "PDF", MessageBoxButtons.OK)
                Case "CAAD"
                Case "CAAE"
                    Dim frm As New CycleHistoryForm
                    frm.ShowDialog()
                Case "CAAF"
                    Try
                        ' Exit Sub inside this inner Try returns from PerformOption itself.
                        ' Exceptions here are reported locally and do not reach the outer handler.
                        If MessageBox.Show("Desea instalar el servicio?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            If MOD_General.IsServiceInstalled(MOD_General.ServiceName) Then
                                MessageBox.Show("El servicio de AutorizaNET ya esta instalado en su sistema.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If

                            Dim frm As New Forms.Asistente.InstallWizardForm
                            frm.ShowDialog()
                        Else
                            MessageBox.Show("Instalacion cancelada", "Instalar", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Catch ex As Exception
                        MessageBox.Show(String.Format("BarButtonItemInstalar_ItemClick: {0}", ex.Message), "Instalar", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Case "CAAG"
                    Try
                        If MessageBox.Show("Desea desinstalar el servicio?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            If Not MOD_General.IsServiceInstalled(MOD_General.ServiceName) Then
                                MessageBox.Show("El servicio de AutorizaNET no esta instalado en su sistema.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If

                            ' Para eliminar un servicio, primero se detiene y luego se elimina.
                            MOD_General.StopService()
                            ' The "runas" verb starts cmd.exe through the shell with an elevation
                            ' request. Process.Start does not wait for sc delete to finish, hence
                            ' the pause that follows.
                            Process.Start(New ProcessStartInfo With {.Verb = "runas", .FileName = "cmd.exe", .Arguments = String.Format("/C sc delete {0}", MOD_General.ServiceName)})
                            ' Gives sc delete about one second before the service is checked
                            ' again. If deletion is slower, the failure message is shown even
                            ' though removal may still complete.
                            Threading.Thread.Sleep(1000)
                            ' Verificamos que el servicio no exista
                            If MOD_General.IsServiceInstalled(MOD_General.ServiceName) Then
                                MessageBox.Show("El Servicio no se ha desinstalado correctamente. Favor de reintentar..", "Desinstalar", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                MessageBox.Show("El Servicio se ha desinstalado correctamente.", "Desinstalar", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Else
                            MessageBox.Show("Desinstalacion cancelada", "Instalar", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Catch ex As Exception
                        MessageBox.Show(String.Format("BarButtonItemDesinstalar_ItemClick: {0}", ex.Message), "Instalar", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Case "CAAH"
                    ' A user who is not a supervisor gets an error naming their login, and no
                    ' inbox opens.
                    If ValidateSupervisor() Then
                        Dim frm As New DocumentInboxForm
                        frm.Text = "Bandeja de Entrada Supervisor"
                        frm.Supervisor = True
                        frm.ShowDialog()
                    Else
                        MessageBox.Show(String.Format("El usuario [{0}] no es un supervisor", gUsuario.Login), "Bandeja Supervisor", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Case "CAAI"
                    Dim claveCiclo As String = ""
                    ' The cycle key comes from the first parameter. With none, PerformDiagram gets
                    ' an empty string and shows its own "not received" message.
                    If Me.ParameterList.Count > 0 Then
                        claveCiclo = Me.ParameterList(0)
                    End If
                    PerformDiagram(claveCiclo)
                Case "X"
                    Dim lobjDAO As New CLS_iCicloDocumentosPendientesBAL
                    Dim lobjAUDAO As New CLS_iCicloIntemedioBAL

                    Dim lobjCdDAO As New CLS_EstatusDocumentosDigitalesBAL
                    Dim lobjAutoBita As New CLS_iCicloBitacoraBAL

                    lobjDAO.ConfirmSignCycleDocument()

                ' This key runs without user interaction and terminates the process when done (see
                ' ChkAuto).
                Case "CHKAUTO"
                    ChkAuto()
                Case Else
                    MessageBox.Show("AutorizaNET.EXE Opción seleccionada no existe.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
        Catch vError As Exception
            ' Keeps at most the first 10000 characters of the message before it is shown.
            errorString = Mid(vError.Message.ToString, 1, 10000)
            MessageBox.Show("CheckAndPerformAppParams:" & errorString, "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then runs the structure check while a modeless progress form bound to
    ''' the checker's ProgressTable is open. The completion message appears only when
    ''' ExecuteAssemblyBookStructure returns a positive count.
    ''' </summary>
    Private Function ExecuteCHK() As Boolean
        Dim vProgressForm As xFrmProgress = Nothing
        Dim vResult As Boolean = False
        Try
            If MessageBox.Show("Con este proceso verificará la estructura de las tablas que usa el Módulo de Ciclo de firmas. El proceso puede tardar un par de minutos. ¿Confirma que desea ejecutar el proceso de verificación de tablas?", _
                               "Pregunta", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim vCFSB As New CHK_CicloFirmas
                vProgressForm = New xFrmProgress(vCFSB.ProgressTable)
                vProgressForm.Show()
                If vCFSB.ExecuteAssemblyBookStructure > 0 Then
                    MessageBox.Show("Proceso terminado.", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            ' Rethrows with the message only, so PerformOption's outer handler shows it under the
            ' "CheckAndPerformAppParams" prefix.
            Throw New Exception(ex.Message)
        Finally
            ' Disposing in Finally closes the progress form whether the check succeeds, fails or
            ' is declined.
            If (Not vProgressForm Is Nothing) Then vProgressForm.Dispose()
        End Try
        Return vResult
    End Function

    ''' <summary>
    ''' Valida si el login del usuario en sesión pertence a un supervisor
    ''' según el catálogo
    ''' </summary>
    Private Function ValidateSupervisor() As Boolean
        ' Loads the full authorization list and compares each entry's Supervisor value with the
        ' session user's initials. The first match returns True, and an empty list returns False.
        Try
            Dim lobjBoss As New CLS_iCicloAutorizacionesBAL
            Dim lbossInitials As String = gUsuario.Iniciales
            Dim lobjBossList As List(Of CLS_iCicloAutorizacionesInfo) = lobjBoss.GetEntityObjectList
            For Each lobjBossInfo As CLS_iCicloAutorizacionesInfo In lobjBossList
                If lobjBossInfo.Supervisor = lbossInitials Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Throw New Exception(String.Format("ValidateSupervisor: {0}", ex.Message))
        End Try
    End Function

    Private Function CheckService()
        Try
            ' CAAF is exempt because it handles installation itself, and CHKAUTO is exempt because
            ' it must run without opening any form. Because the operator is And rather than
            ' AndAlso, IsServiceInstalled is called even for those two keys.
            If Not MOD_General.IsServiceInstalled(MOD_General.ServiceName) And Not OptionKeys.Trim.ToUpper = "CAAF" And Not OptionKeys.Trim.ToUpper = "CHKAUTO" Then
                Dim frm As New Forms.Asistente.InstallWizardForm
                frm.ShowDialog()
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CheckService: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Constructo del diagrama si hay alguno disponible y la información del ciclo con esa clave es recupeada
    ''' </summary>
    ''' <param name="ClaveCiclo">Clave de autorización</param>
    Private Sub PerformDiagram(ClaveCiclo As String)
        Try
            ' Both Nothing and an empty key stop here with an information message.
            If String.IsNullOrEmpty(ClaveCiclo) Then
                MessageBox.Show("No se recibió la clave del ciclo.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim lcicloEO As CLS_iCicloAutorizacionesInfo = New CLS_iCicloAutorizacionesBAL().GetEntityObjectByClaveCiclo(ClaveCiclo)
            ' An Id of 0 counts as "not found", just like a Nothing result.
            If lcicloEO Is Nothing OrElse lcicloEO.Id = 0 Then
                MessageBox.Show(String.Format("No se encontró información del ciclo con clave [{0}].", ClaveCiclo), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim mydiagram As DevExpress.XtraDiagram.DiagramControl = New DevExpress.XtraDiagram.DiagramControl
            ' The diagram is built by MOD_General.GetDiagram from the cycle's key and name, and
            ' the result replaces the control created on the line above.
            mydiagram = MOD_General.GetDiagram(lcicloEO.Clave, lcicloEO.Nombre)
            Dim frm As New DiagramForm
            frm.DiagramControl = mydiagram
            frm.ClaveCiclo = lcicloEO.Clave
            frm.NombreCiclo = lcicloEO.Nombre
            frm.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(String.Format("PerformDiagram: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' The pipe is set by ChkAuto and used by SendMessage, so SendMessage relies on ChkAuto having
    ''' created it first.
    ''' </summary>
    Private namedPipeClientStream As IO.Pipes.NamedPipeClientStream
    ''' <summary>
    ''' With the single-argument constructor, this pipe name is looked up on the local machine.
    ''' </summary>
    Private Const Server As String = "ConnectionServer"

    ''' <summary>
    ''' Connects to the named pipe, subscribes to progress events and then runs the structure check,
    ''' so every progress step is written to the pipe. Connect blocks until a pipe server is
    ''' available. The handler is attached before ExecuteAssemblyBookStructure runs, so early
    ''' progress events are not missed.
    ''' </summary>
    Private Sub ChkAuto()
        Try
            namedPipeClientStream = New IO.Pipes.NamedPipeClientStream(Server)
            Dim vCFSB As New CHK_CicloFirmas
            namedPipeClientStream.Connect()
            AddHandler vCFSB.ProgressPercent, AddressOf ProgressPerce
            vCFSB.ExecuteAssemblyBookStructure()
        Catch ex As Exception

            ' Errors go to the pipe prefixed with "[ERROR]:" instead of a message box, since this
            ' branch shows no UI.
            SendMessage(String.Format("[ERROR]:{0}", ex.Message))
        Finally
            ' Ends the whole process with exit code 0 on every path, success or error, so the
            ' calling side has to read the pipe text to tell the outcome.
            Environment.Exit(0)
        End Try
    End Sub

    Private Sub ProgressPerce(porcentaje As Integer)
        ' At 45 percent, for example, this sends "[PROGRESS]45". No separator is added, so the
        ' reader must split consecutive messages by their prefixes.
        SendMessage("[PROGRESS]" + porcentaje.ToString)
    End Sub

    Private Sub SendMessage(Message As String)
        ' Encodes the message as ASCII before writing, so any non-ASCII character in an exception
        ' message becomes "?" on the pipe.
        Dim Dataota As Byte() = System.Text.Encoding.ASCII.GetBytes(Message)
        namedPipeClientStream.Write(Dataota, 0, Dataota.Length)
    End Sub

End Class
End Namespace
