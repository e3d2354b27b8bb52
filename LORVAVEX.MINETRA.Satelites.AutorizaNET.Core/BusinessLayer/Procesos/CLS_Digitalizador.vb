' Loads the attached documents of a signing cycle through CLS_iCicloDocumentosAdjuntosBAL and
' reports progress either to a listener of OnCallback or through strResult. Every constructor
' follows the same order: it builds the process settings in LorvavexProcess, then creates the
' CLS_BackgroundCallBack, then connects to ServerZero if SERVER0 is set. That order matters
' because connection failures call StopByError, which fires events on _callback. Errors collect in
' ErrorList and HasError, and StopByError reports them, as does the text of strResult. ServerZero
' Step requests read the current DescripcionPaso and NumeroPaso.
Imports System.Threading
Imports MinetraData.MSSQL.V5_1_1_0.MinetraDefault
Imports MinetraLogic.BussinesLogic.V5_1_1_0
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.BusinessLayer

Namespace BusinessLayer.Procesos
Public Class CLS_Digitalizador

#Region "Propiedades"

    ''' <summary>
    ''' Step text and step number that LoadDocuments updates and that Client_OnResquest sends back
    ''' when ServerZero asks for a Step.
    ''' </summary>
    Public DescripcionPaso As String = String.Empty
    Public NumeroPaso As String = String.Empty
    ''' <summary>
    ''' Filled only by Start when FORM is off.
    ''' </summary>
    Public Property strResult As String
    Protected _callback As CLS_BackgroundCallBack
    Public Overridable Property S0Client As CLS_ServerZeroClient
    Public Overridable Property LorvavexProcess As CLS_LorvavexProcess_Info
    Public Overridable Property HasError As Boolean
    ''' <summary>
    ''' Created on first use by AddError or StopByError, so it stays Nothing until an error is
    ''' recorded.
    ''' </summary>
    Public Property ErrorList As List(Of String)

#End Region

#Region "Init_Construct_Destruct_Methods"

    Sub New()
        GetProcess("")
        SetThread()
        ConnectToServer0()
    End Sub
    Sub New(IDProcess As String)
        GetProcess(IDProcess)
        SetThread()
        ConnectToServer0()
    End Sub
    Sub New(_LorvavexProcess As CLS_LorvavexProcess_Info)
        SetProcess(_LorvavexProcess, "")
        SetThread()
        ConnectToServer0()
    End Sub
    Sub New(_LorvavexProcess As CLS_LorvavexProcess_Info, IDProcess As String)
        SetProcess(_LorvavexProcess, IDProcess)
        SetThread()
        ConnectToServer0()
    End Sub

    Public Overridable Sub ConnectToServer0()
        Try
            ' Without SERVER0 the process runs without S0Client, and StopByError and Finish then
            ' skip the disconnect.
            If LorvavexProcess IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
                Dim _ClientInfo As New CLS_ServerZeroClient.Client_Info With {
                    .Id = LorvavexProcess.PROCESSID,
                    .Module = LorvavexProcess.MODULE,
                    .Name = LorvavexProcess.NAME,
                    .Description = LorvavexProcess.DESCRIPTION
                }
                S0Client = New CLS_ServerZeroClient(_ClientInfo)
                ' The handlers are attached before Connect so that the connection status raised by
                ' Connect is not missed.
                AddHandler S0Client.OnServerZeroConnection, AddressOf Client_OnServerZeroConnection
                AddHandler S0Client.OnResquest, AddressOf Client_OnResquest
                S0Client.Connect(LorvavexProcess.SERVER0IP, LorvavexProcess.SERVER0PORT, 1000)
            End If
        Catch ex As Exception
            AddError(String.Format("ConnectToServer0:{0}", ex.Message))
            StopByError()
        End Try
    End Sub

    Public Overridable Sub GetProcess(IDProcess As String)
        Try
            ' An existing LorvavexProcess is left untouched.
            If LorvavexProcess Is Nothing Then
                Dim _LorvavexProcess_BAL As New CLS_LorvavexProcess_BAL
                Dim _withserver0 As Integer = 0
                ' A caller that passes a process id turns on the ServerZero connection. With an
                ' empty id the default PROCESSID is used and no connection is made.
                If Not String.IsNullOrEmpty(IDProcess) Then
                    _withserver0 = 1
                End If

                LorvavexProcess = New CLS_LorvavexProcess_Info With {
                    .Id = 1,
                    .PROCESSID = If(String.IsNullOrEmpty(IDProcess), "f3f4b60f-d98b-4697-9b32-9579acb8d9d1", IDProcess),
                    .MODULE = "AutorizaNET",
                    .NAME = "Ciclo de firma de documentos.",
                    .DESCRIPTION = "Ciclo de firma de documentos.",
                    .ISAUTO = True,
                    .SERVER0 = _withserver0,
                    .FORM = False,
                    .SERVER0IP = "localhost",
                    .SERVER0PORT = 3578
                }
            End If
        Catch ex As Exception
            AddError(String.Format("GetProcess:{0}", ex.Message))
            StopByError()
        End Try
    End Sub

    Public Overridable Sub SetProcess(_LorvavexProcess As CLS_LorvavexProcess_Info, IDProcess As String)
        If LorvavexProcess Is Nothing Then
            LorvavexProcess = New CLS_LorvavexProcess_Info
        End If
        If _LorvavexProcess IsNot Nothing Then
            LorvavexProcess.Id = _LorvavexProcess.Id
            ' A non-empty IDProcess replaces the given PROCESSID and forces SERVER0 to True. An
            ' empty one copies both values from _LorvavexProcess unchanged.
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

    Public Overridable Sub SetThread()
        _callback = New CLS_BackgroundCallBack
        AddHandler _callback.GralCallBack, AddressOf Callback_GralCallBack
    End Sub

    Public Overridable Sub SetIsAuto(_IsAuto As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.ISAUTO = _IsAuto
        End If
    End Sub

    Public Overridable Sub SetWithServer0(_Withserver0 As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.SERVER0 = _Withserver0
        End If
    End Sub

    Public Overridable Sub SetWithForm(_WithForm As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.FORM = _WithForm
        End If
    End Sub

    Public Overridable Sub AddError(_error As String)
        If ErrorList Is Nothing Then
            ErrorList = New List(Of String)
        End If
        ErrorList.Add(_error)
        HasError = True
    End Sub

    ''' <summary>
    ''' Disconnects from ServerZero, then fires HIDELOADING followed by SHOWERROR. The error
    ''' messages are joined with no separator, so the errors "A" and "B" are shown as "AB". These
    ''' events reach the UI only through Callback_GralCallBack, which means only when FORM is on.
    ''' </summary>
    Public Overridable Sub StopByError()
        If ErrorList Is Nothing Then
            ErrorList = New List(Of String)
        End If

        If S0Client IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
            S0Client.Disconnect()
        End If

        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWERROR", .MssgGral = String.Join("", ErrorList)})
    End Sub

    ''' <summary>
    ''' Ends a run that succeeded. It disconnects and fires HIDELOADING and then SHOWMSSG with the
    ''' given message.
    ''' </summary>
    Public Overridable Sub Finish(_mssg As String)
        If S0Client IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
            S0Client.Disconnect()
        End If

        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWMSSG", .MssgGral = _mssg})
    End Sub

#End Region

#Region "Proceso_Methods"

    Public Overridable Sub Start(DocumentoId As Integer, ClaveCiclo As String)
        If LorvavexProcess IsNot Nothing Then
            ' In form mode the load runs on a separate thread through _callback, and results come
            ' back as events. Otherwise it runs on the calling thread and the outcome is packed
            ' into strResult.
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Thread(Sub()
                                                   LoadDocuments(DocumentoId, ClaveCiclo)
                                               End Sub))
            Else
                LoadDocuments(DocumentoId, ClaveCiclo)
                ' For example, with no errors strResult is "0|true|OK|||||||". With the errors "A"
                ' and "B" it becomes "0|false|AB|||||||".
                strResult = String.Format("{0}|{1}|{2}|||||||", 0, If(HasError, "false", "true"), If(HasError, String.Join("", ErrorList), "OK"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires SHOWLOADING, loads the table, and then fires LOADONGRID with the DataTable and
    ''' HIDELOADING. On any failure, the Finally block sends the collected errors through
    ''' StopByError.
    ''' </summary>
    Public Overridable Sub LoadDocuments(DocumentoId As Integer, ClaveCiclo As String)
        Dim _result As Boolean = True
        Try
            DescripcionPaso = "Cargando lista de documentos digitalizador."
            NumeroPaso = "1"
            _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando documentos digitalizador.", .MssgGral = "Por favor espere..."})
            Dim dt As DataTable = LoadDocuments(_result, DocumentoId, ClaveCiclo)
            If Not _result Then
                ' The inner overload has already recorded its error. This empty exception only
                ' sends control to the Catch block.
                Throw New Exception()
            Else
                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "LOADONGRID", .TableValue = dt})
                _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
            End If
        Catch ex As Exception
            ' Skips the message when _result is False, so the error logged by the inner overload
            ' is not added a second time.
            If _result Then
                Call AddError(String.Format("LoadDocuments:{0}", ex.Message))
            End If
            HasError = True
        Finally
            If HasError Then
                StopByError()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the table and sets _result to True. On an exception it records the error, sets
    ''' _result to False and returns Nothing instead of throwing.
    ''' </summary>
    Public Function LoadDocuments(ByRef _result As Boolean, DocumentoId As Integer, ClaveCiclo As String) As DataTable
        Dim dt As DataTable
        Try
            Dim _BAL As New CLS_iCicloDocumentosAdjuntosBAL
            dt = _BAL.LoadDocuments(DocumentoId, ClaveCiclo)
            _result = True
            Return dt
        Catch ex As Exception
            _result = False
            AddError(String.Format("LoadDocuments: {0}", ex.Message))
            Return Nothing
        End Try
    End Function

#End Region

#Region "Callbacks"

    Public Delegate Sub Callback(ByVal sender As Object, ByVal e As CLS_BackgroundResponseInfo)
    Public Event OnCallback As Callback
    ''' <summary>
    ''' Relays background responses to OnCallback, only when FORM is on. The CONTROLARDESDEAQUI step
    ''' is handled here and never forwarded.
    ''' </summary>
    Private Sub Callback_GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Dim _step As String = e.Response.StepCustom
        Select Case _step
            Case "CONTROLARDESDEAQUI"

            Case Else
                If LorvavexProcess IsNot Nothing AndAlso LorvavexProcess.FORM Then
                    RaiseEvent OnCallback(Me, e.Response)
                End If
        End Select
    End Sub

#End Region

#Region "ServerZero"

    Private Sub Client_OnServerZeroConnection(ByVal e As CLS_ServerZeroClient.ConnectionStatus)
        ' A failed connection is treated as fatal: it is logged and the run is stopped through
        ' StopByError.
        If Not e.IsConnected Then
            AddError("No se pudo conectar con ServerZero")
            StopByError()
        End If
    End Sub

    ''' <summary>
    ''' Builds a response tied to the request Id. A request type not listed below is still answered,
    ''' with the response's default values. ResponseDate is set before every send.
    ''' </summary>
    Private Sub Client_OnResquest(ByVal sender As CLS_ServerZeroClient, ByVal e As CLS_ServerZeroClient.Request)
        Dim _response As New CLS_ServerZeroClient.Response(e.Id)
        Select Case e.ResquestType
            Case CLS_ServerZeroClient.eRequestType.Step
                _response.OK = True
                _response.Description = DescripcionPaso
                ' NumeroPaso and DescripcionPaso hold whatever step LoadDocuments last set. They
                ' are empty before the first load.
                _response.Data = NumeroPaso


            Case CLS_ServerZeroClient.eRequestType.Start
                _response.OK = True
                _response.Description = "Proceso iniciado por ServerZero"


            Case CLS_ServerZeroClient.eRequestType.Cancel
                _response.OK = True
                _response.Description = "Proceso cancelado por ServerZero"


            Case CLS_ServerZeroClient.eRequestType.CloseRequest
                _response.OK = True
                _response.Description = "Cerrado por ServerZero"
        End Select
        _response.ResponseDate = DateTime.UtcNow
        S0Client.SendResponse(_response)
    End Sub

#End Region

End Class

End Namespace
