' Drives an authorization-cycle mailbox. It loads a cycle's documents into six named tables
' (pending, signed, finished, rejected, escalated and transferred), picks the table for the
' requested section, and applies sign, view, confirm, transfer and reject actions per folio
' through the business-layer classes. Each public entry point (Start, StartSign, TransferDocument
' and the like) either hands its worker to CLS_BackgroundCallBack on a thread when the process
' settings have FORM on, or runs it inline and writes a pipe-separated summary to strResult.
' Workers report screen steps such as SHOWLOADING, LOADONGRID, HIDELOADING and SHOWERROR, which
' Callback_GralCallBack forwards as OnCallback. Errors gather in the shared ErrorList and HasError
' and end in StopByError, and when ServerZero is enabled a client connected at construction
' answers status requests from DescripcionPaso and NumeroPaso.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.MessageCenter.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccessLayer
Imports LORVAVEX.PROCNASA.EntityObjects
Namespace BusinessLayer.Procesos
''' <summary>
''' One instance holds a single process configuration, one callback object and at most one
''' ServerZero client. All its workers read and write the same HasError, ErrorList, strResult and
''' progress fields, so each call overwrites what the previous call left there.
''' </summary>
Public Class CLS_Buzon

#Region "Properti/Events"
    ''' <summary>
    ''' Written only on the inline path (FORM off), after a worker returns, as
    ''' "0|&lt;ok&gt;|&lt;message&gt;|||||||". A clean run gives "0|true|OK|||||||". A run that
    ''' logged "X" and then "Y" gives "0|false|XY|||||||", because the messages are concatenated
    ''' with no separator. The leading 0 is the interpolated integer literal. On the threaded path
    ''' the property keeps whatever an earlier inline call stored.
    ''' </summary>
    Public Property strResult() As String
        Get
            Return m_strResult
        End Get
        Set(ByVal value As String)
            m_strResult = value
        End Set
    End Property
    ''' <summary>
    ''' Signature of OnCallback. It receives the CLS_BackgroundResponseInfo that a worker passed to
    ''' FireEvent, where StepCustom names the screen action and TableValue, StrValue, Obj and the
    ''' message fields carry its data.
    ''' </summary>
    Public Delegate Sub Callback(ByVal sender As Object, ByVal e As CLS_BackgroundResponseInfo)
    ''' <summary>
    ''' Raised only from Callback_GralCallBack, and only while the settings have FORM on, so an
    ''' owner that subscribes to it gets nothing from instances running inline.
    ''' </summary>
    Public Event OnCallback As Callback
    ''' <summary>
    ''' Created by SetThread and used for two jobs: RunMethod starts workers on a thread, and
    ''' FireEvent publishes every step. StopByError and Finish also fire through it, so it must
    ''' exist before any error path runs.
    ''' </summary>
    Protected _callback As CLS_BackgroundCallBack
    ''' <summary>
    ''' Progress text and step number that each worker sets on entry. Client_OnResquest returns them
    ''' for a GetMessage request. They keep the last worker's values after that worker ends.
    ''' </summary>
    Public DescripcionPaso As String = String.Empty
    Public NumeroPaso As String = String.Empty
    Private m_strResult As String
#End Region

#Region "PropertiesInternal"
    'Cliente de conexión al programa subproceso
    Public Overridable Property S0Client() As CLS_ServerZeroClient
    ''' <summary>
    ''' Process settings that steer the rest of the class. FORM picks threaded or inline execution
    ''' and whether OnCallback is raised. SERVER0 decides whether a ServerZero client is created and
    ''' whether StopByError and Finish disconnect it. Every Start-style method does nothing at all
    ''' while this is Nothing.
    ''' </summary>
    Public Overridable Property LorvavexProcess() As CLS_LorvavexProcess_Info
    ''' <summary>
    ''' Each worker resets this to False and clears ErrorList at its top. Inner functions set it
    ''' through AddError. The worker's Catch relies on it already being True to avoid adding a
    ''' second, generic message on top of the inner one.
    ''' </summary>
    Public Overridable Property HasError As Boolean = False
    Public Property ErrorList As List(Of String)
#End Region

#Region "Constructores"
    ''' <summary>
    ''' The order matters. The settings must exist before SetThread and ConnectToServer0 read them.
    ''' ConnectToServer0's failure path fires events through _callback, which only SetThread
    ''' creates. Because these calls are Overridable, a derived class's overrides run here before
    ''' the derived constructor body has run.
    ''' </summary>
    Public Sub New()
        GetProcess("")
        SetThread()
        ConnectToServer0()
    End Sub
    ''' <summary>
    ''' A non-empty id makes GetProcess use that id and turn the ServerZero link on, so this
    ''' overload connects during construction. An empty string behaves exactly like the
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(IDProcess As String)
        GetProcess(IDProcess)
        SetThread()
        ConnectToServer0()
    End Sub

    ''' <summary>
    ''' Copies the given settings through SetProcess instead of building the built-in defaults.
    ''' Because the id passed is empty, SERVER0 keeps the source's value and the process id is the
    ''' source's own.
    ''' </summary>
    Public Sub New(_LorvavexProcess As CLS_LorvavexProcess_Info)
        SetProcess(_LorvavexProcess, "")
        SetThread()
        ConnectToServer0()
    End Sub
    ''' <summary>
    ''' A non-empty IDProcess replaces the copied process id and forces SERVER0 on. The instance
    ''' then connects to ServerZero even when the source settings had that link off.
    ''' </summary>
    Public Sub New(_LorvavexProcess As CLS_LorvavexProcess_Info, IDProcess As String)
        SetProcess(_LorvavexProcess, IDProcess)
        SetThread()
        ConnectToServer0()
    End Sub

#End Region

#Region "Configuración de Interfase"
    ''' <summary>
    ''' Does nothing unless settings exist with SERVER0 on. Both handlers are attached before
    ''' Connect, so any connection status or request the client raises from then on reaches this
    ''' class. A refused connection is handled in Client_OnServerZeroConnection, while exceptions
    ''' thrown while building or connecting the client are logged here and end in StopByError.
    ''' </summary>
    Public Overridable Sub ConnectToServer0()
        Try
            'Conexión con el server0
            If LorvavexProcess IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
                ' The ServerZero client identifies itself with the process id, module, name and
                ' description taken from the current settings, so SetProcess or GetProcess must
                ' have filled them first.
                Dim client_info As New CLS_ServerZeroClient.Client_Info With {.Id = LorvavexProcess.PROCESSID, .Module = LorvavexProcess.MODULE, .Name = LorvavexProcess.NAME, .Description = LorvavexProcess.DESCRIPTION}
                S0Client = New CLS_ServerZeroClient(client_info)
                'Levantar el evento de conexión con el ServerZero
                AddHandler S0Client.OnServerZeroConnection, AddressOf Client_OnServerZeroConnection
                'Agregar evento para atender las solicitudes
                AddHandler S0Client.OnResquest, AddressOf Client_OnResquest
                'Conectar con el ServerZero
                S0Client.Connect(LorvavexProcess.SERVER0IP, LorvavexProcess.SERVER0PORT, 1000)
            End If
        Catch ex As Exception
            AddError($"ConnectToServer0:{ex.Message}")
            StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the built-in settings only when none exist, so after SetProcess or an earlier call it
    ''' changes nothing. FORM is off in these defaults, so an instance made this way runs workers
    ''' inline and reports through strResult unless SetWithForm(True) is called. With an empty
    ''' IDProcess the fixed default id is used and the ServerZero link stays off, while any
    ''' non-empty id is used as given and turns the link on.
    ''' </summary>
    Public Overridable Sub GetProcess(IDProcess As String)
        Try
            If LorvavexProcess Is Nothing Then
                '------------------------------------------------------------
                'Definir el IDProceso que recibe
                Dim bpRoce As New CLS_LorvavexProcess_BAL
                '------------------------------------------------------------
                '===> Código personaliza
                LorvavexProcess = New CLS_LorvavexProcess_Info With {.Id = 1,
                                                             .PROCESSID = If(String.IsNullOrEmpty(IDProcess), "f3f4b60f-d98b-4697-9b32-9579acb8d9d1", IDProcess),
                                                             .MODULE = "AutorizaNET",
                                                             .NAME = "Buzon ciclo de autorizaciones.",
                                                             .DESCRIPTION = "Buzon ciclo de autorizaciones.",
                                                             .ISAUTO = True,
                                                             .SERVER0 = If(String.IsNullOrEmpty(IDProcess), 0, 1),
                                                             .FORM = False,
                                                             .SERVER0IP = "localhost",
                                                             .SERVER0PORT = 3578}
            End If
        Catch ex As Exception
            AddError($"GetProcess:{ex.Message}")
            StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Copies field by field into this instance's own settings, so later calls to SetIsAuto,
    ''' SetWithServer0 or SetWithForm leave the passed object unchanged. With a Nothing source the
    ''' settings stay as they were, or as a new CLS_LorvavexProcess_Info when none existed.
    ''' </summary>
    Public Overridable Sub SetProcess(_LorvavexProcess As CLS_LorvavexProcess_Info, IDProcess As String)
        If LorvavexProcess Is Nothing Then LorvavexProcess = New CLS_LorvavexProcess_Info
        If _LorvavexProcess IsNot Nothing Then
            LorvavexProcess.Id = _LorvavexProcess.Id
            ' Worked cases: SetProcess(info, "") keeps info.PROCESSID and info.SERVER0.
            ' SetProcess(info, "abc") uses "abc" as the id and sets SERVER0 to True, whatever info
            ' had.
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
    ''' Each call makes a new CLS_BackgroundCallBack and wires its GralCallBack to
    ''' Callback_GralCallBack. A second call replaces the field, and the earlier object keeps its
    ''' own handler.
    ''' </summary>
    Public Overridable Sub SetThread()
        _callback = New CLS_BackgroundCallBack
        AddHandler _callback.GralCallBack, AddressOf Callback_GralCallBack
    End Sub
    Public Overridable Sub SetIsAuto(_IsAuto As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.ISAUTO = _IsAuto
        End If
    End Sub
    ''' <summary>
    ''' Only changes the stored flag. A later call neither connects nor disconnects by itself; it
    ''' changes whether StopByError and Finish disconnect an existing client.
    ''' </summary>
    Public Overridable Sub SetWithServer0(_Withserver0 As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.SERVER0 = _Withserver0
        End If
    End Sub
    ''' <summary>
    ''' With FORM on, later Start-style calls run their worker on a background thread and
    ''' Callback_GralCallBack raises OnCallback. With it off, workers run on the caller's thread and
    ''' strResult is the only outcome the owner receives.
    ''' </summary>
    Public Overridable Sub SetWithForm(_WithForm As Boolean)
        If LorvavexProcess IsNot Nothing Then
            LorvavexProcess.FORM = _WithForm
        End If
    End Sub
#End Region

#Region "Funciones personalizadas"
    ''' <summary>
    ''' HasError stays True once set, until a worker that resets it starts, and every worker's
    ''' Finally calls StopByError while it is True.
    ''' </summary>
    Public Overridable Sub AddError(_error As String)
        ' The list is created on first use. That is why workers clear it with ?. and why
        ' StopByError also creates it before reading it.
        If ErrorList Is Nothing Then ErrorList = New List(Of String)
        ErrorList.Add(_error)
        HasError = True
    End Sub
    ''' <summary>
    ''' Ends a run after a failure. It disconnects ServerZero when that link is on, then fires
    ''' HIDELOADING before SHOWERROR so the loading indicator is closed before the message appears.
    ''' The messages are joined with no separator, so logged errors "A" and "B" show as "AB".
    ''' ErrorList is not cleared here; the next worker clears it.
    ''' </summary>
    Public Overridable Sub StopByError()
        If ErrorList Is Nothing Then ErrorList = New List(Of String)
        ' si hay conexión con el server zero..informar que hubo un error desde la capa de negocios
        If S0Client IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
            S0Client.Disconnect()
        End If
        _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWERROR", .MssgGral = String.Concat(ErrorList)})
    End Sub
    ''' <summary>
    ''' Success counterpart of StopByError. It performs the same disconnect and HIDELOADING, then
    ''' fires SHOWMSSG with the caller's text.
    ''' </summary>
    Public Overridable Sub Finish(_mssg As String)
        If S0Client IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
            S0Client.Disconnect()
        End If
        _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWMSSG", .MssgGral = _mssg})
    End Sub

    ''' <summary>
    ''' Entry point for the first load of a book. With FORM on, LoadDigitalDocuments runs on a
    ''' thread started by _callback and this method returns at once. With FORM off, the worker runs
    ''' inline and strResult is then built from the HasError and ErrorList it left. With no settings
    ''' nothing runs and strResult keeps its old value.
    ''' </summary>
    Public Overridable Sub Start(ClaveCiclo As String, Seccion As EntityObjects.CLS_EnumInfo.Seccion, BookId As Integer, TituloGrid As String, Supervisor As Boolean)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                'PROCESO NORMAL EN ESTA PRUEBA ES CICLICO ASI QUE SERA UN HILO POR SLA
                _callback.RunMethod(New Threading.Thread(Sub() LoadDigitalDocuments(ClaveCiclo, Seccion, BookId, TituloGrid, Supervisor)))
            Else
                LoadDigitalDocuments(ClaveCiclo, Seccion, BookId, TituloGrid, Supervisor)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    'Pasa los documentos del Buzon
    Public Overridable Sub LoadDigitalDocumentsBuzon(dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String, BookId As Integer, ClaveCiclo As String)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                'PROCESO NORMAL EN ESTA PRUEBA ES CICLICO ASI QUE SERA UN HILO POR SLA
                _callback.RunMethod(New Threading.Thread(Sub() LoadDigitalDocumentsGrid(dsDocumentos, Seccion, TituloGrid, BookId, ClaveCiclo)))
            Else
                LoadDigitalDocumentsGrid(dsDocumentos, Seccion, TituloGrid, BookId, ClaveCiclo)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    'Cargar los documentos Digitales de un libro
    Public Overridable Sub LoadDigitalDocuments(ClaveCiclo As String, Seccion As EntityObjects.CLS_EnumInfo.Seccion, BookId As Integer, TituloGrid As String, Supervisor As Boolean)
        ' First load for a book. It reads the book for its name, loads all six tables for the
        ' cycle, picks the requested section and fires LOADONGRIDDEFAULT with that table, the
        ' caption and the whole DataSet in Obj. Each Imp check turns a failed inner call, which
        ' has already logged its own message, into a bare exception so that Catch and Finally end
        ' the run.
        Try
            ' Shared error state is reset for each run. Without this reset, a failure left by an
            ' earlier action would make this run stop at Finally even when it succeeded.
            HasError = False
            ErrorList?.Clear()
            Dim dsDocumentos As New DataSet
            Dim dtDocumentosPorSection As DataTable
            Dim Imp As Boolean
            'Section:
            'DP: Documentos Pendientes
            'DF: Documentos Firmados
            'DFN: Documentos Finalizados
            'DR: Documentos Rechazdos
            'DE: Documentos Escalados
            'DT: Documentos Transferidos
            '=================>
            Imp = True
            DescripcionPaso = "Cargando lista de documentos digitales."
            NumeroPaso = "1"
            Dim rnBook As New CLS_Book
            ' The book is read before the loading step so its name is available for the caption.
            ' If GetBook throws, that exception's text becomes the logged error, and nothing but
            ' SHOWERROR reaches the screen.
            Dim BookInfo As CLS_BookInfo = rnBook.GetBook(BookId)
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando Documentos Pendientes.", .MssgGral = "Por favor espere..."})
            ' Passing Imp ByRef is how the inner function reports failure. On failure it returns
            ' Nothing and sets Imp to False, and the next line converts that into an exception.
            dsDocumentos = LoadDigitalDocuments(Imp, ClaveCiclo, BookId, Supervisor)
            If Not Imp Then Throw New Exception

            ' Example: TituloGrid "Buzón" with book name "Libro A" becomes "Buzón", a line break
            ' (CR LF), then "[DocumentoDigital: Libro A]". Each call appends to the caption it is
            ' given, so a caption that already holds the suffix gets a second one.
            TituloGrid = $"{TituloGrid}{ControlChars.NewLine}[DocumentoDigital: {BookInfo.Name}]"
            If Not Imp Then Throw New Exception
            dtDocumentosPorSection = LoadSection(Imp, dsDocumentos, Seccion)
            If Not Imp Then Throw New Exception
            ' LOADONGRIDDEFAULT is fired only by this first load. Re-filters and actions use
            ' LOADONGRID instead. Obj carries the full six-table DataSet that the other entry
            ' points take back as dsDocumentos.
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRIDDEFAULT", .TableValue = dtDocumentosPorSection, .StrValue = TituloGrid, .Obj = dsDocumentos})
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            ' When the inner functions already put their message in ErrorList, only HasError is
            ' set here. Otherwise the message of this exception is added.
            If Not HasError Then AddError($"CLS_Buzon.LoadDigitalDocuments: {ex.Message}")
            HasError = True
        Finally
            ' Runs on both the normal and the exception path. On success HasError is False, so the
            ' screen keeps the grid that was just sent.
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Reads each section from its own business class for the cycle and names each table after its
    ''' SufijosResumen member, upper-cased. LoadSection and the action workers later find the tables
    ''' by those names. On success the DataSet holds the six tables; any failure sets _result False,
    ''' logs the message, and leaves the return value Nothing.
    ''' </summary>
    Public Function LoadDigitalDocuments(ByRef _result As Boolean, ClaveCiclo As String, BookId As Integer, Supervisor As Boolean) As DataSet
        Try
            'capa para traer los documentos de ciclos del buzon
            Dim rnDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            Dim rnDocumentosFirmados As New CLS_iCicloDocumentosFirmadosBAL
            Dim rnDocumentosFinalizados As New CLS_iCicloDocumentosFinalizadosBAL
            Dim rnDocumentosRechazados As New CLS_iCicloDocumentosRechazadosBAL
            Dim rnDocumentosEscalados As New CLS_iCicloDocumentosEscaladosBAL
            Dim rnDocumentosTransferidos As New CLS_iCicloDocumentosTransferidosBAL
            Dim dsDocumentos As New DataSet
            'la dsDocumentos tendra que dividir por TP(Tipo Pendientes), TF(Tipo Firmados), TR (Tipo Rechazos) DEPENDIENDO de la tabla
            'esto para los filtros de las ventanas principales
            Dim dtDocumentosPendientes As DataTable = rnDocumentosPendientes.LoadDigitalDocumentsDP(ClaveCiclo)
            Dim dtDocumentosFirmados As DataTable = rnDocumentosFirmados.LoadDigitalDocumentsDF(ClaveCiclo)
            Dim dtDocumentosRechazados As DataTable = rnDocumentosRechazados.LoadDigitalDocumentsDR(ClaveCiclo)
            Dim dtDocumentosFinalizados As DataTable = rnDocumentosFinalizados.LoadDigitalDocumentsDFN(ClaveCiclo)
            Dim dtDocumentosEscalados As DataTable = rnDocumentosEscalados.LoadDigitalDocumentsDE(ClaveCiclo)
            Dim dtDocumentosTransferidos As DataTable = rnDocumentosTransferidos.LoadDigitalDocumentsDT(ClaveCiclo)

            ' The names are set before the tables are added. A DataSet cannot hold two tables with
            ' the same name, and every later lookup goes through these names.
            dtDocumentosPendientes.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.ToUpper.Trim
            dtDocumentosFirmados.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DF.ToString.ToUpper.Trim
            dtDocumentosRechazados.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DR.ToString.ToUpper.Trim
            dtDocumentosFinalizados.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DFN.ToString.ToUpper.Trim
            dtDocumentosEscalados.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DE.ToString.ToUpper.Trim
            dtDocumentosTransferidos.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DT.ToString.ToUpper.Trim
            'AGREGO TODAS LAS TABLAS AL DATASET
            dsDocumentos.Tables.Add(dtDocumentosPendientes)
            dsDocumentos.Tables.Add(dtDocumentosFirmados)
            dsDocumentos.Tables.Add(dtDocumentosRechazados)
            dsDocumentos.Tables.Add(dtDocumentosFinalizados)
            dsDocumentos.Tables.Add(dtDocumentosEscalados)
            dsDocumentos.Tables.Add(dtDocumentosTransferidos)

            _result = True
            Return dsDocumentos
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.LoadDigitalDocuments: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Thin wrapper over the pending-documents business class, with the same _result convention as
    ''' the other inner functions. On success it returns True and the table; on failure it returns
    ''' False and Nothing, with the message logged.
    ''' </summary>
    Public Function LoadDefault(ByRef _result As Boolean, BookId As Integer, ClaveCiclo As String) As DataTable
        Try
            Dim db As New CLS_iCicloDocumentosPendientesBAL
            Dim dtDefault As DataTable = db.LoadDefault(BookId, ClaveCiclo)
            _result = True
            Return dtDefault
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.LoadDefault: {ex.Message}")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Re-filters without a database read. It copies the caller's DataSet, picks the requested
    ''' section from the copy, rebuilds the caption from the book name, and fires LOADONGRID with
    ''' the copy in Obj. The caller's DataSet is not modified.
    ''' </summary>
    Public Overridable Sub LoadDigitalDocumentsGrid(dsDocumentos As DataSet, SeccionD As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String, BookId As Integer, ClaveCiclo As String)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dtDocumentosPorSection As DataTable
            Dim Imp As Boolean
            Dim dsNewDocumentos As New DataSet
            'Section:
            'DP: Documentos Pendientes
            'DF: Documentos Firmados
            'DFN: Documentos Finalizados
            'DR: Documentos Rechazdos
            'DE: Documentos Escalados
            'DT: Documentos Transferidos
            '=================>
            Dim dsDocumentosCopy As New DataSet
            ' DataSet.Copy duplicates schema and data, so the table sent in TableValue and the
            ' DataSet sent in Obj are independent of the object the caller passed in.
            dsDocumentosCopy = dsDocumentos.Copy
            Imp = True
            DescripcionPaso = "Cargando todos los Documentos Digitales."
            NumeroPaso = "1"
            ' Only the SHOWLOADING text depends on the section. A value matching none of the seven
            ' sends no loading step at all, while HIDELOADING is still fired at the end.
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosPendientes Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando Documentos Digitales Pendientes.", .MssgGral = "Por favor espere..."})
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFirmados Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando Documentos Digitales Firmados.", .MssgGral = "Por favor espere..."})
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFinalizados Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando Documentos Digitales Finalizados.", .MssgGral = "Por favor espere..."})
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosRechazados Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando Documentos Digitales Rechazados.", .MssgGral = "Por favor espere..."})
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosEscalados Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando Documentos Digitales Escalados.", .MssgGral = "Por favor espere..."})
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosTransferidos Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando Documentos Digitales Transferidos.", .MssgGral = "Por favor espere..."})
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.Todos Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando todos los Documentos Digitales.", .MssgGral = "Por favor espere..."})
            End If
            ' Filtering runs on the copy, so a single-section table sent out is a member of the
            ' DataSet sent in Obj, and edits to one show in the other.
            dtDocumentosPorSection = LoadSection(Imp, dsDocumentosCopy, SeccionD)
            If Not Imp Then Throw New Exception

            Dim rnBook As New CLS_Book
            Dim BookInfo As CLS_BookInfo = rnBook.GetBook(BookId)
            TituloGrid = $"{TituloGrid}{ControlChars.NewLine}[DocumentoDigital: {BookInfo.Name}]"
            If Not Imp Then Throw New Exception
            ' When LoadSection found no table, for an unknown section or an absent name, the grid
            ' step is still sent with a Nothing table so the screen receives the caption and the
            ' DataSet.
            If dtDocumentosPorSection IsNot Nothing Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtDocumentosPorSection, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            Else
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = Nothing, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            End If

            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.LoadDigitalDocumentsGrid: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Maps a section to one table of the DataSet by its SufijosResumen name. The
    ''' DataTableCollection name indexer falls back to a case-insensitive match, so the upper-cased
    ''' names given at load still resolve, and an absent name yields Nothing rather than an error. A
    ''' section that matches no branch ends with _result True and a Nothing table.
    ''' </summary>
    Public Function LoadSection(ByRef _result As Boolean, DtDocumentos As DataSet, SeccionD As EntityObjects.CLS_EnumInfo.Seccion) As DataTable
        Try
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.Todos Then
                Dim dt As New DataTable
                dt.Merge(DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim))
                dt.Merge(DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DF.ToString.Trim))
                dt.Merge(DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DFN.ToString.Trim))
                dt.Merge(DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DR.ToString.Trim))
                dt.Merge(DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DE.ToString.Trim))
                dt.Merge(DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DT.ToString.Trim))
                Return dt
            End If
            ' A single section returns the DataSet's own table object rather than a copy. Callers
            ' that later edit it change the DataSet as well.
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosPendientes Then
                _result = True
                Return DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim)
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFirmados Then
                _result = True
                Return DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DF.ToString.Trim)
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosFinalizados Then
                _result = True
                Return DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DFN.ToString.Trim)
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosRechazados Then
                _result = True
                Return DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DR.ToString.Trim)
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosEscalados Then
                _result = True
                Return DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DE.ToString.Trim)
            End If
            If SeccionD = EntityObjects.CLS_EnumInfo.Seccion.DocumentosTransferidos Then
                _result = True
                Return DtDocumentos.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DT.ToString.Trim)
            End If
            _result = True
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.LoadSection: {ex.Message}")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same _result convention as the other wrappers. On failure it returns an empty string, not
    ''' Nothing.
    ''' </summary>
    Public Function GenerateTitle(ByRef _result As Boolean, ClaveCiclo As String, BookId As Integer) As String
        Try
            Dim rnFunciones As New CLS_FuncionesBAL
            Dim SringTitle = rnFunciones.GenerateTitle(ClaveCiclo, BookId)
            _result = True
            Return SringTitle
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.GenerateTitle: {ex.Message}")
            Return ""
        End Try
    End Function
    ''----------------------
    Public Overridable Sub StartSign(BookId As Integer, ListFolio As String, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String, Comentario As String)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Threading.Thread(Sub() SignDocument(BookId, ListFolio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid, Comentario)))
            Else
                SignDocument(BookId, ListFolio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid, Comentario)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Signs on a copy of the caller's DataSet. The inner SignDocument updates the copy's DP table,
    ''' which is put back under the DP name and re-filtered for the visible section before
    ''' LOADONGRID. If any folio fails, no grid is sent and the screen keeps its previous data.
    ''' </summary>
    Public Overridable Sub SignDocument(BookId As Integer, ListFolio As String, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String, Comentario As String)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dsNewDocumentos As New DataSet
            Dim dtDocumentosPorSection As DataTable
            Dim Imp As Boolean
            Dim dtSignDocuments As DataTable
            Dim dsDocumentosCopy As New DataSet
            Imp = True
            dsDocumentosCopy = dsDocumentos.Copy
            DescripcionPaso = "Firmar documentos."
            NumeroPaso = "1"
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Firmando Documentos Pendientes.", .MssgGral = "Por favor espere..."})
            'firma documento
            dtSignDocuments = SignDocument(Imp, ListFolio, ClaveCiclo, dsDocumentosCopy.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim), Comentario)
            If Not Imp Then Throw New Exception
            ' The returned table is the same object that was already in the copy. It is removed
            ' and added back because DataTableCollection.Add throws for a table that already
            ' belongs to the set.
            dsDocumentosCopy.Tables.Remove(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim)
            dtSignDocuments.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim
            dsDocumentosCopy.Tables.Add(dtSignDocuments)
            dtDocumentosPorSection = LoadSection(Imp, dsDocumentosCopy, Seccion)
            If Not Imp Then Throw New Exception
            If dtDocumentosPorSection IsNot Nothing Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtDocumentosPorSection, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            Else
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = Nothing, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            End If
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.SignDocument: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' For each folio it reads the pending record from the cycle's own table, runs the signing
    ''' procedure with the record's initials, and mirrors the result into the matching DP row.
    ''' Folios with no pending record are skipped. The first folio that fails aborts the loop, and
    ''' folios before it remain signed in the database even though no grid update is sent.
    ''' </summary>
    Public Overridable Function SignDocument(ByRef _result As Boolean, ListFolio As String, ClaveCiclo As String, DtDP As DataTable, Comentario As String) As DataTable
        Try
            Dim rnBitacora As New CLS_iCicloBitacoraBAL
            Dim rnDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            Dim rnFuncioens As New CLS_FuncionesBAL
            ' A single timestamp is taken for the whole batch, so every folio signed in this call
            ' shows the same FechaFirma and FechaVista.
            Dim Fecha As Date = Date.Now()
            ' The table name is the fixed prefix, an underscore and the cycle key. ClaveCiclo
            ' "C01" gives "iCicloDocumentosPendientes_C01".
            Dim TableName As String = $"{"iCicloDocumentosPendientes"}_{ClaveCiclo}"
            Dim TableNameBitacora As String = $"{"iCicloBitacora"}_{ClaveCiclo}"
            ' ListFolio is split on commas only: "12,15" gives "12" and "15". An empty string
            ' gives one empty item, which CInt cannot convert, so the call fails with _result
            ' False before any signing.
            Dim ArrFolios() As String = ListFolio.Split(",")
            For Each Folio As String In ArrFolios
                Dim objDocumentoPendiente As CLS_iCicloDocumentosPendientesInfo = rnDocumentosPendientes.GetEntityObject(CInt(Folio), TableName)
                If objDocumentoPendiente IsNot Nothing Then
                    'hacer la firma 
                    Dim StoreProCall As New DataTable
                    StoreProCall = rnDocumentosPendientes.ExecuteSignDocument(Folio, objDocumentoPendiente.Iniciales, Comentario, ClaveCiclo)
                    ' Success needs a non-empty result that has an OK column and no ERROR column.
                    ' An ERROR column takes precedence: its first-row value becomes the message,
                    ' with the folio and document id appended. An empty or Nothing result is
                    ' treated as a failure.
                    If StoreProCall IsNot Nothing AndAlso StoreProCall.Rows.Count > 0 Then
                        If StoreProCall.Columns.Contains("ERROR") Then
                            Throw New Exception($"{StoreProCall.Rows(0).Item("ERROR").ToString()}: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                        Else
                            If Not StoreProCall.Columns.Contains("OK") Then
                                Throw New Exception($"No se pudo firmar el documento: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                            End If
                        End If
                    Else
                        Throw New Exception($"No se pudo firmar el documento: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                    End If
                    ' The folio must also be present in the DP table passed in, because the first
                    ' matching row is written without a check. The Select filter is built from the
                    ' folio text, so folio "12" gives "Folio=12".
                    Dim dr() As DataRow = DtDP.Select($"Folio={Folio}")
                    dr(0).Item("Firmado") = True
                    ' Times are written into the grid as text in yyyy-MM-dd H:mm:ss form, with a
                    ' 24-hour clock and no leading zero on the hour.
                    dr(0).Item("FechaFirma") = Fecha.ToString("yyyy-MM-dd H:mm:ss")
                    dr(0).Item("ComentarioFirma") = Comentario
                    ' Visto and FechaVista are set in the row only when the stored record was not
                    ' yet viewed, so an earlier view time shown in the grid is kept.
                    If Not objDocumentoPendiente.Visto Then
                        dr(0).Item("Visto") = True
                        dr(0).Item("FechaVista") = Fecha.ToString("yyyy-MM-dd H:mm:ss")
                    End If
                    ' The grid shows the display text that CLS_FuncionesBAL gives for EnProceso,
                    ' not the enum value itself.
                    dr(0).Item("Estatus") = rnFuncioens.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.EnProceso)
                End If
            Next
            _result = True
            Return DtDP
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.SignDocument: {ex.Message}")
        End Try
    End Function
    'Visualizar documento pendiente
    Public Overridable Sub StartView(BookId As Integer, Folio As Integer, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Threading.Thread(Sub() ViewDocument(BookId, Folio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid)))
            Else
                ViewDocument(BookId, Folio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same copy, replace-DP and re-filter flow as SignDocument, for one folio. Unlike the sign and
    ''' reject workers, TituloGrid is sent as given, and no caption is rebuilt.
    ''' </summary>
    Public Overridable Sub ViewDocument(BookId As Integer, Folio As Integer, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dsNewDocumentos As New DataSet
            Dim dt As DataTable
            Dim Imp As Boolean
            Dim dtDocumentosPorSection As DataTable
            Dim dsDocumentosCopy As New DataSet
            dsDocumentosCopy = dsDocumentos.Copy
            Imp = True
            DescripcionPaso = "Actualizando estatus a visto."
            NumeroPaso = "1"
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Cargando documentos.", .MssgGral = "Por favor espere..."})
            dt = ViewDocument(Imp, BookId, Folio, ClaveCiclo, dsDocumentosCopy.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim))
            If Not Imp Then Throw New Exception
            dsDocumentosCopy.Tables.Remove(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim)
            dt.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim
            dsDocumentosCopy.Tables.Add(dt)
            dtDocumentosPorSection = LoadSection(Imp, dsDocumentosCopy, Seccion)
            If Not Imp Then Throw New Exception
            If dtDocumentosPorSection IsNot Nothing Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtDocumentosPorSection, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            Else
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = Nothing, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            End If
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.ViewDocument: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Marks one pending record as viewed in the database, writes a log entry with status 13 to the
    ''' cycle's bitacora table, and mirrors Visto and FechaVista into the DP row. A folio with no
    ''' pending record changes nothing and still reports success.
    ''' </summary>
    Public Overridable Function ViewDocument(ByRef _result As Boolean, BookId As Integer, Folio As Integer, ClaveCiclo As String, DtDP As DataTable)
        Try
            Dim TableName As String = $"{"iCicloDocumentosPendientes"}_{ClaveCiclo}"
            Dim TableNameBitacora As String = $"{"iCicloBitacora"}_{ClaveCiclo}"
            Dim Fecha As Date = Date.Now()
            Dim rnDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            Dim rnBitacora As New CLS_iCicloBitacoraBAL
            Dim objBitacora As CLS_iCicloBitacoraInfo
            Dim rnFunciones As New CLS_FuncionesBAL
            Dim Documento As CLS_iCicloDocumentosPendientesInfo = rnDocumentosPendientes.GetEntityObject(Folio, TableName)
            If Documento IsNot Nothing Then
                Documento.Visto = True
                ' The ToString and CDate round trip drops fractions of a second, so a time of
                ' 10:15:42.718 is stored as 10:15:42.
                Documento.FechaVista = CDate(Fecha.ToString("yyyy-MM-dd H:mm:ss"))
                rnDocumentosPendientes.Save(Documento, TableName)
                ' The log entry is built from the record after it has been saved as viewed, so it
                ' carries the new Visto state. The fields set next override what the conversion
                ' produced.
                objBitacora = rnDocumentosPendientes.ConvertPendingToBitacora(Documento)
                objBitacora.FechaAccion = CDate(Fecha.ToString("yyyy-MM-dd H:mm:ss"))
                If objBitacora IsNot Nothing Then
                    'Actualizar estatus
                    objBitacora.Estatus = 13
                    objBitacora.Supervisor = False
                    ' InfoDocumento is the caption that GenerateTitle2 builds from the entry's
                    ' station key, book id and document id. Those ids are converted with CInt.
                    objBitacora.InfoDocumento = rnFunciones.GenerateTitle2(objBitacora.ClaveCicloEstacion, CInt(objBitacora.BookId), CInt(objBitacora.DocumentoId))
                    'Guardar
                    rnBitacora.Save(objBitacora, TableNameBitacora)
                End If
                ' Only the grid row's Visto and FechaVista change here. The row's Estatus text is
                ' left as it was.
                Dim drDPA() As DataRow = DtDP.Select($"Folio={Folio}")
                drDPA(0).Item("Visto") = True
                drDPA(0).Item("FechaVista") = Fecha.ToString("yyyy-MM-dd H:mm:ss")
            End If
            _result = True
            Return DtDP
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.ViewDocument: {ex.Message}")
        End Try
    End Function
    'Confirmar Visto documento FIRMADO por el usuario (confirmación del usuario)
    Public Overridable Sub StartConfirmSign(BookId As Integer, ListFolio As String, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Threading.Thread(Sub() ConfirmSignDocument(BookId, ListFolio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid)))
            Else
                ConfirmSignDocument(BookId, ListFolio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same copy, replace-DP and re-filter flow as SignDocument. TituloGrid is sent as given.
    ''' </summary>
    Public Overridable Sub ConfirmSignDocument(BookId As Integer, ListFolio As String, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dsNewDocumentos As New DataSet
            Dim dtDocumentosPorSection As DataTable
            Dim Imp As Boolean
            Dim dtDocumentosPD As DataTable
            Dim dsDocumentosCopy As New DataSet
            Imp = True

            dsDocumentosCopy = dsDocumentos.Copy
            DescripcionPaso = "Confirmando Firma de documento."
            NumeroPaso = "1"
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Marcar como revizado documento firmado.", .MssgGral = "Por favor espere..."})
            dtDocumentosPD = ConfirmSignDocument(Imp, BookId, ListFolio, ClaveCiclo, dsDocumentosCopy.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim))
            If Not Imp Then Throw New Exception
            dsDocumentosCopy.Tables.Remove(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim)
            dtDocumentosPD.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim
            dsDocumentosCopy.Tables.Add(dtDocumentosPD)
            dtDocumentosPorSection = LoadSection(Imp, dsDocumentosCopy, Seccion)
            If Not Imp Then Throw New Exception
            Dim rnBook As New CLS_Book
            Dim BookInfo As CLS_BookInfo = rnBook.GetBook(BookId)

            If dtDocumentosPorSection IsNot Nothing Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtDocumentosPorSection, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            Else
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = Nothing, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            End If
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.ConfirmSignDocument: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' For each folio it clears Supervisor, sets stored status 5 and saves the record. It then logs
    ''' a bitacora entry stamped with the time of that iteration and sets the grid row's Estatus
    ''' text to EnteradoFirma. No stored procedure is called, so a failing save aborts the loop
    ''' after earlier folios were already saved.
    ''' </summary>
    Public Overridable Function ConfirmSignDocument(ByRef _result As Boolean, BookId As Integer, ListFolio As String, ClaveCiclo As String, DtDP As DataTable) As DataTable
        Try
            Dim rnBitacora As New CLS_iCicloBitacoraBAL
            Dim rnDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            Dim rnFuncioens As New CLS_FuncionesBAL
            Dim objBitacora As CLS_iCicloBitacoraInfo
            Dim TableName As String = $"{"iCicloDocumentosPendientes"}_{ClaveCiclo}"
            Dim TableNameBitacora As String = $"{"iCicloBitacora"}_{ClaveCiclo}"
            Dim Fecha As Date = Date.Now()
            Dim ArrFolios() As String = ListFolio.Split(",")
            For Each Folio As String In ArrFolios
                Dim objDocumentoPendiente As CLS_iCicloDocumentosPendientesInfo = rnDocumentosPendientes.GetEntityObject(CInt(Folio), TableName)
                If objDocumentoPendiente IsNot Nothing Then
                    objDocumentoPendiente.Supervisor = False
                    objDocumentoPendiente.Estatus = 5
                    rnDocumentosPendientes.Save(objDocumentoPendiente, TableName)
                    objBitacora = rnDocumentosPendientes.ConvertPendingToBitacora(objDocumentoPendiente)
                    ' The time is read again in each iteration, so entries in one batch can differ
                    ' by the time the loop takes. Fractions of a second are dropped as in
                    ' ViewDocument.
                    objBitacora.FechaAccion = CDate(Date.Now().ToString("yyyy-MM-dd H:mm:ss"))
                    objBitacora.Supervisor = False
                    objBitacora.InfoDocumento = rnFuncioens.GenerateTitle2(objBitacora.ClaveCicloEstacion, CInt(objBitacora.BookId), CInt(objBitacora.DocumentoId))
                    If objBitacora IsNot Nothing Then
                        'Guardar bitacora
                        rnBitacora.Save(objBitacora, TableNameBitacora)
                    End If
                    Dim drDocumentosPendientes() As DataRow = DtDP.Select($"Folio={Folio}")
                    drDocumentosPendientes(0).Item("Estatus") = New CLS_FuncionesBAL().StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma)
                End If
            Next
            _result = True
            Return DtDP
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.SignDocument: {ex.Message}")
        End Try
    End Function
    'Transferir
    Public Overridable Sub TransferDocument(ClaveCiclo As String, ClaveEstacion As String, CLaveGrupo As String, De_Usuario As String, A_Usuario As String, A_Iniciales As String, A_Grupo As String, ListaFolios As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String, Comentario As String, A_Estacion As String)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Threading.Thread(Sub() TransferDocumentTo(ClaveCiclo, ClaveEstacion, CLaveGrupo, De_Usuario, A_Usuario, A_Iniciales, A_Grupo, ListaFolios, dsDocumentos, Seccion, TituloGrid, Comentario, A_Estacion)))
            Else
                TransferDocumentTo(ClaveCiclo, ClaveEstacion, CLaveGrupo, De_Usuario, A_Usuario, A_Iniciales, A_Grupo, ListaFolios, dsDocumentos, Seccion, TituloGrid, Comentario, A_Estacion)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same copy, replace-DP and re-filter flow as SignDocument, with TituloGrid sent as given. A
    ''' failure on any folio means no grid update is sent.
    ''' </summary>
    Public Overridable Sub TransferDocumentTo(ClaveCiclo As String, ClaveEstacion As String, CLaveGrupo As String, De_Usuario As String, A_Usuario As String, A_Iniciales As String, A_Grupo As String, ListaFolios As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String, Comentario As String, A_Estacion As String)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dsNewDocumentos As New DataSet
            Dim dtDocumentosPorSection As DataTable
            Dim Imp As Boolean
            Dim dtDocumentosPD As DataTable
            Dim dsDocumentosCopy As New DataSet
            Imp = True
            dsDocumentosCopy = dsDocumentos.Copy
            DescripcionPaso = "Transferir documentos."
            NumeroPaso = "1"
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Transfiriento Documentos Pendientes.", .MssgGral = "Por favor espere..."})
            'SE PIERDE DE ULTIMO SOLO PANTALLA
            dtDocumentosPD = TransferDocumentTo(Imp, De_Usuario, A_Usuario, A_Iniciales, A_Grupo, ListaFolios, ClaveCiclo, dsDocumentosCopy.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim), Comentario, A_Estacion)
            If Not Imp Then Throw New Exception
            dsDocumentosCopy.Tables.Remove(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim)
            dtDocumentosPD.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim
            dsDocumentosCopy.Tables.Add(dtDocumentosPD)
            dtDocumentosPorSection = LoadSection(Imp, dsDocumentosCopy, Seccion)
            If Not Imp Then Throw New Exception
            If dtDocumentosPorSection IsNot Nothing Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtDocumentosPorSection, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            Else
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = Nothing, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            End If
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.TransferDocumentTo: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' For each folio it runs the transfer procedure with the target station, group and initials.
    ''' The acting initials come from the global session user, not from De_Usuario. The result rules
    ''' are the same as for signing. On success the DP row stays in place but is flagged
    ''' Transferido, with the batch time, the Transfiriendo status text and the comment.
    ''' </summary>
    Public Overridable Function TransferDocumentTo(ByRef _result As Boolean, De_Usuario As String, A_Usuario As String, A_Iniciales As String, A_Grupo As String, ListFolio As String, ClaveCiclo As String, DtDP As DataTable, Comentario As String, A_Estacion As String) As DataTable
        Try
            Dim TableName As String = $"{"iCicloDocumentosPendientes"}_{ClaveCiclo}"
            Dim TableNameBitacora As String = $"{"iCicloBitacora"}_{ClaveCiclo}"
            Dim Fecha As Date = Date.Now()
            Dim rnDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            Dim rnFuncioens As New CLS_FuncionesBAL
            Dim rnBitacora As New CLS_iCicloBitacoraBAL
            Dim rnIcicloAutorizaNET As New CLS_iCicloAutorizacionesBAL
            Dim objBitacora As CLS_iCicloBitacoraInfo
            Dim rnDocumentoTransferido As New CLS_iCicloDocumentosTransferidosBAL
            Dim ArrFolios() As String = ListFolio.Split(",")
            Dim objIcicloAutorizaNet As CLS_iCicloAutorizacionesInfo
            objIcicloAutorizaNet = rnIcicloAutorizaNET.GetEntityObjectByClaveCiclo(ClaveCiclo)
            For Each Folio As String In ArrFolios
                Dim objDocumentoPendiente As CLS_iCicloDocumentosPendientesInfo = rnDocumentosPendientes.GetEntityObject(CInt(Folio), TableName)
                If objDocumentoPendiente IsNot Nothing Then
                    Dim ExecStoreProcedure As DataTable = rnDocumentoTransferido.ExecuteTransferDocument(Folio, LORVAVEX.PROCNASA.[GLOBAL].gUsuario.Iniciales, Comentario, A_Estacion, A_Grupo, A_Iniciales, ClaveCiclo)
                    If ExecStoreProcedure IsNot Nothing AndAlso ExecStoreProcedure.Rows.Count > 0 Then
                        If ExecStoreProcedure.Columns.Contains("ERROR") Then
                            Throw New Exception($"{ExecStoreProcedure.Rows(0).Item("ERROR").ToString()}: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                        Else
                            If Not ExecStoreProcedure.Columns.Contains("OK") Then
                                Throw New Exception($"No se pudo transferir el documento: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                            End If
                        End If
                    Else
                        Throw New Exception($"No se pudo transferir el documento: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                    End If
                    ' As with signing, the folio must exist in the passed DP table, because the
                    ' first matching row is written without a check.
                    Dim drDocumentosPendientes() As DataRow = DtDP.Select($"Folio={Folio}")
                    drDocumentosPendientes(0).Item("Transferido") = True
                    drDocumentosPendientes(0).Item("FechaTransferido") = Fecha.ToString("yyyy-MM-dd H:mm:ss")
                    drDocumentosPendientes(0).Item("Estatus") = rnFuncioens.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo)
                    drDocumentosPendientes(0).Item("ComentarioTransferencia") = Comentario
                End If
            Next
            _result = True
            Return DtDP
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.TransferDocumentTo: {ex.Message}")
        End Try
    End Function
    'Historial de documento por libro
    Public Overridable Sub StartHistory(ClaveCiclo As String, ListaDocumentos As String, BookId As Integer)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Threading.Thread(Sub() DocumentHistory(ClaveCiclo, ListaDocumentos, BookId)))
            Else
                DocumentHistory(ClaveCiclo, ListaDocumentos, BookId)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the log history for the given documents, then builds the caption from the cycle, the
    ''' book and ListaDocumentos converted with CInt. The caption step therefore needs text that
    ''' converts to one integer, and a value that does not convert ends the run through Catch. This
    ''' LOADONGRID carries no DataSet in Obj.
    ''' </summary>
    Public Overridable Sub DocumentHistory(ClaveCiclo As String, ListaDocumentos As String, BookId As Integer)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dtHistorialDocumentos As DataTable
            Dim Imp As Boolean
            Imp = True
            DescripcionPaso = "Historial de documento."
            NumeroPaso = "1"
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Obteniendo Historial de Documentos.", .MssgGral = "Por favor espere..."})
            dtHistorialDocumentos = DocumentHistory(Imp, ClaveCiclo, ListaDocumentos)
            If Not Imp Then Throw New Exception

            Dim Titulo As String = GenerateTitle2(Imp, ClaveCiclo, BookId, CInt(ListaDocumentos))
            If Not Imp Then Throw New Exception
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtHistorialDocumentos, .StrValue = Titulo})

            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.DocumentHistory: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Thin wrapper over the bitacora report, using the usual _result convention. On failure it
    ''' returns Nothing.
    ''' </summary>
    Public Overridable Function DocumentHistory(ByRef _result As Boolean, ClaveCiclo As String, ListaDocumentos As String) As DataTable
        Try
            Dim rnDocumentosHistory As New CLS_iCicloBitacoraBAL
            Dim dtHistorialDocumentosPorCiclo As DataTable = rnDocumentosHistory.GetReportHistoryDocument(ClaveCiclo, ListaDocumentos)
            _result = True
            Return dtHistorialDocumentosPorCiclo
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.DocumentHistory: {ex.Message}")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same _result convention as GenerateTitle, returning an empty string on failure. The caption
    ''' identifies one document by NUM_DOC.
    ''' </summary>
    Public Function GenerateTitle2(ByRef _result As Boolean, ClaveCiclo As String, BookId As Integer, NUM_DOC As Integer) As String
        Try
            Dim rnFunciones As New CLS_FuncionesBAL
            Dim SringTitle = rnFunciones.GenerateTitle2(ClaveCiclo, BookId, NUM_DOC)
            _result = True
            Return SringTitle
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.GenerateTitle2: {ex.Message}")
            Return ""
        End Try
    End Function
    'Historial de documento por ciclo
    Public Overridable Sub StartCycleHistory(Anio As Integer, Mes As Integer, TipoFecha As EntityObjects.CLS_EnumInfo.TipoFecha, ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, CargarEstructura As EntityObjects.CLS_EnumInfo.CargarEstructura)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Threading.Thread(Sub() CycleHistory(Anio, Mes, TipoFecha, ClaveCiclo, ClaveEstacion, ClaveGrupo, CargarEstructura)))
            Else
                CycleHistory(Anio, Mes, TipoFecha, ClaveCiclo, ClaveEstacion, ClaveGrupo, CargarEstructura)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same error handling as the other workers. Its LOADONGRID carries only the table, with no
    ''' caption and no DataSet, so an owner that keeps Obj from earlier steps should not overwrite
    ''' it with this one.
    ''' </summary>
    Public Overridable Sub CycleHistory(Anio As Integer, Mes As Integer, TipoFecha As EntityObjects.CLS_EnumInfo.TipoFecha, ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, CargarEstructura As EntityObjects.CLS_EnumInfo.CargarEstructura)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dtCycleHistory As DataTable
            Dim Imp As Boolean
            Imp = True
            DescripcionPaso = "Historial de documento por ciclo."
            NumeroPaso = "1"
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Obteniendo Historial de Documentos por ciclo.", .MssgGral = "Por favor espere..."})
            dtCycleHistory = CycleHistory(Imp, Anio, Mes, TipoFecha, ClaveCiclo, ClaveEstacion, ClaveGrupo, CargarEstructura)
            If Not Imp Then Throw New Exception
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtCycleHistory})
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.CycleHistory: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Filters the bitacora report by the global session user's Login, together with the year,
    ''' month, date type, cycle, station, group and CargarEstructura the caller passes.
    ''' </summary>
    Public Overridable Function CycleHistory(ByRef _result As Boolean, Anio As Integer, Mes As Integer, TipoFecha As EntityObjects.CLS_EnumInfo.TipoFecha, ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, CargarEstructura As EntityObjects.CLS_EnumInfo.CargarEstructura) As DataTable
        Try
            Dim rnCycleHistory As New CLS_iCicloBitacoraBAL
            Dim dtCycleHistory As DataTable = rnCycleHistory.GetReportCycleHistory(Anio, Mes, TipoFecha, ClaveCiclo, ClaveEstacion, ClaveGrupo, LORVAVEX.PROCNASA.[GLOBAL].gUsuario.Login, CargarEstructura)
            _result = True
            Return dtCycleHistory
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.DocumentHistory: {ex.Message}")
            Return Nothing
        End Try
    End Function

    'Rechazar Doc
    Public Overridable Sub StartRejectedDocument(BookId As Integer, ListFolio As String, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String, Comentario As String)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Threading.Thread(Sub() RejectedDocument(BookId, ListFolio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid, Comentario)))
            Else
                RejectedDocument(BookId, ListFolio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid, Comentario)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same copy, replace-DP and re-filter flow as SignDocument, with TituloGrid sent as given. A
    ''' failure on any folio means no grid update is sent.
    ''' </summary>
    Public Overridable Sub RejectedDocument(BookId As Integer, ListFolio As String, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String, Comentario As String)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dsNewDocumentos As New DataSet
            Dim dtDocumentosPorSection As DataTable
            Dim Imp As Boolean
            Dim dtDocumentosPD As DataTable
            Dim dsDocumentosCopy As New DataSet
            Imp = True
            dsDocumentosCopy = dsDocumentos.Copy
            DescripcionPaso = "Rechazar documentos."
            NumeroPaso = "1"
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Rechazar Documentos Pendientes.", .MssgGral = "Por favor espere..."})
            'SE PIERDE DE ULTIMO SOLO PANTALLA
            dtDocumentosPD = RejectedDocument(Imp, ListFolio, ClaveCiclo, dsDocumentosCopy.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim), Comentario)
            If Not Imp Then Throw New Exception
            dsDocumentosCopy.Tables.Remove(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim)
            dtDocumentosPD.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim
            dsDocumentosCopy.Tables.Add(dtDocumentosPD)
            dtDocumentosPorSection = LoadSection(Imp, dsDocumentosCopy, Seccion)
            If Not Imp Then Throw New Exception
            If dtDocumentosPorSection IsNot Nothing Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtDocumentosPorSection, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            Else
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = Nothing, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            End If
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.RejectedDocument: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Follows SignDocument. For each folio it runs the rejection procedure with the record's own
    ''' initials, under the same OK and ERROR rules. It then marks the DP row Rechazado with the
    ''' batch time, the comment and the ProcesoRechazo status text. On failure it returns Nothing
    ''' explicitly, after logging.
    ''' </summary>
    Public Overridable Function RejectedDocument(ByRef _result As Boolean, ListFolio As String, ClaveCiclo As String, DtDP As DataTable, Comentario As String)
        Try
            Dim TableName As String = $"{"iCicloDocumentosPendientes"}_{ClaveCiclo}"
            Dim Fecha As Date = Date.Now()
            Dim rnDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            Dim rnFuncioens As New CLS_FuncionesBAL
            Dim objBitacora As CLS_iCicloBitacoraInfo
            Dim rnDocumentosRechazados As New CLS_iCicloDocumentosRechazadosBAL
            Dim ArrFolios() As String = ListFolio.Split(",")
            For Each Folio As String In ArrFolios
                Dim objDocumentoPendiente As CLS_iCicloDocumentosPendientesInfo = rnDocumentosPendientes.GetEntityObject(CInt(Folio), TableName)
                If objDocumentoPendiente IsNot Nothing Then
                    'hacer el rechazo
                    Dim StoreProCall As New DataTable
                    StoreProCall = rnDocumentosRechazados.ExecuteDocumentRejection(Folio, objDocumentoPendiente.Iniciales, Comentario, ClaveCiclo)
                    If StoreProCall IsNot Nothing AndAlso StoreProCall.Rows.Count > 0 Then
                        If StoreProCall.Columns.Contains("ERROR") Then
                            Throw New Exception($"{StoreProCall.Rows(0).Item("ERROR").ToString()}: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                        Else
                            If Not StoreProCall.Columns.Contains("OK") Then
                                Throw New Exception($"No se pudo rechazar el documento: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                            End If
                        End If
                    Else
                        Throw New Exception($"No se pudo rechazar el documento: con Folio: {Folio} y DocumentoId: {objDocumentoPendiente.DocumentoId}")
                    End If
                    Dim dr() As DataRow = DtDP.Select($"Folio={Folio}")
                    dr(0).Item("Rechazado") = True
                    dr(0).Item("FechaRechazado") = Fecha.ToString("yyyy-MM-dd H:mm:ss")
                    dr(0).Item("ComentarioRechazo") = Comentario
                    dr(0).Item("Estatus") = rnFuncioens.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo)
                End If
            Next
            _result = True
            Return DtDP
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.RejectedDocument: {ex.Message}")
            Return Nothing
        End Try
    End Function
    'Confirmar Visto documento rechazado por el usuario (confirmación del usuario)
    Public Overridable Sub StartConfirmRejection(BookId As Integer, ListFolio As String, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String)
        If LorvavexProcess IsNot Nothing Then
            If LorvavexProcess.FORM Then
                _callback.RunMethod(New Threading.Thread(Sub() ConfirmRejectionDocument(BookId, ListFolio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid)))
            Else
                ConfirmRejectionDocument(BookId, ListFolio, ClaveCiclo, dsDocumentos, Seccion, TituloGrid)
                strResult = $"{0}|{If(HasError, "false", "true")}|{If(HasError, String.Concat(ErrorList), "OK")}|||||||"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same copy, replace-DP and re-filter flow as ConfirmSignDocument, with TituloGrid sent as
    ''' given. The step text set below is what ServerZero sees for this worker.
    ''' </summary>
    Public Overridable Sub ConfirmRejectionDocument(BookId As Integer, ListFolio As String, ClaveCiclo As String, dsDocumentos As DataSet, Seccion As EntityObjects.CLS_EnumInfo.Seccion, TituloGrid As String)
        Try
            HasError = False
            ErrorList?.Clear()
            Dim dsNewDocumentos As New DataSet
            Dim dtDocumentosPorSection As DataTable
            Dim Imp As Boolean
            Dim dtDocumentosPD As DataTable
            Dim dsDocumentosCopy As New DataSet
            Imp = True

            DescripcionPaso = "Confirmando Firmar de documentos."
            NumeroPaso = "1"
            dsDocumentosCopy = dsDocumentos.Copy
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "SHOWLOADING", .MssgDet = "Marcar como revizado el documento rechazado.", .MssgGral = "Por favor espere..."})
            dtDocumentosPD = ConfirmRejectionDocument(Imp, BookId, ListFolio, ClaveCiclo, dsDocumentosCopy.Tables(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim))
            If Not Imp Then Throw New Exception
            dsDocumentosCopy.Tables.Remove(EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim)
            dtDocumentosPD.TableName = EntityObjects.CLS_EnumInfo.SufijosResumen.DP.ToString.Trim
            dsDocumentosCopy.Tables.Add(dtDocumentosPD)
            dtDocumentosPorSection = LoadSection(Imp, dsDocumentosCopy, Seccion)
            If Not Imp Then Throw New Exception
            If dtDocumentosPorSection IsNot Nothing Then
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = dtDocumentosPorSection, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            Else
                _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "LOADONGRID", .TableValue = Nothing, .StrValue = TituloGrid, .Obj = dsDocumentosCopy})
            End If
            _callback.FireEvent(New CLS_BackgroundResponseInfo() With {.StepCustom = "HIDELOADING"})
        Catch ex As Exception
            If Not HasError Then AddError($"CLS_Buzon.ConfirmRejectionDocument: {ex.Message}")
            HasError = True
        Finally
            If HasError Then StopByError()
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of the signature confirmation. For each folio it clears Supervisor, stores
    ''' status 12, saves, logs a bitacora entry with the iteration's time, and sets the grid row's
    ''' Estatus text to EnteradoRechazo. Folios with no pending record are skipped, and a failing
    ''' save aborts the loop after earlier folios were saved.
    ''' </summary>
    Public Overridable Function ConfirmRejectionDocument(ByRef _result As Boolean, BookId As Integer, ListFolio As String, ClaveCiclo As String, DtDP As DataTable) As DataTable
        Try
            Dim rnBitacora As New CLS_iCicloBitacoraBAL
            Dim rnDocumentosPendientes As New CLS_iCicloDocumentosPendientesBAL
            Dim rnFuncioens As New CLS_FuncionesBAL
            Dim objBitacora As CLS_iCicloBitacoraInfo
            Dim TableName As String = $"{"iCicloDocumentosPendientes"}_{ClaveCiclo}"
            Dim TableNameBitacora As String = $"{"iCicloBitacora"}_{ClaveCiclo}"
            Dim ArrFolios() As String = ListFolio.Split(",")
            For Each Folio As String In ArrFolios
                Dim objDocumentoPendiente As CLS_iCicloDocumentosPendientesInfo = rnDocumentosPendientes.GetEntityObject(CInt(Folio), TableName)
                If objDocumentoPendiente IsNot Nothing Then
                    objDocumentoPendiente.Supervisor = False
                    objDocumentoPendiente.Estatus = 12
                    'Guardar el cambio de status en pendiente
                    rnDocumentosPendientes.Save(objDocumentoPendiente, TableName)
                    objBitacora = rnDocumentosPendientes.ConvertPendingToBitacora(objDocumentoPendiente)
                    objBitacora.FechaAccion = CDate(Date.Now().ToString("yyyy-MM-dd H:mm:ss"))
                    objBitacora.Supervisor = False
                    objBitacora.InfoDocumento = rnFuncioens.GenerateTitle2(objBitacora.ClaveCicloEstacion, CInt(objBitacora.BookId), CInt(objBitacora.DocumentoId))
                    If objBitacora IsNot Nothing Then
                        'Guardar
                        rnBitacora.Save(objBitacora, TableNameBitacora)
                    End If
                    Dim drDocumentosPendientes() As DataRow = DtDP.Select($"Folio={Folio}")
                    drDocumentosPendientes(0).Item("Estatus") = New CLS_FuncionesBAL().StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo)
                End If
            Next
            _result = True
            Return DtDP
        Catch ex As Exception
            _result = False
            AddError($"CLS_Buzon.ConfirmRejectionDocument: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Every step fired through _callback passes through here. CONTROLARDESDEAQUI is absorbed and
    ''' never reaches OnCallback. All other steps reach the owner only while FORM is on, so with
    ''' FORM off the loading, grid and error steps are dropped and strResult is the only output.
    ''' </summary>
    Private Sub Callback_GralCallBack(ByVal sender As Object, ByVal e As CLS_BackgroundResponse)
        Select Case e.Response.StepCustom
            Case "CONTROLARDESDEAQUI"

            Case Else
                'los pasos personalizados
                If LorvavexProcess IsNot Nothing Then
                    If LorvavexProcess.FORM Then
                        'Directamente con el formulario
                        RaiseEvent OnCallback(Me, e.Response)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Only a failed or lost connection triggers action. It logs a fixed message and calls
    ''' StopByError, which disconnects the client and fires HIDELOADING and SHOWERROR.
    ''' </summary>
    Private Sub Client_OnServerZeroConnection(e As CLS_ServerZeroClient.ConnectionStatus)
        If Not e.IsConnected Then
            'Si no hay conexión mandar el mensaje de la causa del proceso
            AddError("No se pudo conectar con ServerZero")
            StopByError()
        End If
    End Sub
    ''' <summary>
    ''' Answers every ServerZero request with a response that carries the request's Id and a UTC
    ''' time. GetMessage returns the current step text and step number. Start, Cancel and Close are
    ''' acknowledged with OK and a description, but no work is started, cancelled or closed here.
    ''' Any other request type gets a response with only the Id and time set here.
    ''' </summary>
    Private Sub Client_OnResquest(sender As CLS_ServerZeroClient, e As CLS_ServerZeroClient.Request)
        Dim Response As New CLS_ServerZeroClient.Response(e.Id)

        Select Case e.ResquestType
            Case CLS_ServerZeroClient.eRequestType.GetMessage
                Response.OK = True
                Response.Description = Me.DescripcionPaso
                Response.Data = Me.NumeroPaso
            Case CLS_ServerZeroClient.eRequestType.Start
                Response.OK = True
                Response.Description = "Proceso iniciado por ServerZero"
            Case CLS_ServerZeroClient.eRequestType.Cancel
                Response.OK = True
                Response.Description = "Proceso cancelado por ServerZero"
            Case CLS_ServerZeroClient.eRequestType.Close
                Response.OK = True
                Response.Description = "Cerrado por ServerZero"
        End Select

        Response.ResponseDate = Date.UtcNow
        S0Client.SendResponse(Response)
    End Sub


#End Region


End Class
End Namespace
