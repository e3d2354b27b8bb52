' Loads the list of signing-cycle stations for a station type and cycle key, and reports progress,
' the resulting table and errors as callback steps. It can also register with a ServerZero client
' that polls its status. Each constructor first fills LorvavexProcess (GetProcess builds defaults,
' SetProcess copies a given one), then creates the callback, then connects. That order matters
' because ConnectToServer0 reads LorvavexProcess. Start either hands a thread running
' LoadStationsList to the callback's RunMethod when FORM is set, or runs it inline and writes a
' pipe-delimited summary to strResult. Errors collect in ErrorList, and StopByError or Finish
' disconnect ServerZero and end the loading display.
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Ciclo


Namespace BusinessLayer.Procesos
Public Class CLS_EstacionesFirmas

#Region "Propiedades"
    ''' <summary>
    ''' Only written by Start's inline path, so it stays empty when FORM is set.
    ''' </summary>
    Private m_strResult As String
    Public Property strResult() As String
        Get
            Return m_strResult
        End Get
        Set(ByVal value As String)
            m_strResult = value
        End Set
    End Property
    Public Delegate Sub Callback(ByVal sender As Object, ByVal e As CLS_BackgroundResponseInfo)
    Public Event OnCallback As Callback
    ''' <summary>
    ''' Created by SetThread; every FireEvent call in this class goes through it.
    ''' </summary>
    Protected _callback As CLS_BackgroundCallBack
    ''' <summary>
    ''' Together with NumeroPaso, read by Client_OnResquest to answer GetStatus, so it reflects the
    ''' step reached so far.
    ''' </summary>
    Public DescripcionPaso As String = String.Empty
    Public NumeroPaso As String = String.Empty

    Public Overridable Property S0Client As CLS_ServerZeroClient

    Public Overridable Property LorvavexProcess As CLS_LorvavexProcess_Info

    ''' <summary>
    ''' Set to True by AddError and by LoadStationsList's catch; nothing in this class sets it back
    ''' to False.
    ''' </summary>
    Public Overridable Property HasError As Boolean

    Public Property ErrorList As List(Of String)
#End Region

#Region "Constructor(s)"
    ''' <summary>
    ''' An empty ID gives GetProcess the default process ID and SERVER0 False, so ConnectToServer0
    ''' does nothing.
    ''' </summary>
    Public Sub New()
        GetProcess("")
        SetThread()
        ConnectToServer0()
    End Sub

    ''' <summary>
    ''' A non-empty ID makes GetProcess set SERVER0 True, so this instance connects to localhost on
    ''' port 3578.
    ''' </summary>
    Public Sub New(ByVal IDProcess As String)
        GetProcess(IDProcess)
        SetThread()
        ConnectToServer0()

    End Sub
    ''' <summary>
    ''' SERVER0 is taken from the given process because the ID passed is empty.
    ''' </summary>
    Public Sub New(ByVal _LorvavexProcess As CLS_LorvavexProcess_Info)
        SetProcess(_LorvavexProcess, "")
        SetThread()
        Call ConnectToServer0()
    End Sub
    ''' <summary>
    ''' A non-empty IDProcess replaces the given PROCESSID and forces SERVER0 to True.
    ''' </summary>
    Public Sub New(ByVal _LorvavexProcess As CLS_LorvavexProcess_Info, ByVal IDProcess As String)
        SetProcess(_LorvavexProcess, IDProcess)
        SetThread()
        ConnectToServer0()
    End Sub

#End Region

#Region "Metodos"
    ''' <summary>
    ''' Handlers are attached before Connect, so a status or request raised while connecting already
    ''' reaches this class.
    ''' </summary>
    Public Overridable Sub ConnectToServer0()
        Try
            If LorvavexProcess IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
                Dim cliInfo As New CLS_ServerZeroClient.Client_Info() With {
                    .Id = LorvavexProcess.PROCESSID,
                    .Module = LorvavexProcess.MODULE,
                    .Name = LorvavexProcess.NAME,
                    .Description = LorvavexProcess.DESCRIPTION
                }
                S0Client = New CLS_ServerZeroClient(cliInfo)
                AddHandler S0Client.OnServerZeroConnection, AddressOf Client_OnServerZeroConnection
                AddHandler S0Client.OnResquest, AddressOf Client_OnResquest
                S0Client.Connect(LorvavexProcess.SERVER0IP, LorvavexProcess.SERVER0PORT, 1000)
            End If
        Catch ex As Exception
            Call AddError(String.Format("ConnectToServer0:{0}", ex.Message))
            Call StopByError()
        End Try
    End Sub

    ''' <summary>
    ''' Builds defaults only when LorvavexProcess is still Nothing, so a value set earlier is kept.
    ''' </summary>
    Public Overridable Sub GetProcess(ByVal IDProcess As String)
        Try
            If (LorvavexProcess Is Nothing) Then
                Dim _LorvavexProcess_BAL = New CLS_LorvavexProcess_BAL()

                LorvavexProcess = New CLS_LorvavexProcess_Info With {
                     .Id = 1,
                     .PROCESSID = If(String.IsNullOrEmpty(IDProcess), "f3f4b60f-d98b-4697-9b32-9579acb8d9d1", IDProcess),
                     .MODULE = "AutorizaNET",
                     .NAME = "Ciclo de firma de documentos.",
                     .DESCRIPTION = "Ciclo de firma de documentos.",
                     .ISAUTO = True,
                     .SERVER0 = If(Not String.IsNullOrEmpty(IDProcess), True, False),
                     .FORM = False,
                     .SERVER0IP = "localhost",
                     .SERVER0PORT = 3578
                }
            End If
        Catch ex As Exception
            Call AddError(String.Format("GetProcess:{0}", ex.Message))
            Call StopByError()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the fields into this instance's own object instead of keeping the argument, so later
    ''' changes to the argument are not seen here. A Nothing argument leaves a fresh object with
    ''' default field values.
    ''' </summary>
    Public Overridable Sub SetProcess(ByVal _LorvavexProcess As CLS_LorvavexProcess_Info, ByVal IDProcess As String)
        If (LorvavexProcess Is Nothing) Then
            LorvavexProcess = New CLS_LorvavexProcess_Info
        End If

        If Not (_LorvavexProcess Is Nothing) Then
            LorvavexProcess.Id = _LorvavexProcess.Id
            LorvavexProcess.PROCESSID = If(String.IsNullOrEmpty(IDProcess), _LorvavexProcess.PROCESSID, IDProcess)
            LorvavexProcess.MODULE = _LorvavexProcess.MODULE
            LorvavexProcess.NAME = _LorvavexProcess.NAME
            LorvavexProcess.DESCRIPTION = _LorvavexProcess.DESCRIPTION
            LorvavexProcess.ISAUTO = _LorvavexProcess.ISAUTO
            LorvavexProcess.SERVER0 = If(String.IsNullOrEmpty(IDProcess), _LorvavexProcess.SERVER0, True)
            LorvavexProcess.FORM = _LorvavexProcess.FORM
            LorvavexProcess.SERVER0IP = _LorvavexProcess.SERVER0IP
            LorvavexProcess.SERVER0PORT = _LorvavexProcess.SERVER0PORT
        End If
    End Sub

    ''' <summary>
    ''' Each call creates a new callback object and subscribes Callback_GralCallBack to it.
    ''' </summary>
    Public Overridable Sub SetThread()
        _callback = New CLS_BackgroundCallBack()
        AddHandler _callback.GralCallBack, AddressOf Callback_GralCallBack
    End Sub

    Public Overridable Sub SetIsAuto(ByVal _IsAuto As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.ISAUTO = _IsAuto
        End If
    End Sub

    Public Overridable Sub SetWithServer0(ByVal _Withserver0 As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.SERVER0 = _Withserver0
        End If
    End Sub

    ''' <summary>
    ''' FORM decides whether Start uses a thread and whether callback steps reach OnCallback, so set
    ''' it before calling Start.
    ''' </summary>
    Public Overridable Sub SetWithForm(ByVal _WithForm As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.FORM = _WithForm
        End If
    End Sub

    ''' <summary>
    ''' Creates the list on first use; messages are kept in the order they were added.
    ''' </summary>
    Public Overridable Sub AddError(ByVal _error As String)
        If (ErrorList Is Nothing) Then
            ErrorList = New List(Of String)
        End If
        Call ErrorList.Add(_error)
        Me.HasError = True
    End Sub

    ''' <summary>
    ''' Disconnects only when a client exists and SERVER0 is on. The error step joins all messages
    ''' with no separator, so ["A:x", "B:y"] becomes "A:xB:y".
    ''' </summary>
    Public Overridable Sub StopByError()
        If (ErrorList Is Nothing) Then
            ErrorList = New List(Of String)
        End If

        If Not S0Client Is Nothing AndAlso LorvavexProcess.SERVER0 Then
            S0Client.Disconnect()
        End If
        Call _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        Call _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWERROR", .MssgGral = String.Concat(ErrorList)})
    End Sub

    ''' <summary>
    ''' Same shutdown sequence as StopByError, but ends with a normal message step instead of an
    ''' error.
    ''' </summary>
    Public Overridable Sub Finish(_mssg As String)

        If Not S0Client Is Nothing AndAlso LorvavexProcess.SERVER0 Then
            S0Client.Disconnect()
        End If
        Call _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        Call _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWMSSG", .MssgGral = _mssg})
    End Sub

    Public Overridable Sub Start(ByVal TipoEstacion As CLS_EnumInfo.TiposEstacion, ByVal ClaveCicloEstacion As String)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                Call _callback.RunMethod(New Threading.Thread(Sub() Call LoadStationsList(TipoEstacion, ClaveCicloEstacion)))
            Else
                Call LoadStationsList(TipoEstacion, ClaveCicloEstacion)
                ' With no errors this gives "0|true|OK|||||||". With ErrorList ["LoadStationsList:
                ' x"] it gives "0|false|LoadStationsList: x|||||||".
                strResult = String.Format("{0}|{1}|{2}|||||||", 0, If(HasError, "false", "true"), If(HasError, String.Concat(ErrorList), "OK"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' result starts True so the catch can tell a failure the overload already recorded apart from
    ''' a new exception.
    ''' </summary>
    Public Overridable Sub LoadStationsList(ByVal TipoEstacion As CLS_EnumInfo.TiposEstacion, ByVal ClaveCicloEstacion As String)
        Dim result = True
        Try
            DescripcionPaso = "Cargando lista de estaciones."
            NumeroPaso = "1"
            Call _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando lista de estaciones.", .MssgGral = "Por favor espere..."})
            ' The overload sets result and adds its own error entry on failure.
            Dim _Table As DataTable = LoadStationsList(result, TipoEstacion, ClaveCicloEstacion)
            If Not result Then
                ' Moves control to the catch block. There result is False, so no second error
                ' entry is added.
                Throw New Exception
            Else
                ' The grid load is sent before hiding the loading display.
                Call _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "LOADONGRID", .TableValue = _Table})
                Call _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
            End If
        Catch ex As Exception
            If result Then
                Call AddError(String.Format("LoadStationsList:{0}", ex.Message))
            End If
            Me.HasError = True
        Finally
            ' Runs whenever HasError is True, including when it was set by an earlier call, so a
            ' later successful load still ends in StopByError.
            If HasError Then
                Call StopByError()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the table with _result True, or Nothing with _result False after recording the
    ''' exception text.
    ''' </summary>
    Public Function LoadStationsList(ByRef _result As Boolean, ByVal TipoEstacion As CLS_EnumInfo.TiposEstacion, ByVal ClaveCicloEstacion As String) As DataTable
        Try
            Dim bal = New CLS_iCicloConfigEstacionesBAL
            Dim Result = bal.GetStationsList(TipoEstacion, ClaveCicloEstacion)
            _result = True
            Return Result
        Catch ex As Exception
            _result = False
            AddError(String.Format("LoadStationsList: {0}", ex.Message))
        End Try
        Return Nothing
    End Function
#End Region

#Region "Eventos"
    Private Sub Callback_GralCallBack(ByVal sender As Object, ByVal e As CLS_BackgroundResponse)
        Select Case e.Response.StepCustom
            ' This step is consumed here and never reaches OnCallback subscribers.
            Case "CONTROLARDESDEAQUI"
            Case Else
                ' All other steps are forwarded only when FORM is set, so inline runs raise no
                ' events.
                If LorvavexProcess IsNot Nothing AndAlso LorvavexProcess.FORM Then
                    RaiseEvent OnCallback(Me, e.Response)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A failed connection is handled like any other error: it is recorded, then the process is
    ''' stopped.
    ''' </summary>
    Private Sub Client_OnServerZeroConnection(ByVal e As CLS_ServerZeroClient.ConnectionStatus)
        If Not e.IsConnected Then
            AddError("No se pudo conectar con ServerZero")
            StopByError()
        End If
    End Sub

    Private Sub Client_OnResquest(ByVal sender As CLS_ServerZeroClient, ByVal e As CLS_ServerZeroClient.Request)
        ' Each reply carries the request's Id so the server can match it to the request.
        Dim resp = New CLS_ServerZeroClient.Response(e.Id)
        Select Case e.ResquestType
            ' Reports the current step description and number set by LoadStationsList.
            Case CLS_ServerZeroClient.eRequestType.GetStatus
                resp.OK = True
                resp.Description = DescripcionPaso
                resp.Data = NumeroPaso
            ' Start, Cancel and Kill are only acknowledged with text; nothing here starts, cancels
            ' or ends the work. Other request types are sent back with OK and Description unset.
            Case CLS_ServerZeroClient.eRequestType.Start
                resp.OK = True
                resp.Description = "Proceso iniciado por ServerZero"
            Case CLS_ServerZeroClient.eRequestType.Cancel
                resp.OK = True
                resp.Description = "Proceso cancelado por ServerZero"
            Case CLS_ServerZeroClient.eRequestType.Kill
                resp.OK = True
                resp.Description = "Cerrado por ServerZero"
        End Select
        resp.ResponseDate = DateTime.UtcNow
        S0Client.SendResponse(resp)
    End Sub

#End Region
End Class
End Namespace
