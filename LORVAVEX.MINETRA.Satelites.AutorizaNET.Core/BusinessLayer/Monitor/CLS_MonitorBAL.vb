' Runs a background polling loop that, about once a second, queues a fixed set of eight
' document-cycle jobs onto the thread pool. StartMonitor creates a cancellation source and starts
' the loop on a long-running task, and StopMonitor cancels it. Each job has its own Boolean field
' that the loop sets before queuing the job and the job clears when it ends. While that field is
' set, later passes skip the job rather than queue another copy. Every job catches and logs its
' own errors, so one failing job does not stop the loop or the other jobs.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Monitor

Namespace BusinessLayer.Monitor

Public Class CLS_MonitorBAL

    ''' <summary>
    ''' Controls cancellation of the current loop and of every job it queues. It is Nothing before
    ''' the first StartMonitor and after StopMonitor, which is how StopMonitor tells whether
    ''' anything is running.
    ''' </summary>
    Private MonitoringTokenSource As System.Threading.CancellationTokenSource
    ''' <summary>
    ''' One flag per job. Each is True from the moment the loop queues that job until the job's
    ''' Finally block or its cancel continuation clears it, and while it is True the loop does not
    ''' queue that job.
    ''' </summary>
    Private CheckNewDigitalDocument As Boolean
    Private SignDocument As Boolean
    Private ConfirmSignDocument As Boolean
    Private TransferDocument As Boolean
    Private RejectDocument As Boolean
    Private ConfirmRejectDocument As Boolean
    Private ScaleDocument As Boolean
    Private UpdateInfoBitacora As Boolean

    Public Sub StartMonitor()
        ' The loop in Monitoring keeps the token it started with, so a loop that is already running
        ' is cancelled here and ends at its next check.
        If MonitoringTokenSource IsNot Nothing Then
            MonitoringTokenSource.Cancel()
            MonitoringTokenSource.Dispose()
        End If

        ' A new source is made on each start because a cancelled source cannot be reused. Passing
        ' the same token to StartNew means the loop never begins if cancellation comes before the
        ' task is scheduled.
        MonitoringTokenSource = New System.Threading.CancellationTokenSource()
        Dim token As System.Threading.CancellationToken = MonitoringTokenSource.Token
        ' LongRunning asks the scheduler for a dedicated thread, since the loop does not return
        ' while running and blocks in Thread.Sleep between passes.
        Threading.Tasks.Task.Factory.StartNew(Sub() Monitoring(token),
                                              token,
                                              System.Threading.Tasks.TaskCreationOptions.LongRunning,
                                              System.Threading.Tasks.TaskScheduler.Default)
    End Sub

    ''' <summary>
    ''' Cancelling stops the loop after its current pass and drops queued jobs that have not begun.
    ''' Jobs already running are not interrupted, because none of the job methods receives the
    ''' token. A second call does nothing and logs nothing, because the field is already Nothing.
    ''' </summary>
    Public Sub StopMonitor()
        If MonitoringTokenSource IsNot Nothing Then
            MonitoringTokenSource.Cancel()
            MonitoringTokenSource.Dispose()
            MonitoringTokenSource = Nothing

            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log("Monitor detenido", EventLogEntryType.Information, 0)
        End If
    End Sub

    Private Sub Monitoring(token As System.Threading.CancellationToken)
        ' The token is checked once per pass, so after cancellation the loop can still finish the
        ' current pass and its wait, up to about a second.
        While Not token.IsCancellationRequested
            ' Start of this pass, which TryToWaitASecond uses to pad the pass out to one second.
            Dim dtStart As Date = Date.Now

            Try
                If Not CheckNewDigitalDocument Then
                    ' The flag is set before the task is queued, so the next pass does not start a
                    ' second copy. The job's Finally block clears it when the run ends, or the continuation
                    ' when the job is cancelled before it starts.
                    CheckNewDigitalDocument = True

                    ' The OnlyOnCanceled continuation runs only if the job task is cancelled.
                    ' After a normal finish the continuation is itself cancelled, and the job's
                    ' own Finally has already cleared the flag.
                    Threading.Tasks.Task.Factory.StartNew(Sub()
                                                              CheckAuthorizationCycles()
                                                          End Sub, token).ContinueWith(Sub(t) CheckNewDigitalDocument = False, Threading.Tasks.TaskContinuationOptions.OnlyOnCanceled)
                End If

                ' The remaining jobs follow the same pattern, each with its own flag, so a slow
                ' job delays only its own next run and not the others.
                If Not SignDocument Then
                    SignDocument = True

                    Threading.Tasks.Task.Factory.StartNew(Sub()
                                                              SignCycleDocument()
                                                          End Sub, token).ContinueWith(Sub(t) SignDocument = False, Threading.Tasks.TaskContinuationOptions.OnlyOnCanceled)
                End If

                If Not ConfirmSignDocument Then
                    ConfirmSignDocument = True

                    Threading.Tasks.Task.Factory.StartNew(Sub()
                                                              ConfirmSignCycleDocument()
                                                          End Sub, token).ContinueWith(Sub(t) ConfirmSignDocument = False, Threading.Tasks.TaskContinuationOptions.OnlyOnCanceled)
                End If


                If Not TransferDocument Then
                    TransferDocument = True

                    Threading.Tasks.Task.Factory.StartNew(Sub()
                                                              TransferPendingDocuments()
                                                          End Sub, token).ContinueWith(Sub(t) TransferDocument = False, Threading.Tasks.TaskContinuationOptions.OnlyOnCanceled)
                End If


                If Not RejectDocument Then
                    RejectDocument = True

                    Threading.Tasks.Task.Factory.StartNew(Sub()
                                                              RejectPendingDocument()
                                                          End Sub, token).ContinueWith(Sub(t) RejectDocument = False, Threading.Tasks.TaskContinuationOptions.OnlyOnCanceled)
                End If

                If Not ConfirmRejectDocument Then
                    ConfirmRejectDocument = True

                    Threading.Tasks.Task.Factory.StartNew(Sub()
                                                              ConfirmRejectCyclesDocument()
                                                          End Sub, token).ContinueWith(Sub(t) ConfirmRejectDocument = False, Threading.Tasks.TaskContinuationOptions.OnlyOnCanceled)
                End If

                If Not ScaleDocument Then
                    ScaleDocument = True

                    Threading.Tasks.Task.Factory.StartNew(Sub()
                                                              ScaleSignDocument()
                                                          End Sub, token).ContinueWith(Sub(t) ScaleDocument = False, Threading.Tasks.TaskContinuationOptions.OnlyOnCanceled)
                End If

                If Not UpdateInfoBitacora Then
                    UpdateInfoBitacora = True

                    Threading.Tasks.Task.Factory.StartNew(Sub()
                                                              UpdateInfoDocumentBitacora()
                                                          End Sub, token).ContinueWith(Sub(t) UpdateInfoBitacora = False, Threading.Tasks.TaskContinuationOptions.OnlyOnCanceled)
                End If

            Catch ex As Exception
                ' Each job catches its own exceptions inside its task, so this catch sees only
                ' errors raised on the loop thread while queuing.
                LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("Monitoring: {0}", ex.Message), EventLogEntryType.Error, 0)
            Finally
                ' Waiting in Finally keeps the one-second pacing even when a pass throws.
                TryToWaitASecond(dtStart)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Sleeps for what remains of one second since startTime and returns that number of
    ''' milliseconds, which Monitoring ignores. Example: a pass that took 230 ms gives 1000 - 230 =
    ''' 770 ms of sleep. A pass that took 1500 ms gives -500, which is raised to the 1 ms floor, so
    ''' the loop always yields briefly.
    ''' </summary>
    Private Function TryToWaitASecond(ByVal startTime As Date) As Integer
        Dim milliseconds As Integer = CType(Math.Max(1, 1000 - Math.Round((Date.Now - startTime).TotalMilliseconds)), Integer)
        System.Threading.Thread.Sleep(milliseconds)
        Return milliseconds
    End Function

    ''' <summary>
    ''' A new business object is created on each run, so no instance state carries between runs.
    ''' Errors are logged with the method name as prefix, and the Finally clears the flag whether
    ''' the call succeeds or throws, which lets a later pass queue the job again.
    ''' </summary>
    Private Sub CheckAuthorizationCycles()

        Try
            Dim clsCicloIntemedioBAL As New CLS_iCicloIntemedioBAL
            clsCicloIntemedioBAL.ValidateCycleDocument()
        Catch ex As Exception
            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("CLS_MonitorBAL.CheckAuthorizationCycles: {0}", ex.Message), EventLogEntryType.Error, 0)
        Finally
            CheckNewDigitalDocument = False
        End Try
    End Sub

    ''' <summary>
    ''' Same shape as CheckAuthorizationCycles. Clearing SignDocument in Finally is what lets the
    ''' loop queue signing again.
    ''' </summary>
    Private Sub SignCycleDocument()

        Try
            Dim clsCicloDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            clsCicloDocumentosPendientes.SignDocument()
        Catch ex As Exception
            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("CLS_MonitorBAL.SignCycleDocument: {0}", ex.Message), EventLogEntryType.Error, 0)
        Finally
            SignDocument = False
        End Try
    End Sub
    ''' <summary>
    ''' Uses a new pending-documents object per run, like the signing job, and clears only its own
    ''' flag.
    ''' </summary>
    Private Sub ConfirmSignCycleDocument()

        Try
            Dim clsCicloDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            clsCicloDocumentosPendientes.ConfirmSignCycleDocument()
        Catch ex As Exception
            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("CLS_MonitorBAL.ConfirmSignCycleDocument: {0}", ex.Message), EventLogEntryType.Error, 0)
        Finally
            ConfirmSignDocument = False
        End Try
    End Sub

    ''' <summary>
    ''' Same catch-log-clear pattern. A failed transfer is only logged, and it is tried again on a
    ''' later pass once the flag is cleared.
    ''' </summary>
    Private Sub TransferPendingDocuments()

        Try
            Dim clsCicloDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            clsCicloDocumentosPendientes.TransferPendingDocuments()
        Catch ex As Exception
            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("CLS_MonitorBAL.TransferPendingDocuments: {0}", ex.Message), EventLogEntryType.Error, 0)
        Finally
            TransferDocument = False
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with RejectDocument as its guard flag.
    ''' </summary>
    Private Sub RejectPendingDocument()

        Try
            Dim clsCicloDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            clsCicloDocumentosPendientes.RejectPendingDocument()
        Catch ex As Exception
            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("CLS_MonitorBAL.RejectPendingDocument: {0}", ex.Message), EventLogEntryType.Error, 0)
        Finally
            RejectDocument = False
        End Try
    End Sub


    ''' <summary>
    ''' Same pattern, with ConfirmRejectDocument as its guard flag.
    ''' </summary>
    Private Sub ConfirmRejectCyclesDocument()

        Try
            Dim clsCicloDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            clsCicloDocumentosPendientes.ConfirmRejectCyclesDocument()
        Catch ex As Exception
            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("CLS_MonitorBAL.ConfirmRejectCyclesDocument: {0}", ex.Message), EventLogEntryType.Error, 0)
        Finally
            ConfirmRejectDocument = False
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with ScaleDocument as its guard flag.
    ''' </summary>
    Private Sub ScaleSignDocument()

        Try
            Dim clsCicloDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            clsCicloDocumentosPendientes.ScaleSignDocument()
        Catch ex As Exception
            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("CLS_MonitorBAL.ScaleSignDocument: {0}", ex.Message), EventLogEntryType.Error, 0)
        Finally
            ScaleDocument = False
        End Try
    End Sub

    ''' <summary>
    ''' Uses a different business object from the other jobs but keeps the same log-on-error,
    ''' clear-in-Finally pattern with its own flag.
    ''' </summary>
    Private Sub UpdateInfoDocumentBitacora()

        Try
            Dim clsCicloBitacoraBAL As New CLS_iCicloBitacoraBAL
            clsCicloBitacoraBAL.UpdateInfoDocumentBitacora()
        Catch ex As Exception
            LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones.CLS_FuncionesBAL.Log(String.Format("CLS_MonitorBAL.UpdateInfoDocumentBitacora: {0}", ex.Message), EventLogEntryType.Error, 0)
        Finally
            UpdateInfoBitacora = False
        End Try
    End Sub


End Class

End Namespace
