Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.CiclosAutorizacion
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports System.Threading

Namespace BusinessLayer.Procesos

    ''' <summary>
    ''' One instance holds one set of process settings, one callback relay and at most one
    ''' ServerZero client. HasError and ErrorList grow for the instance's lifetime, and nothing in
    ''' this class clears them, so after one failure every later inline call on the same instance
    ''' also writes "false" into strResult.
    ''' </summary>
    Public Class CLS_CicloAutorizacion

        ''' <summary>
        ''' Backing field of strResult. Only the inline (non-FORM) branch of an entry point sets it;
        ''' it keeps its previous value on the threaded branch and when LorvavexProcess is Nothing.
        ''' </summary>
        Private m_strResult As String

        ''' <summary>
        ''' Signature of OnCallback. The CLS_BackgroundResponseInfo carries a StepCustom code
        ''' (SHOWLOADING, HIDELOADING, LOADONGRID, ENDEDPROCESS, SHOWERROR or SHOWMSSG as used here)
        ''' plus message text, a DataTable or a Boolean, depending on the step.
        ''' </summary>
        Public Delegate Sub Callback(sender As Object, e As CLS_BackgroundResponseInfo)
        ''' <summary>
        ''' Raised only from Callback_GralCallBack, so subscribers receive exactly the steps fired
        ''' through _callback, minus the ones that relay filters out.
        ''' </summary>
        Public Event OnCallback As Callback
        ''' <summary>
        ''' Created by SetThread. Every progress, error and end notification in this class goes
        ''' through its FireEvent, and the FORM branch of each entry point starts its worker through
        ''' its RunMethod, so any method that fires before SetThread has run meets a Nothing
        ''' reference.
        ''' </summary>
        Protected _callback As CLS_BackgroundCallBack
        ''' <summary>
        ''' Text returned to a ServerZero GetStateMessage request, paired with NumeroPaso. Each
        ''' worker overwrites it when it starts and keeps it for the whole run.
        ''' </summary>
        Public DescripcionPaso As String
        ''' <summary>
        ''' Sent as response.Data for GetStateMessage. The workers in this class set it to "1" at
        ''' the start and do not advance it as they move through their steps.
        ''' </summary>
        Public NumeroPaso As String
        ''' <summary>
        ''' Inline outcome in the form "0|status|detail|||||||", written by the entry points after
        ''' their worker returns; see Start for a worked value.
        ''' </summary>
        Property strResult() As String
            Get
                Return Me.m_strResult
            End Get
            Set(ByVal value As String)
                Me.m_strResult = value
            End Set
        End Property

        ''' <summary>
        ''' Created only by ConnectToServer0 when LorvavexProcess.SERVER0 is True; otherwise it
        ''' stays Nothing, which StopByError and Finish check before disconnecting.
        ''' </summary>
        Public Overridable Property S0Client() As CLS_ServerZeroClient
        ''' <summary>
        ''' Holds the settings that choose threaded or inline execution (FORM) and whether and where
        ''' to reach ServerZero (SERVER0, SERVER0IP, SERVER0PORT). Every entry point does nothing
        ''' while it is Nothing.
        ''' </summary>
        Public Overridable Property LorvavexProcess() As EntityObjects.Procesos.CLS_LorvavexProcess_Info

        ''' <summary>
        ''' Set True by AddError and by the workers' outer Catch blocks; the workers' Finally blocks
        ''' read it to decide whether to call StopByError.
        ''' </summary>
        Public Overridable Property HasError() As Boolean
        ''' <summary>
        ''' Created lazily by AddError or StopByError. Messages are appended in the order failures
        ''' happen and later joined with String.Concat, which inserts no separator.
        ''' </summary>
        Public Property ErrorList() As List(Of String)

        ''' <summary>
        ''' Behaves like New(String.Empty): GetProcess builds the built-in settings with SERVER0 and
        ''' FORM off, so ConnectToServer0 does nothing and every entry point runs inline.
        ''' </summary>
        Public Sub New()
            DescripcionPaso = String.Empty
            NumeroPaso = String.Empty
            GetProcess("")
            SetThread()
            ConnectToServer0()
        End Sub
        ''' <summary>
        ''' A non-empty IDProcess becomes PROCESSID and switches SERVER0 on, so this constructor
        ''' tries to reach ServerZero at the built-in host and port.
        ''' </summary>
        Public Sub New(IDProcess As String)
            DescripcionPaso = String.Empty
            NumeroPaso = String.Empty
            GetProcess(IDProcess)
            ' The order is fixed. ConnectToServer0 reads LorvavexProcess, which GetProcess or
            ' SetProcess must already have set. On failure it calls StopByError, which fires
            ' through _callback, so SetThread has to run before it.
            SetThread()
            ConnectToServer0()
        End Sub
        ''' <summary>
        ''' Copies the caller's settings through SetProcess with an empty IDProcess, so the passed
        ''' PROCESSID and SERVER0 are kept. This is the constructor route that can turn on FORM, and
        ''' with it threaded execution and event relay.
        ''' </summary>
        Public Sub New(_LorvavexProcess As EntityObjects.Procesos.CLS_LorvavexProcess_Info)
            DescripcionPaso = String.Empty
            NumeroPaso = String.Empty
            SetProcess(_LorvavexProcess, "")
            SetThread()
            ConnectToServer0()
        End Sub
        ''' <summary>
        ''' Works like the previous constructor, but a non-empty IDProcess replaces PROCESSID and
        ''' forces SERVER0 to True whatever the passed settings say; an empty one leaves both as
        ''' passed.
        ''' </summary>
        Public Sub New(_LorvavexProcess As EntityObjects.Procesos.CLS_LorvavexProcess_Info, IDProcess As String)
            DescripcionPaso = String.Empty
            NumeroPaso = String.Empty
            SetProcess(_LorvavexProcess, IDProcess)
            SetThread()
            ConnectToServer0()
        End Sub
        ''' <summary>
        ''' Full-save entry point for the fifteen-argument SaveCycle, which also applies the
        ''' deletion lists. When LorvavexProcess is Nothing nothing runs, no error is recorded and
        ''' strResult keeps its previous value.
        ''' </summary>
        Public Overridable Sub Start(CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo, ListEstacionesInfo As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo), ListGruposFirmantesInfo As List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo),
                             ListUsuariosFirmantesInfo As List(Of EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo), ListBotonesProcesoInfo As List(Of EntityObjects.CLS_iCicloGrupoProcesoInfo), ListReglasInfo As List(Of EntityObjects.CLS_iCicloReglasInfo), ListaProcesosCicloInfo As List(Of EntityObjects.CLS_iCicloProcesosInfo),
                             ListEstacionesEliminadasInfo As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo), ListGruposFirmantesEliminadosInfo As List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo),
                             ListUsuariosFirmantesEliminadosInfo As List(Of EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo), ListBotonesProcesoEliminadosInfo As List(Of EntityObjects.CLS_iCicloGrupoProcesoInfo), ListReglasEliminadosInfo As List(Of EntityObjects.CLS_iCicloReglasInfo), ListaProcesosCicloEliminadosInfo As List(Of EntityObjects.CLS_iCicloProcesosInfo),
                             ListFieldsBookInfo As List(Of EntityObjects.CLS_iCIcloFieldsBookDD_Info), ListFieldsBookEliminadosInfo As List(Of EntityObjects.CLS_iCIcloFieldsBookDD_Info))

            If Not Me.LorvavexProcess Is Nothing Then

                ' FORM True: the worker is wrapped in a new Thread and handed to
                ' _callback.RunMethod. This method returns without touching strResult, and the
                ' caller learns the outcome from the ENDEDPROCESS or SHOWERROR events.
                If Me.LorvavexProcess.FORM Then
                    _callback.RunMethod(New Thread(Sub() Me.SaveCycle(CicloInfo, ListEstacionesInfo, ListGruposFirmantesInfo, ListUsuariosFirmantesInfo, ListBotonesProcesoInfo, ListReglasInfo, ListaProcesosCicloInfo, ListEstacionesEliminadasInfo, ListGruposFirmantesEliminadosInfo,
                                                      ListUsuariosFirmantesEliminadosInfo, ListBotonesProcesoEliminadosInfo, ListReglasEliminadosInfo, ListaProcesosCicloEliminadosInfo, ListFieldsBookInfo, ListFieldsBookEliminadosInfo)))
                Else
                    ' Inline branch: SaveCycle runs to completion on the calling thread before
                    ' strResult is written, so the status reflects HasError after the whole save,
                    ' including any StopByError call.
                    Me.SaveCycle(CicloInfo, ListEstacionesInfo, ListGruposFirmantesInfo, ListUsuariosFirmantesInfo, ListBotonesProcesoInfo, ListReglasInfo, ListaProcesosCicloInfo,
                                 ListEstacionesEliminadasInfo, ListGruposFirmantesEliminadosInfo, ListUsuariosFirmantesEliminadosInfo, ListBotonesProcesoEliminadosInfo, ListReglasEliminadosInfo, ListaProcesosCicloEliminadosInfo, ListFieldsBookInfo, ListFieldsBookEliminadosInfo)
                    ' Example: with no error this gives "0|true|OK|||||||". With ErrorList holding
                    ' "A: x" and "B: y" it gives "0|false|A: xB: y|||||||", because the messages
                    ' are joined with nothing between them.
                    Me.strResult = String.Format("{0}|{1}|{2}|||||||", 0, If(Me.HasError, "false", "true"), If(Me.HasError, String.Concat(Me.ErrorList), "OK"))
                End If

            End If

        End Sub
        ''' <summary>
        ''' Runs the save as a chain of steps, each in its own Try. A failing step records a message
        ''' tagged with the BAL method name and sets _result False, and the bare Throw right after
        ''' it jumps to the outer Catch, so no later step runs. Steps that already finished are not
        ''' undone.
        ''' </summary>
        Public Overridable Sub SaveCycle(CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo, ListEstacionesInfo As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo), ListGruposFirmantesInfo As List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo),
                                          ListUsuariosFirmantesInfo As List(Of EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo), ListBotonesProcesoInfo As List(Of EntityObjects.CLS_iCicloGrupoProcesoInfo), ListReglasInfo As List(Of EntityObjects.CLS_iCicloReglasInfo), ListaProcesosCicloInfo As List(Of EntityObjects.CLS_iCicloProcesosInfo),
                                          ListEstacionesEliminadasInfo As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo), ListGruposFirmantesEliminadosInfo As List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo),
                                          ListUsuariosFirmantesEliminadosInfo As List(Of EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo), ListBotonesProcesoEliminadosInfo As List(Of EntityObjects.CLS_iCicloGrupoProcesoInfo),
                                          ListReglasEliminadosInfo As List(Of EntityObjects.CLS_iCicloReglasInfo), ListaProcesosCicloEliminadosInfo As List(Of EntityObjects.CLS_iCicloProcesosInfo), ListFieldsBookInfo As List(Of EntityObjects.CLS_iCIcloFieldsBookDD_Info), ListFieldsBookEliminadosInfo As List(Of EntityObjects.CLS_iCIcloFieldsBookDD_Info))
            Dim __iCicloAutorizacionesBAL As CLS_iCicloAutorizacionesBAL
            Dim __iCicloReglasBAL As CLS_iCicloReglasBAL
            Dim __iCicloConfigEstacionesBAL As CLS_iCicloConfigEstacionesBAL
            Dim __iCicloProcesosBAL As CLS_iCicloProcesosBAL
            Dim __iCicloConfigGruposFirmantesBAL As CLS_iCicloConfigGruposFirmantesBAL
            Dim __iCicloConfigUsuariosFirmantesBAL As CLS_iCicloConfigUsuariosFirmantesBAL
            Dim __iCicloGrupoProcesoBAL As CLS_iCicloGrupoProcesoBAL
            Dim __iCicloFieldsBookDD_BAL As CLS_iCicloFieldsBookDD_BAL
            Dim _result As Boolean
            Try

                ' The BAL objects are created for each call and shared by every step of this save;
                ' for example, the station BAL later also supplies FilterString for the trigger
                ' step.
                __iCicloAutorizacionesBAL = New CLS_iCicloAutorizacionesBAL
                __iCicloReglasBAL = New CLS_iCicloReglasBAL
                __iCicloConfigEstacionesBAL = New CLS_iCicloConfigEstacionesBAL
                __iCicloProcesosBAL = New CLS_iCicloProcesosBAL
                __iCicloConfigGruposFirmantesBAL = New CLS_iCicloConfigGruposFirmantesBAL
                __iCicloConfigUsuariosFirmantesBAL = New CLS_iCicloConfigUsuariosFirmantesBAL
                __iCicloGrupoProcesoBAL = New CLS_iCicloGrupoProcesoBAL
                __iCicloFieldsBookDD_BAL = New CLS_iCicloFieldsBookDD_BAL
                ' _result starts True and stays True unless a step fails.
                _result = True

                ' This step text stays fixed for the whole save, so ServerZero sees the same
                ' description whichever step is running.
                Me.DescripcionPaso = "Cargando lista de estaciones."
                Me.NumeroPaso = "1"

                ' With CicloInfo Nothing every step is skipped and control falls straight to
                ' ENDEDPROCESS with BoolValue True, so a Nothing cycle is reported as a finished
                ' save.
                If Not CicloInfo Is Nothing Then

                    ' SHOWLOADING carries a detail line and a general line; these reach OnCallback
                    ' subscribers only when FORM is True.
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando ciclo.", .MssgGral = "Por favor espere..."})

                    'Guarda un ciclo
                    Dim _iCicloId As Integer
                    Try
                        ' Save returns the stored cycle's Id, and the check below uses that value
                        ' to decide whether child records are written. A failure here stops the
                        ' save before anything else is touched.
                        _iCicloId = __iCicloAutorizacionesBAL.Save(CicloInfo)
                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.Save: {0}", ex.Message))
                    End Try
                    ' The thrown exception carries no message of its own. The real message is
                    ' already in ErrorList, and the outer Catch only sets HasError.
                    If Not _result Then
                        Throw New Exception
                    End If
                    ' When Save returns 0 or less, CicloInfo.Id is not updated and all child saves
                    ' and deletions are skipped. Book validation, the trigger, subset, integrator
                    ' and the final Save still run.
                    If _iCicloId > 0 Then

                        'se obtiene el nuevo id del ciclo
                        CicloInfo.Id = _iCicloId

                        'Guarda los configuraciones de estaciones
                        If Not ListEstacionesInfo Is Nothing Then

                            ' Fields, groups, users and group processes, together with their
                            ' deletion lists, sit inside this check, so a Nothing or empty station
                            ' list skips all of them. Rules and cycle processes further down lie
                            ' outside it.
                            If ListEstacionesInfo.Count > 0 Then

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando estaciones.", .MssgGral = "Por favor espere..."})

                                Try

                                    For Each stationinfo As EntityObjects.CLS_iCicloConfigEstacionesInfo In ListEstacionesInfo
                                        ' A negative Id marks a record not stored yet, and it is
                                        ' reset to Nothing (its type's default) before Save. For
                                        ' example, Id -3 is cleared and then saved, while Id 12 is
                                        ' saved as is. Both branches call the same Save.
                                        If stationinfo.Id < 0 Then
                                            stationinfo.Id = Nothing
                                            __iCicloConfigEstacionesBAL.Save(stationinfo)
                                        Else
                                            __iCicloConfigEstacionesBAL.Save(stationinfo)
                                        End If
                                    Next

                                Catch ex As Exception
                                    ' An exception stops the loop part way through; stations saved
                                    ' before it stay saved.
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigEstacionesBAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                Try

                                    If Not ListEstacionesEliminadasInfo Is Nothing Then
                                        If ListEstacionesEliminadasInfo.Count > 0 Then
                                            For Each stationinfo As EntityObjects.CLS_iCicloConfigEstacionesInfo In ListEstacionesEliminadasInfo
                                                ' Negative Ids were never stored, so only Ids of
                                                ' zero or above are sent to Delete; a list with Ids
                                                ' -1 and 7 deletes only 7. Deletions of each kind
                                                ' run after the saves of that kind.
                                                If stationinfo.Id >= 0 Then
                                                    __iCicloConfigEstacionesBAL.Delete(stationinfo.Id)
                                                End If
                                            Next
                                        End If
                                    End If

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigEstacionesBAL.Delete: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando columnas.", .MssgGral = "Por favor espere..."})

                                Try

                                    ' This list is iterated without a Nothing check, so a Nothing
                                    ' list raises inside the Try and is reported as a
                                    ' CLS_iCicloFieldsBookDD_BAL.Save error. Field records are
                                    ' saved as given, with no reset of negative Ids.
                                    For Each OrderFieldInfo As EntityObjects.CLS_iCIcloFieldsBookDD_Info In ListFieldsBookInfo
                                        __iCicloFieldsBookDD_BAL.Save(OrderFieldInfo)
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloFieldsBookDD_BAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                Try

                                    If Not ListFieldsBookEliminadosInfo Is Nothing Then
                                        If ListFieldsBookEliminadosInfo.Count > 0 Then
                                            For Each OrderFieldInfo As EntityObjects.CLS_iCIcloFieldsBookDD_Info In ListFieldsBookEliminadosInfo
                                                ' Removed field records are deleted by Id with no
                                                ' sign check, unlike the stations above.
                                                __iCicloFieldsBookDD_BAL.Delete(OrderFieldInfo.Id)
                                            Next
                                        End If
                                    End If

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloFieldsBookDD_BAL.Delete: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando grupos firmantes.", .MssgGral = "Por favor espere..."})

                                Try

                                    ' Iterated without a Nothing check, so a Nothing group list
                                    ' fails this step and stops the save.
                                    For Each GroupInfo As EntityObjects.CLS_iCicloConfigGruposFirmantesInfo In ListGruposFirmantesInfo
                                        If GroupInfo.Id < 0 Then
                                            GroupInfo.Id = Nothing
                                            __iCicloConfigGruposFirmantesBAL.Save(GroupInfo)
                                        Else
                                            __iCicloConfigGruposFirmantesBAL.Save(GroupInfo)
                                        End If
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigGruposFirmantesBAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                Try

                                    If Not ListGruposFirmantesEliminadosInfo Is Nothing Then
                                        If ListGruposFirmantesEliminadosInfo.Count > 0 Then
                                            For Each GroupInfo As EntityObjects.CLS_iCicloConfigGruposFirmantesInfo In ListGruposFirmantesEliminadosInfo
                                                ' Uses the same zero-or-above rule as the removed
                                                ' stations.
                                                If GroupInfo.Id >= 0 Then
                                                    __iCicloConfigGruposFirmantesBAL.Delete(GroupInfo.Id)
                                                End If
                                            Next
                                        End If
                                    End If

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigGruposFirmantesBAL.Delete: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando usuarios firmantes.", .MssgGral = "Por favor espere..."})

                                Try

                                    ' Also iterated without a Nothing check; a Nothing user list
                                    ' fails this step.
                                    For Each UserInfo As EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo In ListUsuariosFirmantesInfo
                                        If UserInfo.Id < 0 Then
                                            UserInfo.Id = Nothing
                                            __iCicloConfigUsuariosFirmantesBAL.Save(UserInfo)
                                        Else
                                            __iCicloConfigUsuariosFirmantesBAL.Save(UserInfo)
                                        End If
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                Try

                                    If Not ListUsuariosFirmantesEliminadosInfo Is Nothing Then
                                        If ListUsuariosFirmantesEliminadosInfo.Count > 0 Then
                                            For Each UserInfo As EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo In ListUsuariosFirmantesEliminadosInfo
                                                If UserInfo.Id > 0 Then
                                                    __iCicloConfigUsuariosFirmantesBAL.Delete(UserInfo.Id)
                                                End If
                                            Next
                                        End If
                                    End If

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.Delete: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando procesos de grupos.", .MssgGral = "Por favor espere..."})

                                Try

                                    ' Uses the same negative-Id reset; a Nothing button list fails
                                    ' this step.
                                    For Each ProcessInfo As EntityObjects.CLS_iCicloGrupoProcesoInfo In ListBotonesProcesoInfo
                                        If ProcessInfo.Id < 0 Then
                                            ProcessInfo.Id = Nothing
                                            __iCicloGrupoProcesoBAL.Save(ProcessInfo)
                                        Else
                                            __iCicloGrupoProcesoBAL.Save(ProcessInfo)
                                        End If
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloGrupoProcesoBAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                Try

                                    If Not ListBotonesProcesoEliminadosInfo Is Nothing Then
                                        If ListBotonesProcesoEliminadosInfo.Count > 0 Then
                                            For Each ProcessInfo As EntityObjects.CLS_iCicloGrupoProcesoInfo In ListBotonesProcesoEliminadosInfo
                                                If ProcessInfo.Id >= 0 Then
                                                    __iCicloGrupoProcesoBAL.Delete(ProcessInfo.Id)
                                                End If
                                            Next
                                        End If
                                    End If

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloGrupoProcesoBAL.Delete: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                            End If

                        End If

                        ' Rules and cycle processes are written whenever the first Save returned a
                        ' positive Id, whatever the station list holds.
                        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando reglas de estaciones.", .MssgGral = "Por favor espere..."})

                        Try

                            'Guarda las reglas de las estaciones
                            If Not ListReglasInfo Is Nothing AndAlso ListReglasInfo.Count > 0 Then
                                ' Reached only for a non-empty list; a Nothing or empty rule list
                                ' makes this step a no-op.
                                For Each rule As EntityObjects.CLS_iCicloReglasInfo In ListReglasInfo

                                    If rule.Id < 0 Then
                                        rule.Id = Nothing
                                        __iCicloReglasBAL.Save(rule)
                                    Else
                                        __iCicloReglasBAL.Save(rule)
                                    End If

                                Next
                            End If

                        Catch ex As Exception
                            _result = False
                            Me.AddError(String.Format("CLS_iCicloReglasBAL.Save: {0}", ex.Message))
                        End Try
                        If Not _result Then
                            Throw New Exception
                        End If

                        Try

                            If Not ListReglasEliminadosInfo Is Nothing Then
                                If ListReglasEliminadosInfo.Count > 0 Then
                                    For Each rule As EntityObjects.CLS_iCicloReglasInfo In ListReglasEliminadosInfo
                                        ' For each removed rule with an Id of zero or above, the
                                        ' header is deleted and then its details by the same Id. A
                                        ' failure in either one is recorded under the Delete label
                                        ' and stops the loop.
                                        If rule.Id >= 0 Then
                                            __iCicloReglasBAL.Delete(rule.Id)
                                        End If
                                        If rule.Id >= 0 Then
                                            __iCicloReglasBAL.DeleteDetail(rule.Id)
                                        End If
                                    Next
                                End If
                            End If

                        Catch ex As Exception
                            _result = False
                            Me.AddError(String.Format("CLS_iCicloReglasBAL.Delete: {0}", ex.Message))
                        End Try
                        If Not _result Then
                            Throw New Exception
                        End If

                        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando procesos al autorizar o rechazar.", .MssgGral = "Por favor espere..."})

                        Try

                            ' A Nothing or empty process list makes this step a no-op.
                            If Not ListaProcesosCicloInfo Is Nothing Then
                                If ListaProcesosCicloInfo.Count > 0 Then
                                    For Each ProcessInfo As EntityObjects.CLS_iCicloProcesosInfo In ListaProcesosCicloInfo
                                        If ProcessInfo.Id < 0 Then
                                            ProcessInfo.Id = Nothing
                                            __iCicloProcesosBAL.Save(ProcessInfo)
                                        Else
                                            __iCicloProcesosBAL.Save(ProcessInfo)
                                        End If
                                    Next
                                End If
                            End If

                        Catch ex As Exception
                            _result = False
                            Me.AddError(String.Format("CLS_iCicloProcesosBAL.Save: {0}", ex.Message))
                        End Try
                        If Not _result Then
                            Throw New Exception
                        End If

                        Try

                            If Not ListaProcesosCicloEliminadosInfo Is Nothing Then
                                If ListaProcesosCicloEliminadosInfo.Count > 0 Then
                                    For Each ProcessInfo As EntityObjects.CLS_iCicloProcesosInfo In ListaProcesosCicloEliminadosInfo
                                        ' Only Ids of zero or above reach Delete, as with stations
                                        ' and groups.
                                        If ProcessInfo.Id >= 0 Then
                                            __iCicloProcesosBAL.Delete(ProcessInfo.Id)
                                        End If
                                    Next
                                End If
                            End If

                        Catch ex As Exception
                            _result = False
                            Me.AddError(String.Format("CLS_iCicloProcesosBAL.Delete: {0}", ex.Message))
                        End Try
                        If Not _result Then
                            Throw New Exception
                        End If

                    End If

                    'Valida y creacion de books del ciclos, en caso de que se haya eliminado algunos.
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando nuevos books para el ciclo.", .MssgGral = "Por favor espere..."})

                    Try

                        ' Receives _callback so the BAL can fire its own progress through the same
                        ' relay. This step runs even when the child saves were skipped.
                        __iCicloAutorizacionesBAL.ValidateListBookCycle(CicloInfo.Clave, _callback)

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.ValidateListBookCycle: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del disparador con el filtro.
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando disparador.", .MssgGral = "Por favor espere..."})

                    Try

                        ' Stays empty unless UsarFiltro is set, in which case the station BAL
                        ' builds it from IdFiltro.
                        Dim nameFilter As String = ""
                        If CicloInfo.UsarFiltro Then
                            nameFilter = __iCicloConfigEstacionesBAL.FilterString(CicloInfo.IdFiltro)
                        End If

                        ' ValidateTrigger picks the mode: False gives "CREATE" and True gives
                        ' "ALTER". The returned name is stored on CicloInfo and persisted only by
                        ' the final Save below, so this step must stay before that Save.
                        If Not __iCicloAutorizacionesBAL.ValidateTrigger(CicloInfo.BookId, CicloInfo.Clave) Then
                            CicloInfo.NombreDisparador = __iCicloAutorizacionesBAL.CreateTrigger(CicloInfo.BookId, CicloInfo.Clave, nameFilter, "CREATE")
                        Else
                            CicloInfo.NombreDisparador = __iCicloAutorizacionesBAL.CreateTrigger(CicloInfo.BookId, CicloInfo.Clave, nameFilter, "ALTER")
                        End If

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.CreateTrigger: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del reporte
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Reporte.", .MssgGral = "Por favor espere..."})

                    Try

                        Dim __ReportBAL As New Reportes.CLS_ReportesBAL

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_ReportesBAL.GetOrCreateBookCycleGeneric: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del subconjunto 
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Subconjunto.", .MssgGral = "Por favor espere..."})

                    Try

                        Dim __SubsetBAL As New Subconjuntos.CLS_SubconjuntosBAL
                        ' Called on every save with the cycle's Clave and Nombre; a failure stops
                        ' the save before the integrator step.
                        __SubsetBAL.GetOrCreateGenericSubset(CicloInfo.Clave, CicloInfo.Nombre)

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_SubconjuntosBAL.GetOrCreateGenericSubset: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del Integrador 
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Integrador.", .MssgGral = "Por favor espere..."})

                    Try

                        Dim __IntegratoresBAL As New Integradores.CLS_IntegradoresBAL
                        ' The integrator call also receives DocumentoDigital along with Clave and
                        ' Nombre.
                        __IntegratoresBAL.GetOrCreateIntegratorGeneric(CicloInfo.Clave, CicloInfo.Nombre, CicloInfo.DocumentoDigital)

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_IntegradoresBAL.GetOrCreateIntegratorGeneric: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    'Completa la configuracion
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Completando confguracion.", .MssgGral = "Por favor espere..."})
                    Try

                        ' Second Save of the same object. It now carries Finalizado True,
                        ' NombreDisparador from the trigger step and, when the first Save returned
                        ' a positive Id, that Id. Reaching this point means every earlier step
                        ' succeeded.
                        CicloInfo.Finalizado = True
                        __iCicloAutorizacionesBAL.Save(CicloInfo)

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_iCicloEstacionesBAL.Save: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    If Not _result Then
                        Throw New Exception
                    End If
                End If

                ' Reached only when no step threw; ENDEDPROCESS with BoolValue True comes before
                ' HIDELOADING.
                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ENDEDPROCESS", .BoolValue = True})
                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})

            Catch ex As Exception
                ' No message is added here. Step failures have already recorded theirs, but an
                ' exception from elsewhere, such as a FireEvent, leaves only what ErrorList
                ' already held.
                Me.HasError = True
            Finally
                ' StopByError runs whenever HasError is True, including when it is left over from
                ' an earlier call on this instance, and fires HIDELOADING and then SHOWERROR.
                If Me.HasError Then
                    Me.StopByError()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Entry point for the first load; ListaClaveCiclo is a comma-separated list of cycle keys,
        ''' handled by InsertFirstLoad. TipoEjecucion decides whether the grid is refreshed
        ''' afterwards.
        ''' </summary>
        Public Overridable Sub FirstLoadCycle(ListaClaveCiclo As String, TipoEjecucion As EntityObjects.CLS_EnumInfo.TipoEjecucion)

            If Not Me.LorvavexProcess Is Nothing Then

                If Me.LorvavexProcess.FORM Then
                    ' Threaded branch: strResult is not written, and the outcome arrives as
                    ' LOADONGRID, HIDELOADING or SHOWERROR events.
                    _callback.RunMethod(New Thread(Sub() Me.InsertFirstLoad(ListaClaveCiclo, TipoEjecucion)))
                Else
                    Me.InsertFirstLoad(ListaClaveCiclo, TipoEjecucion)
                    Me.strResult = String.Format("{0}|{1}|{2}|||||||", 0, If(Me.HasError, "false", "true"), If(Me.HasError, String.Concat(Me.ErrorList), "OK"))
                End If

            End If

        End Sub
        ''' <summary>
        ''' Runs the first load for each listed cycle that exists and is not yet executed, stopping
        ''' at the first failure. A manual run then reloads the cycle grid.
        ''' </summary>
        Public Overridable Sub InsertFirstLoad(ListaClaveCiclo As String, TipoEjecucion As EntityObjects.CLS_EnumInfo.TipoEjecucion)
            Dim _result As Boolean = True

            Me.DescripcionPaso = "Ejecutando primera carga."
            Me.NumeroPaso = "1"

            Try

                'Llamar al procedimiento
                Dim __iCicloAutorizacionesBAL As New CLS_iCicloAutorizacionesBAL
                ' Splits on commas only, with no trimming and no removal of empty entries. "C01,
                ' C02" yields "C01" and " C02", and a trailing comma adds an empty key; each key
                ' is looked up as is.
                Dim arreglo As String() = ListaClaveCiclo.Split(New Char() {","c})
                Dim _dataTable As DataTable

                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Ejecutando la primer carga.", .MssgGral = "Por favor espere..."})

                For Each ClaveCiclo As String In arreglo

                    ' A key with no matching cycle returns Nothing and is skipped without error.
                    Dim oCicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo = __iCicloAutorizacionesBAL.GetEntityObjectByClaveCiclo(ClaveCiclo)
                    If Not oCicloInfo Is Nothing Then
                        ' Cycles already marked Ejecutado are skipped, so running again with the
                        ' same list loads only the cycles not yet loaded.
                        If Not oCicloInfo.Ejecutado Then
                            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Ejecutando la primer carga ciclo {0}({1}).", oCicloInfo.Nombre, oCicloInfo.Clave), .MssgGral = "Por favor espere..."})
                            Me.InsertFirstLoad(_result, ClaveCiclo, oCicloInfo)
                        End If
                        ' _result is False only right after the inner InsertFirstLoad failed; the
                        ' first failure stops the loop, and cycles loaded before it stay loaded
                        ' and marked.
                        If Not _result Then
                            Throw New Exception
                        End If
                    End If

                Next

                ' Only manual runs reload the grid; other run types finish with HIDELOADING alone.
                If TipoEjecucion = EntityObjects.CLS_EnumInfo.TipoEjecucion.Manual Then
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Carga lista de ciclos activos.", .MssgGral = "Por favor espere..."})
                    _dataTable = Me.GetAllCycle(_result)
                    If Not _result Then
                        Throw New Exception
                    End If

                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "LOADONGRID", .TableValue = _dataTable})
                End If

                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})

            Catch ex As Exception
                ' This generic message is added only when nothing was recorded yet, so a failure
                ' already reported by the inner InsertFirstLoad or GetAllCycle is not reported
                ' twice.
                If Not Me.HasError Then Me.AddError(String.Format("CLS_CicloAutorizacion.InsertFirstLoad: {0}", ex.Message))
                Me.HasError = True
            Finally
                If Me.HasError Then
                    Me.StopByError()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Returns Nothing on every path; the outcome travels in ByRef _result, which is set True
        ''' on success and overwrites whatever the caller held.
        ''' </summary>
        Public Function InsertFirstLoad(ByRef _result As Boolean, ClaveCiclo As String, CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo) As Object
            'Primer carga
            Try
                Dim _iCicloAutorizacionesBAL As New CLS_iCicloAutorizacionesBAL
                Dim __iCicloIntemedioBAL As New CLS_iCicloIntemedioBAL
                ' The intermediate BAL reports a failure as a non-empty message rather than an
                ' exception, and the message is rethrown so the shared Catch records it with the
                ' method label.
                Dim msgerror As String = __iCicloIntemedioBAL.InsertFirstLoad(ClaveCiclo)
                If Not String.IsNullOrEmpty(msgerror) Then
                    Throw New Exception(msgerror)
                End If
                ' Ejecutado is set and saved only after a successful load, so a cycle that failed
                ' stays unexecuted and is tried again by the next call.
                CicloInfo.Ejecutado = True
                _iCicloAutorizacionesBAL.Save(CicloInfo)
                _result = True
            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.InsertFirstLoad: {0}", ex.Message))
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Entry point for listing active cycles. The FORM branch delivers the table as a
        ''' LOADONGRID event, and the inline branch only writes strResult, leaving the table
        ''' unreturned.
        ''' </summary>
        Public Overridable Sub GetCycleList()

            If Not Me.LorvavexProcess Is Nothing Then

                If Me.LorvavexProcess.FORM Then
                    _callback.RunMethod(New Thread(Sub() Me.GetAllCycle()))
                Else
                    Me.GetAllCycle()
                    Me.strResult = String.Format("{0}|{1}|{2}|||||||", 0, If(Me.HasError, "false", "true"), If(Me.HasError, String.Concat(Me.ErrorList), "OK"))
                End If

            End If

        End Sub
        ''' <summary>
        ''' Worker that shows the loading message, fetches the table through the ByRef overload and
        ''' pushes it as LOADONGRID, ending with HIDELOADING.
        ''' </summary>
        Public Overridable Sub GetAllCycle()
            Dim _result As Boolean = True

            Me.DescripcionPaso = "Carga lista de ciclos activos."
            Me.NumeroPaso = "1"

            Try
                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Carga lista de ciclos activos.", .MssgGral = "Por favor espere..."})

                ' Overload resolution picks the ByRef Function because of the argument; on failure
                ' it returns Nothing and has already recorded its message.
                Dim _dataTable As DataTable = Me.GetAllCycle(_result)
                If Not _result Then
                    Throw New Exception
                End If

                ' The DataTable travels in TableValue, and a Nothing table cannot reach here
                ' because a failure throws first.
                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "LOADONGRID", .TableValue = _dataTable})

                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})

            Catch ex As Exception
                If Not Me.HasError Then Me.AddError(String.Format("CLS_CicloAutorizacion.GetAllCycle: {0}", ex.Message))
                Me.HasError = True
            Finally
                If Me.HasError Then
                    Me.StopByError()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Shared by GetAllCycle, InsertFirstLoad and DeleteCycle. It returns the table on success
        ''' and Nothing on failure, with _result telling the two apart.
        ''' </summary>
        Public Function GetAllCycle(ByRef _result As Boolean) As DataTable
            Try
                Dim _iCicloAutorizacionesBAL As New CLS_iCicloAutorizacionesBAL
                Dim _datatable As DataTable = _iCicloAutorizacionesBAL.GetCycleList
                _result = True
                Return _datatable
            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.GetAllCycle: {0}", ex.Message))
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Second save entry point, with no deletion lists and with an Importar flag that can
        ''' trigger the first load after the save; it routes to the nine-argument SaveCycle.
        ''' </summary>
        Public Overridable Sub Start(CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo, ListEstacionesInfo As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo), ListGruposFirmantesInfo As List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo),
                                     ListUsuariosFirmantesInfo As List(Of EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo), ListBotonesProcesoInfo As List(Of EntityObjects.CLS_iCicloGrupoProcesoInfo),
                                     ListReglasInfo As List(Of EntityObjects.CLS_iCicloReglasInfo), ListaProcesosCicloInfo As List(Of EntityObjects.CLS_iCicloProcesosInfo), ListFieldsBookInfo As List(Of EntityObjects.CLS_iCIcloFieldsBookDD_Info), Importar As Boolean)

            If Not Me.LorvavexProcess Is Nothing Then

                If Me.LorvavexProcess.FORM Then
                    ' Threaded branch: strResult is left untouched and the outcome arrives through
                    ' events.
                    _callback.RunMethod(New Thread(Sub() Me.SaveCycle(CicloInfo, ListEstacionesInfo, ListGruposFirmantesInfo, ListUsuariosFirmantesInfo, ListBotonesProcesoInfo, ListReglasInfo, ListaProcesosCicloInfo, ListFieldsBookInfo, Importar)))
                Else
                    Me.SaveCycle(CicloInfo, ListEstacionesInfo, ListGruposFirmantesInfo, ListUsuariosFirmantesInfo, ListBotonesProcesoInfo, ListReglasInfo, ListaProcesosCicloInfo, ListFieldsBookInfo, Importar)
                    Me.strResult = String.Format("{0}|{1}|{2}|||||||", 0, If(Me.HasError, "false", "true"), If(Me.HasError, String.Concat(Me.ErrorList), "OK"))
                End If

            End If

        End Sub
        ''' <summary>
        ''' Saves the cycle and its child records the same way as the deletion-aware overload but
        ''' applies no deletions. It then creates the report, subset, integrator, filters, help,
        ''' stored procedures and calendar, saves Finalizado, and optionally runs the first load.
        ''' Each step stops the chain on failure.
        ''' </summary>
        Public Overridable Sub SaveCycle(CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo, ListEstacionesInfo As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo), ListGruposFirmantesInfo As List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo),
                                         ListUsuariosFirmantesInfo As List(Of EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo), ListBotonesProcesoInfo As List(Of EntityObjects.CLS_iCicloGrupoProcesoInfo), ListReglasInfo As List(Of EntityObjects.CLS_iCicloReglasInfo), ListaProcesosCicloInfo As List(Of EntityObjects.CLS_iCicloProcesosInfo), ListFieldsBookInfo As List(Of EntityObjects.CLS_iCIcloFieldsBookDD_Info), Importar As Boolean)
            Dim __iCicloAutorizacionesBAL As CLS_iCicloAutorizacionesBAL
            Dim __iCicloReglasBAL As CLS_iCicloReglasBAL
            Dim __iCicloConfigEstacionesBAL As CLS_iCicloConfigEstacionesBAL
            Dim __iCicloProcesosBAL As CLS_iCicloProcesosBAL
            Dim __iCicloConfigGruposFirmantesBAL As CLS_iCicloConfigGruposFirmantesBAL
            Dim __iCicloConfigUsuariosFirmantesBAL As CLS_iCicloConfigUsuariosFirmantesBAL
            Dim __iCicloGrupoProcesoBAL As CLS_iCicloGrupoProcesoBAL
            Dim __iCicloFieldsBookDD_BAL As CLS_iCicloFieldsBookDD_BAL
            Dim _result As Boolean
            Try

                __iCicloAutorizacionesBAL = New CLS_iCicloAutorizacionesBAL
                __iCicloReglasBAL = New CLS_iCicloReglasBAL
                __iCicloConfigEstacionesBAL = New CLS_iCicloConfigEstacionesBAL
                __iCicloProcesosBAL = New CLS_iCicloProcesosBAL
                __iCicloConfigGruposFirmantesBAL = New CLS_iCicloConfigGruposFirmantesBAL
                __iCicloConfigUsuariosFirmantesBAL = New CLS_iCicloConfigUsuariosFirmantesBAL
                __iCicloGrupoProcesoBAL = New CLS_iCicloGrupoProcesoBAL
                __iCicloFieldsBookDD_BAL = New CLS_iCicloFieldsBookDD_BAL
                _result = True

                ' The step text stays fixed for the whole save, as in the other overload.
                Me.DescripcionPaso = "Cargando lista de estaciones."
                Me.NumeroPaso = "1"

                If Not CicloInfo Is Nothing Then

                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando ciclo.", .MssgGral = "Por favor espere..."})

                    'Guarda un ciclo
                    Dim _iCicloId As Integer
                    Try
                        _iCicloId = __iCicloAutorizacionesBAL.Save(CicloInfo)
                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.Save: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If
                    ' A Save result of 0 or less skips every child write below, but all the
                    ' creation steps after this block still run.
                    If _iCicloId > 0 Then

                        'se obtiene el nuevo id del ciclo
                        CicloInfo.Id = _iCicloId

                        'Guarda los configuraciones de estaciones
                        If Not ListEstacionesInfo Is Nothing Then

                            ' In this overload the station check guards the station, field, group,
                            ' user and group-process saves; there are no removal lists to apply.
                            If ListEstacionesInfo.Count > 0 Then

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando estaciones.", .MssgGral = "Por favor espere..."})

                                Try

                                    For Each stationinfo As EntityObjects.CLS_iCicloConfigEstacionesInfo In ListEstacionesInfo
                                        ' A negative Id is reset before Save, as in the other
                                        ' overload.
                                        If stationinfo.Id < 0 Then
                                            stationinfo.Id = Nothing
                                            __iCicloConfigEstacionesBAL.Save(stationinfo)
                                        Else
                                            __iCicloConfigEstacionesBAL.Save(stationinfo)
                                        End If
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigEstacionesBAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando columnas.", .MssgGral = "Por favor espere..."})

                                Try

                                    ' Iterated without a Nothing check; a Nothing field list fails
                                    ' this step and stops the save.
                                    For Each OrderFieldInfo As EntityObjects.CLS_iCIcloFieldsBookDD_Info In ListFieldsBookInfo
                                        __iCicloFieldsBookDD_BAL.Save(OrderFieldInfo)
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloFieldsBookDD_BAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando grupos firmantes.", .MssgGral = "Por favor espere..."})

                                Try

                                    ' Iterated without a Nothing check, as are the user and button
                                    ' lists below.
                                    For Each GroupInfo As EntityObjects.CLS_iCicloConfigGruposFirmantesInfo In ListGruposFirmantesInfo
                                        If GroupInfo.Id < 0 Then
                                            GroupInfo.Id = Nothing
                                            __iCicloConfigGruposFirmantesBAL.Save(GroupInfo)
                                        Else
                                            __iCicloConfigGruposFirmantesBAL.Save(GroupInfo)
                                        End If
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigGruposFirmantesBAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando usuarios firmantes.", .MssgGral = "Por favor espere..."})

                                Try

                                    For Each UserInfo As EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo In ListUsuariosFirmantesInfo
                                        If UserInfo.Id < 0 Then
                                            UserInfo.Id = Nothing
                                            __iCicloConfigUsuariosFirmantesBAL.Save(UserInfo)
                                        Else
                                            __iCicloConfigUsuariosFirmantesBAL.Save(UserInfo)
                                        End If
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando procesos de grupos.", .MssgGral = "Por favor espere..."})

                                Try

                                    For Each ProcessInfo As EntityObjects.CLS_iCicloGrupoProcesoInfo In ListBotonesProcesoInfo
                                        If ProcessInfo.Id < 0 Then
                                            ProcessInfo.Id = Nothing
                                            __iCicloGrupoProcesoBAL.Save(ProcessInfo)
                                        Else
                                            __iCicloGrupoProcesoBAL.Save(ProcessInfo)
                                        End If
                                    Next

                                Catch ex As Exception
                                    _result = False
                                    Me.AddError(String.Format("CLS_iCicloGrupoProcesoBAL.Save: {0}", ex.Message))
                                End Try
                                If Not _result Then
                                    Throw New Exception
                                End If

                            End If

                        End If

                        ' Rules and cycle processes depend only on the positive Id from the first
                        ' Save, not on the station list.
                        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando reglas de estaciones.", .MssgGral = "Por favor espere..."})

                        Try

                            'Guarda las reglas de las estaciones
                            If Not ListReglasInfo Is Nothing AndAlso ListReglasInfo.Count > 0 Then
                                For Each rule As EntityObjects.CLS_iCicloReglasInfo In ListReglasInfo

                                    If rule.Id < 0 Then
                                        rule.Id = Nothing
                                        __iCicloReglasBAL.Save(rule)
                                    Else
                                        __iCicloReglasBAL.Save(rule)
                                    End If

                                Next
                            End If

                        Catch ex As Exception
                            _result = False
                            Me.AddError(String.Format("CLS_iCicloReglasBAL.Save: {0}", ex.Message))
                        End Try
                        If Not _result Then
                            Throw New Exception
                        End If

                        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Guardando o actualizando procesos al autorizar o rechazar.", .MssgGral = "Por favor espere..."})

                        Try

                            If Not ListaProcesosCicloInfo Is Nothing Then
                                If ListaProcesosCicloInfo.Count > 0 Then
                                    For Each ProcessInfo As EntityObjects.CLS_iCicloProcesosInfo In ListaProcesosCicloInfo
                                        If ProcessInfo.Id < 0 Then
                                            ProcessInfo.Id = Nothing
                                            __iCicloProcesosBAL.Save(ProcessInfo)
                                        Else
                                            __iCicloProcesosBAL.Save(ProcessInfo)
                                        End If
                                    Next
                                End If
                            End If

                        Catch ex As Exception
                            _result = False
                            Me.AddError(String.Format("CLS_iCicloProcesosBAL.Save: {0}", ex.Message))
                        End Try
                        If Not _result Then
                            Throw New Exception
                        End If

                    End If

                    'Valida y creacion de books del ciclos, en caso de que se haya eliminado algunos.
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando nuevos books para el ciclo.", .MssgGral = "Por favor espere..."})

                    Try

                        ' Book validation receives _callback so its own progress goes through the
                        ' same relay.
                        __iCicloAutorizacionesBAL.ValidateListBookCycle(CicloInfo.Clave, _callback)

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.ValidateListBookCycle: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del disparador con el filtro.
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando disparador.", .MssgGral = "Por favor espere..."})

                    Try

                        Dim nameFilter As String = ""
                        If CicloInfo.UsarFiltro Then
                            nameFilter = __iCicloConfigEstacionesBAL.FilterString(CicloInfo.IdFiltro)
                        End If

                        ' False from ValidateTrigger gives "CREATE" and True gives "ALTER"; the
                        ' resulting name is persisted by the Finalizado Save further down.
                        If Not __iCicloAutorizacionesBAL.ValidateTrigger(CicloInfo.BookId, CicloInfo.Clave) Then
                            CicloInfo.NombreDisparador = __iCicloAutorizacionesBAL.CreateTrigger(CicloInfo.BookId, CicloInfo.Clave, nameFilter, "CREATE")
                        Else
                            CicloInfo.NombreDisparador = __iCicloAutorizacionesBAL.CreateTrigger(CicloInfo.BookId, CicloInfo.Clave, nameFilter, "ALTER")
                        End If

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.CreateTrigger: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del reporte
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Reporte.", .MssgGral = "Por favor espere..."})

                    ' CreateReportsGenerics reports through _result and AddError instead of
                    ' throwing, so this check turns its failure into the jump to the outer Catch.
                    Me.CreateReportsGenerics(_result, CicloInfo)

                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del subconjunto 
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Subconjunto.", .MssgGral = "Por favor espere..."})

                    ' Follows the same pattern for the subset; the helper also runs
                    ' CheckSubsetsByCycle after get-or-create.
                    Me.CreateSubsetGeneric(_result, CicloInfo)

                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del Integrador 
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Integrador.", .MssgGral = "Por favor espere..."})

                    Try


                        Dim __IntegratoresBAL As New Integradores.CLS_IntegradoresBAL
                        ' The integrator call receives the cycle's Clave, Nombre and
                        ' DocumentoDigital.
                        __IntegratoresBAL.GetOrCreateIntegratorGeneric(CicloInfo.Clave, CicloInfo.Nombre, CicloInfo.DocumentoDigital)

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_IntegradoresBAL.GetOrCreateIntegratorGeneric: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del filtro de bitacora
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Filtros.", .MssgGral = "Por favor espere..."})

                    ' Filters, help and stored procedures are keyed only by Clave, while the
                    ' calendar step takes the whole CicloInfo.
                    Me.CreateFilter(_result, CicloInfo.Clave)

                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion de las Ayudas
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Ayudas.", .MssgGral = "Por favor espere..."})

                    ' The help records for stations, groups and users are created in that order.
                    Me.CreateHelp(_result, CicloInfo.Clave)

                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion de los procedimiento almacendo
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando procedimientos alamcenados tellme.", .MssgGral = "Por favor espere..."})

                    ' Three procedures are created in turn; a failure in any one stops the save
                    ' before the calendar.
                    Me.CreateStoreProcedure(_result, CicloInfo.Clave)

                    If Not _result Then
                        Throw New Exception
                    End If

                    'Creacion del Calendario Laboral
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Creando Calendario.", .MssgGral = "Por favor espere..."})

                    ' The calendar BAL receives the full cycle object rather than just its key.
                    Me.CreateCalendar(_result, CicloInfo)

                    If Not _result Then
                        Throw New Exception
                    End If

                    'Completa la configuracion
                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Completando confguracion.", .MssgGral = "Por favor espere..."})
                    Try

                        ' Finalizado is saved before the optional first load, so a cycle stays
                        ' marked finished even if that load then fails.
                        CicloInfo.Finalizado = True
                        __iCicloAutorizacionesBAL.Save(CicloInfo)

                    Catch ex As Exception
                        _result = False
                        Me.AddError(String.Format("CLS_iCicloEstacionesBAL.Save: {0}", ex.Message))
                    End Try
                    If Not _result Then
                        Throw New Exception
                    End If

                    ' Runs only when importing a cycle not yet executed. When skipped, _result
                    ' still holds True from the previous step, so the check below passes.
                    If Importar And Not CicloInfo.Ejecutado Then
                        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Ejecutando la primer carga.", .MssgGral = "Por favor espere..."})
                        ' On success the inner InsertFirstLoad saves CicloInfo a third time with
                        ' Ejecutado True; on failure it records its own message.
                        Me.InsertFirstLoad(_result, CicloInfo.Clave, CicloInfo)
                    End If
                    If Not _result Then
                        Throw New Exception
                    End If
                End If

                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ENDEDPROCESS", .BoolValue = True})
                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})

            Catch ex As Exception
                ' The generic message is added only when no step has recorded one, so an error
                ' stays reported under its step's label.
                If Not Me.HasError Then Me.AddError(String.Format("CLS_CicloAutorizacion.SaveCycle: {0}", ex.Message))
                Me.HasError = True
            Finally
                If Me.HasError Then
                    Me.StopByError()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Makes four get-or-create calls in order, the first taking no cycle key. _result becomes
        ''' True only after all four succeed; a failure leaves the filters created before it in
        ''' place.
        ''' </summary>
        Public Sub CreateFilter(ByRef _result As Boolean, ClaveCiclo As String)
            Try

                Dim __FiltrosBAL As New Filtros.CLS_FiltrosBAL
                __FiltrosBAL.GetOrCreateFilterBitacora()
                __FiltrosBAL.GetOrCreateFilterStation(ClaveCiclo)
                __FiltrosBAL.GetOrCreateFilterGroup(ClaveCiclo)
                __FiltrosBAL.GetOrCreateFilterUsers(ClaveCiclo)

                _result = True

            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.CreateFilter: {0}", ex.Message))
            End Try
        End Sub
        ''' <summary>
        ''' Wraps the calendar BAL and reports success or failure through _result and AddError
        ''' instead of throwing.
        ''' </summary>
        Public Sub CreateCalendar(ByRef _result As Boolean, CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo)
            Try

                Dim __CalendarBAL As New CLS_CalendarioLaboralBAL
                __CalendarBAL.CreateCalendar(CicloInfo)

                _result = True

            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.CreateCalendar: {0}", ex.Message))
            End Try
        End Sub
        ''' <summary>
        ''' Creates the station, group and user help in that order; a failure leaves the help
        ''' created before it and sets _result False.
        ''' </summary>
        Public Sub CreateHelp(ByRef _result As Boolean, ClaveCiclo As String)
            Try

                Dim __CalendarBAL As New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Ayudas.CLS_AyudasBAL
                __CalendarBAL.GetOrCreateStationsHelp(ClaveCiclo)
                __CalendarBAL.GetOrCreateGroupsHelp(ClaveCiclo)
                __CalendarBAL.GetOrCreateUsersHelp(ClaveCiclo)

                _result = True

            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.CreateHelp: {0}", ex.Message))
            End Try
        End Sub
        ''' <summary>
        ''' Creates the authorize, reject and transfer procedures in that order and stops at the
        ''' first failure.
        ''' </summary>
        Public Sub CreateStoreProcedure(ByRef _result As Boolean, ClaveCiclo As String)
            Try

                Dim __ProcedimientosBAL As New Procedimientos.CLS_ProcedimientosBAL
                __ProcedimientosBAL.CreateStoredProcedureAuthorize(ClaveCiclo)
                __ProcedimientosBAL.CreateStoredProcedureReject(ClaveCiclo)
                __ProcedimientosBAL.CreateStoredProcedureToTransfer(ClaveCiclo)

                _result = True

            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.CreateStoreProcedure: {0}", ex.Message))
            End Try
        End Sub
        ''' <summary>
        ''' Gets or creates the generic report from Clave, Nombre and DocumentoDigital, then runs
        ''' CheckReportsByCycle on the full cycle; _result is True only when both succeed.
        ''' </summary>
        Public Sub CreateReportsGenerics(ByRef _result As Boolean, CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo)
            Try

                Dim __reportBAL As New Reportes.CLS_ReportesBAL
                __reportBAL.GetOrCreateReportCycleGeneric(CicloInfo.Clave, CicloInfo.Nombre, CicloInfo.DocumentoDigital)

                __reportBAL.CheckReportsByCycle(CicloInfo)

                _result = True

            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.CreateReportsGenerics: {0}", ex.Message))
            End Try
        End Sub
        ''' <summary>
        ''' Gets or creates the generic subset, then runs CheckSubsetsByCycle on the full cycle;
        ''' _result is True only when both succeed.
        ''' </summary>
        Public Sub CreateSubsetGeneric(ByRef _result As Boolean, CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo)
            Try

                Dim __SubsetBAL As New Subconjuntos.CLS_SubconjuntosBAL
                __SubsetBAL.GetOrCreateGenericSubset(CicloInfo.Clave, CicloInfo.Nombre)
                __SubsetBAL.CheckSubsetsByCycle(CicloInfo)

                _result = True

            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.CreateSubsetGeneric: {0}", ex.Message))
            End Try
        End Sub
        ''' <summary>
        ''' Entry point for deletion; ListaClaves is a comma-separated list of cycle keys. The
        ''' inline branch writes strResult after DeleteCycle returns.
        ''' </summary>
        Public Overridable Sub StarDeleteCycle(ListaClaves As String)

            If Not Me.LorvavexProcess Is Nothing Then

                If Me.LorvavexProcess.FORM Then
                    _callback.RunMethod(New Thread(Sub() Me.DeleteCycle(ListaClaves)))
                Else
                    Me.DeleteCycle(ListaClaves)
                    Me.strResult = String.Format("{0}|{1}|{2}|||||||", 0, If(Me.HasError, "false", "true"), If(Me.HasError, String.Concat(Me.ErrorList), "OK"))
                End If

            End If

        End Sub
        ''' <summary>
        ''' Deletes the listed cycles and then reloads the grid whatever the run type, unlike
        ''' InsertFirstLoad, which reloads only for manual runs.
        ''' </summary>
        Public Overridable Sub DeleteCycle(ListaClaves As String)
            Dim _result As Boolean = True

            Me.DescripcionPaso = "Eliminando ciclos activos."
            Me.NumeroPaso = "1"

            Try

                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Carga ciclos seleccionados.", .MssgGral = "Por favor espere..."})

                ' DeleteCycles records its own message on failure, so the generic message in the
                ' Catch is skipped.
                Me.DeleteCycles(_result, ListaClaves)
                If Not _result Then
                    Throw New Exception
                End If

                ' The grid is reloaded even when no listed key matched a cycle.
                Dim _dataTable As DataTable = Me.GetAllCycle(_result)
                If Not _result Then
                    Throw New Exception
                End If

                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "LOADONGRID", .TableValue = _dataTable})

                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})

            Catch ex As Exception
                If Not Me.HasError Then Me.AddError(String.Format("CLS_CicloAutorizacion.DeleteCycle: {0}", ex.Message))
                Me.HasError = True
            Finally
                If Me.HasError Then
                    Me.StopByError()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' First resolves every key to a cycle object, then handles each cycle in turn. It gathers
        ''' its stations, groups, users, buttons, rules, processes and fields, deletes the cycle
        ''' record and those children, removes the integrator, subset and report found by key, and
        ''' drops the trigger and the cycle's books.
        ''' </summary>
        Public Sub DeleteCycles(ByRef _result As Boolean, ByVal ListaCiclos As String)
            Dim _iCicloAutorizacionesBAL As CLS_iCicloAutorizacionesBAL
            Dim _iCicloConfigEstacionesBAL As CLS_iCicloConfigEstacionesBAL
            Dim _iCicloConfigGruposFirmantesBAL As CLS_iCicloConfigGruposFirmantesBAL
            Dim _iCicloConfigUsuariosFirmantesBAL As CLS_iCicloConfigUsuariosFirmantesBAL
            Dim _iCicloGrupoProcesoBAL As CLS_iCicloGrupoProcesoBAL
            Dim _iCicloProcesosBAL As CLS_iCicloProcesosBAL
            Dim _iCicloReglasBAL As CLS_iCicloReglasBAL
            Dim _iCicloFieldsBookDD_BAL As CLS_iCicloFieldsBookDD_BAL
            Dim _reportBook As CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL
            Dim _SubSet As CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_SubSet
            Dim _IntegratorConfig_BAL As CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_IntegratorConfig_BAL
            Dim _Book As CoreFoundation.eBOOK.BusinessLayer.CLS_Book
            Dim _controlLayoutBAL As CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_eControlLayout_BAL
            Dim _Cycles As List(Of EntityObjects.CLS_iCicloAutorizacionesInfo)
            Dim _Stations As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo)
            Dim _Groups As List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo)
            Dim _Users As List(Of EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo)
            Dim _ButtonsPerGroup As List(Of EntityObjects.CLS_iCicloGrupoProcesoInfo)
            Dim _Processes As List(Of EntityObjects.CLS_iCicloProcesosInfo)
            Dim _ListRules As List(Of EntityObjects.CLS_iCicloReglasInfo)
            Dim _ListFieldsBook As List(Of EntityObjects.CLS_iCIcloFieldsBookDD_Info)
            Try

                _iCicloAutorizacionesBAL = New CLS_iCicloAutorizacionesBAL
                _iCicloConfigEstacionesBAL = New CLS_iCicloConfigEstacionesBAL
                _iCicloConfigGruposFirmantesBAL = New CLS_iCicloConfigGruposFirmantesBAL
                _iCicloConfigUsuariosFirmantesBAL = New CLS_iCicloConfigUsuariosFirmantesBAL
                _iCicloGrupoProcesoBAL = New CLS_iCicloGrupoProcesoBAL
                _iCicloProcesosBAL = New CLS_iCicloProcesosBAL
                _iCicloReglasBAL = New CLS_iCicloReglasBAL
                _iCicloFieldsBookDD_BAL = New CLS_iCicloFieldsBookDD_BAL

                _reportBook = New CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL
                _SubSet = New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_SubSet
                _IntegratorConfig_BAL = New CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_IntegratorConfig_BAL
                _Book = New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                _controlLayoutBAL = New CoreFoundation.eBOOK.BusinessLayer.InternalBooks.CLS_eControlLayout_BAL

                _Cycles = New List(Of EntityObjects.CLS_iCicloAutorizacionesInfo)
                _Stations = New List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo)
                _Groups = New List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo)
                _Users = New List(Of EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo)
                _ButtonsPerGroup = New List(Of EntityObjects.CLS_iCicloGrupoProcesoInfo)
                _Processes = New List(Of EntityObjects.CLS_iCicloProcesosInfo)
                _ListRules = New List(Of EntityObjects.CLS_iCicloReglasInfo)
                _ListFieldsBook = New List(Of EntityObjects.CLS_iCIcloFieldsBookDD_Info)

                ' Splits on commas with no trimming, so keys must match exactly.
                Dim arreglo As String() = ListaCiclos.Split(New Char() {","c})
                Dim _customerInfo As EntityObjects.CLS_iCicloAutorizacionesInfo

                For Each ClaveCiclo As String In arreglo

                    _customerInfo = _iCicloAutorizacionesBAL.GetEntityObjectByClaveCiclo(ClaveCiclo)

                    ' Unknown keys are dropped here, so they never reach the deletion loop.
                    If Not _customerInfo Is Nothing Then _Cycles.Add(_customerInfo)

                Next

                If _Cycles Is Nothing = False Then
                    If _Cycles.Count > 0 Then
                        For Each CycleInfo As EntityObjects.CLS_iCicloAutorizacionesInfo In _Cycles

                            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Obteniendo estaciones de ciclo {0} [{1}].", CycleInfo.Nombre, CycleInfo.Clave), .MssgGral = "Por favor espere..."})

                            ' Stations are fetched by cycle key; groups, users, buttons and rules
                            ' are gathered only when at least one station exists.
                            _Stations = _iCicloConfigEstacionesBAL.GetStationsList(CycleInfo.Clave)

                            If _Stations Is Nothing = False Then
                                If _Stations.Count > 0 Then

                                    Dim _GroupsPerStations As List(Of EntityObjects.CLS_iCicloConfigGruposFirmantesInfo)

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Obteniendo grupos firmantes.", .MssgGral = "Por favor espere..."})

                                    For Each StationInfo As EntityObjects.CLS_iCicloConfigEstacionesInfo In _Stations
                                        ' Groups are fetched per station and cycle key and
                                        ' appended to _Groups with AddRange.
                                        _GroupsPerStations = _iCicloConfigGruposFirmantesBAL.ListGroupsSignatories(StationInfo.Clave, CycleInfo.Clave)
                                        If _GroupsPerStations Is Nothing = False Then
                                            If _GroupsPerStations.Count > 0 Then
                                                _Groups.AddRange(_GroupsPerStations)
                                            End If
                                        End If
                                    Next

                                    If _Groups Is Nothing = False Then
                                        If _Groups.Count > 0 Then

                                            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Obteniendo usuarios de grupos firmantes.", .MssgGral = "Por favor espere..."})

                                            ' Users and buttons are fetched in one call each for
                                            ' the whole collected group list, and only when at
                                            ' least one group was found.
                                            _Users = _iCicloConfigUsuariosFirmantesBAL.SigningUsersList(_Groups)

                                            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Obteniendo botones de grupos firmantes.", .MssgGral = "Por favor espere..."})

                                            _ButtonsPerGroup = _iCicloGrupoProcesoBAL.GroupProcessesList(_Groups)

                                        End If
                                    End If

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Obteniendo reglas de estaciones.", .MssgGral = "Por favor espere..."})

                                    ' Rules are fetched for the full station list in one call.
                                    _ListRules = _iCicloReglasBAL.ListRulesStation(_Stations)

                                End If
                            End If

                            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Obteniendo procesos de ciclos.", .MssgGral = "Por favor espere..."})

                            ' Processes and book fields are fetched by cycle key whether or not
                            ' the cycle has stations.
                            _Processes = _iCicloProcesosBAL.GetListProcessObject2(CycleInfo.Clave)

                            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Obteniendo campos de ciclo.", .MssgGral = "Por favor espere..."})

                            _ListFieldsBook = _iCicloFieldsBookDD_BAL.GetListEntityObject(CycleInfo.Clave)

                            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando ciclo {0} [{1}].", CycleInfo.Nombre, CycleInfo.Clave), .MssgGral = "Por favor espere..."})

                            'eliminar objeto de ciclo
                            _iCicloAutorizacionesBAL.Delete(CycleInfo.Id)

                            ' Child deletions run after the cycle record is deleted, each guarded
                            ' by a Nothing and Count check on its list.
                            If _Stations Is Nothing = False Then
                                If _Stations.Count > 0 Then

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando estaciones.", .MssgGral = "Por favor espere..."})

                                    For Each StationInfo As EntityObjects.CLS_iCicloConfigEstacionesInfo In _Stations
                                        _iCicloConfigEstacionesBAL.Delete(StationInfo.Id)
                                    Next
                                End If
                            End If

                            If _Groups Is Nothing = False Then
                                If _Groups.Count > 0 Then

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando grupos.", .MssgGral = "Por favor espere..."})

                                    For Each GroupInfo As EntityObjects.CLS_iCicloConfigGruposFirmantesInfo In _Groups
                                        _iCicloConfigGruposFirmantesBAL.Delete(GroupInfo.Id)
                                    Next
                                End If
                            End If

                            If _Users Is Nothing = False Then
                                If _Users.Count > 0 Then

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando usuarios.", .MssgGral = "Por favor espere..."})

                                    For Each UserInfo As EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo In _Users
                                        _iCicloConfigUsuariosFirmantesBAL.Delete(UserInfo.Id)
                                    Next
                                End If
                            End If

                            If _ButtonsPerGroup Is Nothing = False Then
                                If _ButtonsPerGroup.Count > 0 Then

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando botones de proceso.", .MssgGral = "Por favor espere..."})

                                    For Each ButtonInfo As EntityObjects.CLS_iCicloGrupoProcesoInfo In _ButtonsPerGroup
                                        _iCicloGrupoProcesoBAL.Delete(ButtonInfo.Id)
                                    Next
                                End If
                            End If

                            If _ListRules Is Nothing = False Then
                                If _ListRules.Count > 0 Then

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando reglas.", .MssgGral = "Por favor espere..."})

                                    For Each RuleInfo As EntityObjects.CLS_iCicloReglasInfo In _ListRules
                                        ' Each rule header is deleted first, then each of its
                                        ' detail rows by the pair Id and IdDET.
                                        _iCicloReglasBAL.Delete(RuleInfo.Id)
                                        If Not RuleInfo.Detalle Is Nothing Then
                                            If RuleInfo.Detalle.Count > 0 Then
                                                For Each DetailRuleInfo As EntityObjects.CLS_iCicloReglasDETInfo In RuleInfo.Detalle
                                                    _iCicloReglasBAL.DeleteDetail(DetailRuleInfo.Id, DetailRuleInfo.IdDET)
                                                Next
                                            End If
                                        End If
                                    Next

                                End If
                            End If

                            If _Processes Is Nothing = False Then
                                If _Processes.Count > 0 Then

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando procesos de autorizacion y rechazo de ciclo.", .MssgGral = "Por favor espere..."})

                                    For Each ProcessInfo As EntityObjects.CLS_iCicloProcesosInfo In _Processes
                                        _iCicloProcesosBAL.Delete(ProcessInfo.Id)
                                    Next

                                End If
                            End If

                            If _ListFieldsBook Is Nothing = False Then
                                If _ListFieldsBook.Count > 0 Then

                                    _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando campos de control del ciclo.", .MssgGral = "Por favor espere..."})

                                    For Each OrderField As EntityObjects.CLS_iCIcloFieldsBookDD_Info In _ListFieldsBook
                                        _iCicloFieldsBookDD_BAL.Delete(OrderField.Id)
                                    Next

                                End If
                            End If

                            ' The artefact keys are built from the cycle key; for Clave "C01" they
                            ' are "INTEGRATOR_C01", "SUBSET_C01" and "GetDocumentosDigitales_C01".
                            Dim keyIntegrator As String = String.Format("{0}{1}", "INTEGRATOR_", CycleInfo.Clave)
                            Dim keySubset As String = String.Format("{0}{1}", "SUBSET_", CycleInfo.Clave)
                            Dim keyReport As String = String.Format("{0}{1}", "GetDocumentosDigitales_", CycleInfo.Clave)

                            Dim IntegratorCfg As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorConfig_Info = _IntegratorConfig_BAL.GetIntegratorConfig(keyIntegrator)
                            ' The integrator is deleted only when a config was found for the key,
                            ' so a cycle without one does not fail here; the subset and report
                            ' follow the same rule.
                            If Not IntegratorCfg Is Nothing Then
                                'Seguro para eliminar integrador
                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando integrador.", .MssgGral = "Por favor espere..."})
                                _IntegratorConfig_BAL.Delete(IntegratorCfg.Key)
                            End If

                            Dim SubSetCfg As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_SubsetInfo = _SubSet.GetSubSetConfiguration(keySubset)
                            If Not SubSetCfg Is Nothing Then
                                'Seguro para eliminar el subconjunto
                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando subconjunto.", .MssgGral = "Por favor espere..."})
                                _SubSet.Delete(SubSetCfg.Id)
                            End If

                            Dim reportInfo As CoreFoundation.eBook.EntityObjects.CLS_ReportInfo = _reportBook.GetReport(keyReport)

                            If Not reportInfo Is Nothing Then
                                'Eliminar reporte
                                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Eliminando reporte.", .MssgGral = "Por favor espere..."})
                                _reportBook.Delete(reportInfo.Id)
                            End If

                            'Eliminar Disparador
                            _iCicloAutorizacionesBAL.DeleteTrigger(CycleInfo)

                            ' Book removal receives _callback so its progress goes through the
                            ' same relay.
                            _iCicloAutorizacionesBAL.DeleteBookCycle(CycleInfo.Clave, _callback)

                        Next
                    End If
                End If

                ' Set only after every cycle is processed. An exception part way through leaves
                ' earlier cycles, and the parts of the current one already removed, deleted, while
                ' later cycles stay untouched.
                _result = True

            Catch ex As Exception
                _result = False
                Me.AddError(String.Format("CLS_iCicloAutorizacionesBAL.DeleteCycles: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Relays progress events from the background callback to OnCallback subscribers.
        ''' "CONTROLARDESDEAQUI" is swallowed here and never forwarded. Every other step is raised
        ''' only when LorvavexProcess.FORM is True, so a caller running without a form gets no
        ''' SHOWLOADING, LOADONGRID or SHOWERROR events at all.
        ''' </summary>
        Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
            Select Case e.Response.StepCustom
                Case "CONTROLARDESDEAQUI"
                Case Else
                    If Not Me.LorvavexProcess Is Nothing Then
                        If Me.LorvavexProcess.FORM Then
                            RaiseEvent OnCallback(Me, e.Response)
                        End If
                    End If
            End Select
        End Sub
        ''' <summary>
        ''' Acts only on a disconnected status: records the failure and runs StopByError, which
        ''' hides the loading view and fires SHOWERROR.
        ''' </summary>
        Private Sub Client_OnServerZeroConnection(ByVal e As CLS_ServerZeroClient.ConnectionStatus)
            If Not e.IsConnected Then
                Me.AddError("No se pudo conectar con ServerZero")
                Me.StopByError()
            End If
        End Sub
        Private Sub Client_OnResquest(ByVal sender As CLS_ServerZeroClient, ByVal e As CLS_ServerZeroClient.Request)
            ' The response reuses the request's Id so ServerZero can match it to the request.
            Dim response As New CLS_ServerZeroClient.Response(e.Id)
            Select Case e.ResquestType
                ' Answers with the current step text and step number set by the running worker.
                Case CLS_ServerZeroClient.eRequestType.GetStateMessage
                    response.OK = True
                    response.Description = Me.DescripcionPaso
                    response.Data = Me.NumeroPaso

                ' For ExecuteProcess, CancelyProcess and CloseProcess the handler only fills the
                ' reply text; nothing is started, cancelled or closed here.
                Case CLS_ServerZeroClient.eRequestType.ExecuteProcess
                    response.OK = True
                    response.Description = "Proceso iniciado por ServerZero"

                Case CLS_ServerZeroClient.eRequestType.CancelyProcess
                    response.OK = True
                    response.Description = "Proceso cancelado por ServerZero"

                Case CLS_ServerZeroClient.eRequestType.CloseProcess
                    response.OK = True
                    response.Description = "Cerrado por ServerZero"
            End Select
            ' The reply is stamped in UTC and sent through S0Client, which exists because this
            ' handler is attached only after the client is created.
            response.ResponseDate = DateTime.UtcNow
            Me.S0Client.SendResponse(response)
        End Sub

        ''' <summary>
        ''' Does nothing unless LorvavexProcess exists and SERVER0 is True. It builds the client
        ''' identity from PROCESSID, MODULE, NAME and DESCRIPTION and then connects to SERVER0IP and
        ''' SERVER0PORT.
        ''' </summary>
        Public Overridable Sub ConnectToServer0()
            Try
                If Not Me.LorvavexProcess Is Nothing Then
                    If Me.LorvavexProcess.SERVER0 Then
                        Dim clientInfo As New CLS_ServerZeroClient.Client_Info With {
                                .Id = Me.LorvavexProcess.PROCESSID,
                                .Module = Me.LorvavexProcess.MODULE,
                                .Name = Me.LorvavexProcess.NAME,
                                .Description = Me.LorvavexProcess.DESCRIPTION
                            }
                        Me.S0Client = New CLS_ServerZeroClient(clientInfo)
                        ' The handlers are attached before Connect, so a status or request raised
                        ' during the connect reaches this instance.
                        AddHandler Me.S0Client.OnServerZeroConnection, AddressOf Client_OnServerZeroConnection
                        AddHandler Me.S0Client.OnResquest, AddressOf Client_OnResquest
                        Me.S0Client.Connect(Me.LorvavexProcess.SERVER0IP, Me.LorvavexProcess.SERVER0PORT, 1000)
                    End If
                End If
            Catch ex As Exception
                ' A failure while creating or connecting the client is recorded and ends in
                ' StopByError.
                Me.AddError(String.Format("ConnectToServer0:{0}", ex.Message))
                Me.StopByError()
            End Try
        End Sub
        ''' <summary>
        ''' Leaves an existing LorvavexProcess untouched, so it never overrides values already set
        ''' by SetProcess.
        ''' </summary>
        Public Overridable Sub GetProcess(IDProcess As String)
            Try
                If Me.LorvavexProcess Is Nothing Then
                    Dim iProcessBAL As New CLS_LorvavexProcess_BAL

                    ' Only a fresh instance reaches this, because LorvavexProcess is still
                    ' Nothing. With an empty IDProcess the process gets a fixed built-in PROCESSID
                    ' and SERVER0 stays False, so no ServerZero connection is made. With any
                    ' non-empty IDProcess that id is used and SERVER0 is turned on. FORM is False
                    ' either way, so Start and the other entry points run synchronously and fill
                    ' strResult.
                    Me.LorvavexProcess = New EntityObjects.Procesos.CLS_LorvavexProcess_Info With {
                        .Id = 1,
                        .PROCESSID = If(String.IsNullOrEmpty(IDProcess), "f3f4b60f-d98b-4697-9b32-9579acb8d9d1", IDProcess),
                        .MODULE = "AutorizaNET",
                        .NAME = "Ciclo de autorizaciones.",
                        .DESCRIPTION = "Ciclo de autorizaciones.",
                        .ISAUTO = True,
                        .SERVER0 = If(String.IsNullOrEmpty(IDProcess), False, True),
                        .FORM = False,
                        .SERVER0IP = "localhost",
                        .SERVER0PORT = 3578
                    }
                End If
            Catch ex As Exception
                Me.AddError(String.Format("GetProcess:{0}", ex.Message))
                Me.StopByError()
            End Try
        End Sub
        ''' <summary>
        ''' Copies the values field by field into this instance's own settings object, creating one
        ''' first when none exists.
        ''' </summary>
        Public Overridable Sub SetProcess(_LorvavexProcess As EntityObjects.Procesos.CLS_LorvavexProcess_Info, IDProcess As String)
            If Me.LorvavexProcess Is Nothing Then
                Me.LorvavexProcess = New EntityObjects.Procesos.CLS_LorvavexProcess_Info
            End If
            ' When _LorvavexProcess is Nothing, the object created above keeps its default values,
            ' so FORM and SERVER0 are whatever those defaults are.
            If Not _LorvavexProcess Is Nothing Then
                Me.LorvavexProcess.Id = _LorvavexProcess.Id
                Me.LorvavexProcess.PROCESSID = If(String.IsNullOrEmpty(IDProcess), _LorvavexProcess.PROCESSID, IDProcess)
                Me.LorvavexProcess.MODULE = _LorvavexProcess.MODULE
                Me.LorvavexProcess.NAME = _LorvavexProcess.NAME
                Me.LorvavexProcess.DESCRIPTION = _LorvavexProcess.DESCRIPTION
                Me.LorvavexProcess.ISAUTO = _LorvavexProcess.ISAUTO
                ' With IDProcess "" the passed SERVER0 is kept; with any non-empty IDProcess
                ' SERVER0 becomes True, as PROCESSID is replaced on the line above.
                Me.LorvavexProcess.SERVER0 = If(String.IsNullOrEmpty(IDProcess), _LorvavexProcess.SERVER0, True)
                Me.LorvavexProcess.FORM = _LorvavexProcess.FORM
                Me.LorvavexProcess.SERVER0IP = _LorvavexProcess.SERVER0IP
                Me.LorvavexProcess.SERVER0PORT = _LorvavexProcess.SERVER0PORT
            End If
        End Sub
        ''' <summary>
        ''' Creates a new callback and wires its GralCallBack to the relay. Calling it again
        ''' replaces _callback, and the earlier object keeps its own handler.
        ''' </summary>
        Public Overridable Sub SetThread()
            _callback = New CLS_BackgroundCallBack
            AddHandler _callback.GralCallBack, AddressOf Callback_GralCallBack
        End Sub
        ''' <summary>
        ''' Does nothing when LorvavexProcess is Nothing; otherwise it only changes ISAUTO, which
        ''' nothing else in this class reads.
        ''' </summary>
        Public Overridable Sub SetIsAuto(_IsAuto As Boolean)

            If Not Me.LorvavexProcess Is Nothing Then
                Me.LorvavexProcess.ISAUTO = _IsAuto
            End If

        End Sub
        ''' <summary>
        ''' Changes only the flag: no connection is opened or closed here. StopByError and Finish
        ''' read it to decide whether to disconnect an existing S0Client, and ConnectToServer0 reads
        ''' it only when called.
        ''' </summary>
        Public Overridable Sub SetWithServer0(_Withserver0 As Boolean)

            If Not Me.LorvavexProcess Is Nothing Then
                Me.LorvavexProcess.SERVER0 = _Withserver0
            End If

        End Sub
        ''' <summary>
        ''' Turning FORM on makes the entry points start their workers through _callback.RunMethod
        ''' and lets the relay raise OnCallback; turning it off makes them run inline and fill
        ''' strResult.
        ''' </summary>
        Public Overridable Sub SetWithForm(_WithForm As Boolean)

            If Not Me.LorvavexProcess Is Nothing Then
                Me.LorvavexProcess.FORM = _WithForm
            End If

        End Sub

        ''' <summary>
        ''' Appends the message and sets HasError; the list is created on the first call.
        ''' </summary>
        Public Overridable Sub AddError(ByVal _error As String)
            If Me.ErrorList Is Nothing Then
                Me.ErrorList = New List(Of String)
            End If
            Me.ErrorList.Add(_error)
            Me.HasError = True
        End Sub
        ''' <summary>
        ''' Disconnects ServerZero when a client exists and SERVER0 is on, then hides the loading
        ''' view and fires SHOWERROR with every recorded message. It does not change HasError or
        ''' ErrorList.
        ''' </summary>
        Public Overridable Sub StopByError()
            If Me.ErrorList Is Nothing Then
                Me.ErrorList = New List(Of String)
            End If
            'llamar al servidor 0
            If Not Me.S0Client Is Nothing Then
                If Me.LorvavexProcess.SERVER0 Then
                    Me.S0Client.Disconnect()
                End If
            End If
            'llamar la formulario
            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
            ' The messages are joined with no separator; "A: x" and "B: y" arrive as "A: xB: y".
            ' The event reaches subscribers only in FORM mode.
            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWERROR", .MssgGral = String.Concat(Me.ErrorList)})
        End Sub
        ''' <summary>
        ''' Same disconnect and HIDELOADING sequence as StopByError, but it ends with SHOWMSSG
        ''' carrying _mssg and does not read or change the error state.
        ''' </summary>
        Public Overridable Sub Finish(_mssg As String)
            'llamar al servidor 0
            If Not Me.S0Client Is Nothing Then
                If Me.LorvavexProcess.SERVER0 Then
                    Me.S0Client.Disconnect()
                End If
            End If
            'llamar la formulario
            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWMSSG", .MssgGral = _mssg})
        End Sub
    End Class
End Namespace
