' Business-layer helper for the authorization module. Most methods forward to one CLS_FuncionesDAL
' instance and rewrap any failure as a plain Exception that keeps only the message, often prefixed
' with the class and method name. Other methods call the eBOOK library directly: they build
' template field lists, register a module's book structure and upload a process icon.
' GetResourceIcon_Path writes a known button image into a temporary folder and returns its path.
' The shared logging methods append a line to a daily text file, echo it to the console and write
' it to the Windows event log, with a per-thread flag that stops the file logger and the event log
' writer from calling each other without end.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Namespace BusinessLayer.Funciones
    Public Class CLS_FuncionesBAL
        ''' <summary>
        ''' Created once in the constructor and used by every forwarding method and by
        ''' ConnectionString, so it is not null after construction.
        ''' </summary>
        Private FuncionesDAL As CLS_FuncionesDAL

        ''' <summary>
        ''' ThreadStatic gives each thread its own copy, starting as False. It blocks re-entry only
        ''' on the same thread, so separate threads can still write to the event log at the same
        ''' time.
        ''' </summary>
        <ThreadStatic>
        Private Shared WritingEventLog As Boolean

        ''' <summary>
        ''' Has no storage of its own: the value is read from and written to the DAL instance, so it
        ''' must be set there before any query runs.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return Me.FuncionesDAL.ConnectionString
            End Get
            Set(ByVal value As String)
                Me.FuncionesDAL.ConnectionString = value
            End Set
        End Property

#Region " Construtors "
        Public Sub New()
            Me.FuncionesDAL = New CLS_FuncionesDAL()
        End Sub
#End Region

        ''' <summary>
        ''' Like the other forwarding methods, it throws a new Exception built only from the
        ''' message, so the original exception type, inner exception and stack trace do not reach
        ''' the caller.
        ''' </summary>
        Public Function GetAllUsuarioByGroup(ClaveGrupoMinetra As String) As DataTable

            Try

                Return Me.FuncionesDAL.GetAllUsuarioByGroup(ClaveGrupoMinetra)

            Catch ex As Exception

                Throw New Exception(ex.Message)

            End Try

        End Function

        Public Function GetAllUsuarioByPuestos(ClavePuestoMinetra As String) As DataTable

            Try

                Return Me.FuncionesDAL.GetAllUsuarioByPuestos(ClavePuestoMinetra)

            Catch ex As Exception

                Throw New Exception(ex.Message)

            End Try

        End Function

        Public Function GetProcessByCode(ByVal Code As String) As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo
            Try
                Return Me.FuncionesDAL.GetProcessByCode(Code)

            Catch ex As Exception

                Throw New Exception(ex.Message)

            End Try
        End Function

        ''' <summary>
        ''' Any failure returns Nothing instead of throwing. If GetBook finds no book, reading
        ''' Book.TemplateId raises a NullReferenceException, and the Catch turns that into Nothing
        ''' as well.
        ''' </summary>
        Public Function GetFieldsBook(BookName As String) As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection
            Try
                Dim Book As CoreFoundation.eBook.EntityObjects.CLS_BookInfo = New CoreFoundation.eBOOK.BusinessLayer.CLS_Book().GetBook(BookName)
                Dim template As New CoreFoundation.eBook.BusinessLayer.CLS_Template(Book.TemplateId)
                ' Asks for the template's fields with the literal "E", the same literal
                ' UploadIconImageFile passes to UploadFile.
                Return CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection.getTemplateFields(Book.TemplateId, "E")
            Catch
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Has no Try block, so failures from the eBOOK calls reach the caller unchanged. The
        ''' result starts as all template fields sorted by tab index. A non-empty base-field list
        ''' replaces it entirely, and then mandatory fields not already in the list are appended.
        ''' </summary>
        Public Function GetListFields(BookId As Integer) As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection
            Dim Book As CoreFoundation.eBook.EntityObjects.CLS_BookInfo = New CoreFoundation.eBOOK.BusinessLayer.CLS_Book().GetBook(BookId)
            Dim template As New CoreFoundation.eBook.BusinessLayer.CLS_Template(Book.TemplateId)
            Dim lista As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection = CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection.SortFieldsByTabIndex(CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection.getTemplateFields(template.Id))
            Dim ObligatorioLista As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection = CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection.getMadatoryFields(CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection.getTemplateFields(template.Id))
            Dim ListaF As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection = CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection.getBaseFields(template.Fields)
            ' When the base fields take over, their order comes from getBaseFields and not from
            ' the tab-index sort. For example, sorted fields A, B, C, D with base fields B, A and
            ' mandatory field D give B, A, D.
            If Not ListaF Is Nothing AndAlso ListaF.Count > 0 Then
                lista = ListaF
            End If
            If Not ObligatorioLista Is Nothing AndAlso ObligatorioLista.Count > 0 Then
                For Each f As CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields In ObligatorioLista
                    ' Matches by field name, and the list grows as fields are added, so two
                    ' mandatory fields with the same name are added only once.
                    If Not lista.Contains(f.FieldName) Then
                        lista.Add(f)
                    End If
                Next
            End If
            Return lista
        End Function
        Public Function GetProcessByID(ByVal Id As Integer) As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo
            Try
                Return Me.FuncionesDAL.GetProcessByID(Id)

            Catch ex As Exception

                Throw New Exception(ex.Message)

            End Try
        End Function
        ''' <summary>
        ''' Merges the book already stored under the assembly's book name with the module settings,
        ''' verifies the structure, then registers it under AssemblyName. It changes the structure
        ''' that was passed in, returns 0 on success and wraps any failure with the method name.
        ''' </summary>
        Public Function VerificationBooks(ByVal AssemblyBookStruct As CoreFoundation.eBook.BusinessLayer.CLS_BookStructure, ByVal AssemblyName As String) As Integer
            Try
                Dim bookbal As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book

                Dim bookInfo As CoreFoundation.eBook.EntityObjects.CLS_BookInfo = bookbal.GetBook(AssemblyBookStruct.Book.Name)
                ' Taken before Book is replaced below, so MandatoryParameters and MandatoryProcess
                ' still come from the assembly's book and not from the stored one.
                Dim bookAssembly As CoreFoundation.eBook.EntityObjects.CLS_BookInfo = CType(PROCNASA.BusinessLayer.CLS_Reflection.CopyPropertyValues(AssemblyBookStruct.Book), CoreFoundation.eBook.EntityObjects.CLS_BookInfo)
                ' When no stored book exists, the assembly's own book object stays in the
                ' structure and receives the module settings below.
                If Not bookInfo Is Nothing Then
                    AssemblyBookStruct.Book = bookInfo
                End If
                Dim ChangeFields As Boolean = False
                ' The module settings are applied whichever book ended up in the structure.
                AssemblyBookStruct.Book.IsForModule = True
                AssemblyBookStruct.Template.TemplateType = CoreFoundation.eBook.EntityObjects.CLS_TemplateInfo.eType.Module
                AssemblyBookStruct.Book.ModuleName = AssemblyName
                AssemblyBookStruct.Book.MandatoryParameters = bookAssembly.MandatoryParameters
                AssemblyBookStruct.Book.MandatoryProcess = bookAssembly.MandatoryProcess
                Dim AssemblyById As Integer = bookbal.VerifyBookStruct(AssemblyBookStruct.Book, AssemblyBookStruct.Template, ChangeFields)
                ' Registers the structure under the id returned by VerifyBookStruct. That id is
                ' not returned to the caller.
                CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_AppExtAssemblyBookConfig.RegisterBookStruct(AssemblyName, AssemblyById, AssemblyBookStruct)
                Return 0
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.VerificationBooks: {0}", ex.Message))
            End Try
        End Function

        Public Function GenerateTitle(ByVal ClaveCiclo As String, BookId As Integer) As String
            Try
                Return Me.FuncionesDAL.GenerateTitle(ClaveCiclo, BookId)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.GenerateTitle: {0}", ex.Message))
            End Try
        End Function


        Public Function CreateScriptsGeneric(ByVal ClaveCiclo As String, BookOrigen As String)
            Try
                Return Me.FuncionesDAL.CreateScriptsGeneric(ClaveCiclo, BookOrigen)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.CreateScriptsGeneric: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Returns False without doing anything when ProcessId is not positive or the file at
        ''' IconPath does not exist. It throws when the process book's id cannot be found, and
        ''' otherwise returns UploadFile's result. The book name and the target field are fixed.
        ''' </summary>
        Public Function UploadIconImageFile(ProcessId As Integer, IconPath As String, UserInitials As String) As Boolean
            Dim Resp As Boolean
            Dim BookName As String = "iCicloProcesos"
            Dim FieldName As String = "eIconPath"

            If ProcessId > 0 AndAlso System.IO.File.Exists(IconPath) Then
                Dim BookId As Integer = New CoreFoundation.eBOOK.BusinessLayer.CLS_Book().GetId(BookName)
                If BookId <= 0 Then
                    Throw New Exception(String.Format("No pude encontrar el id del book {0}", BookName))
                End If

                'Insert ProcessIcon
                Resp = New CoreFoundation.eBook.BusinessLayer.CLS_FileFieldAttachmentBAL().UploadFile(BookId, "E", ProcessId, FieldName, UserInitials, IconPath)

            End If

            Return Resp
        End Function

        ''' <summary>
        ''' Builds the file name from btnIcon, an optional "_" plus Sufijo, and ".PNG". For example,
        ''' "BtnHelp" with "Dark" gives CXCTmp\BtnHelp_Dark.PNG under the startup folder. On each
        ''' call for a known name the file is deleted and written again.
        ''' </summary>
        Public Function GetResourceIcon_Path(btnIcon As String, Optional Sufijo As String = "") As String

            Dim FilePath As String

            Try

                Dim FileDirectory As String = System.IO.Path.Combine(Application.StartupPath, "CXCTmp")
                Dim FixBtnIcon As String = ""
                If String.IsNullOrEmpty(Sufijo) = False Then
                    FixBtnIcon = String.Format("_{0}", Sufijo)
                End If
                Dim FileName As String = String.Format("{0}{1}.PNG", btnIcon, FixBtnIcon)

                FilePath = System.IO.Path.Combine(FileDirectory, FileName)

                ' The folder is created before the icon name is checked, so an unknown name still
                ' leaves the folder in place even though the method returns "".
                If System.IO.Directory.Exists(FileDirectory) = False Then
                    System.IO.Directory.CreateDirectory(FileDirectory)
                End If

                Dim imagen As System.Drawing.Bitmap = Nothing

                Select Case btnIcon
                    Case "BtnClose"
                        imagen = My.Resources.Close32x32
                    Case "BtnHelp"
                        imagen = My.Resources.Help32X32
                    Case "BtnSign"
                        imagen = CType(DevExpress.Images.ImageResourceCache.Default.GetImage("office2013/format/pictureshapeoutlinecolor_32x32.png"), Bitmap)
                    Case "BtnReject"
                        imagen = CType(DevExpress.Images.ImageResourceCache.Default.GetImage("office2013/actions/close_32x32.png"), Bitmap)
                    Case "BtnTransfer"
                        imagen = My.Resources.Tranferir
                    Case "BtnCalendar"
                        imagen = CType(DevExpress.Images.ImageResourceCache.Default.GetImage("office2013/scheduling/switchtimescalesto_32x32.png"), Bitmap)
                    Case "BntTracking"
                        imagen = CType(DevExpress.Images.ImageResourceCache.Default.GetImage("office2013/history/historyitem_32x32.png"), Bitmap)
                    Case "BtnView"
                        imagen = CType(DevExpress.Images.ImageResourceCache.Default.GetImage("office2013/actions/show_32x32.png"), Bitmap)
                    Case "BtnConfirmedSignature"
                        imagen = My.Resources.ConfirmarFirma_32x32
                    Case "BtnRejectionConfirmed"
                        imagen = My.Resources.ConfimarRechazo_32x32
                    ' An unrecognized name returns an empty string before any file is deleted or
                    ' written, and callers must treat "" as no icon.
                    Case Else
                        Return ""
                End Select

                If System.IO.File.Exists(FilePath) Then System.IO.File.Delete(FilePath)

                Try
                    imagen.Save(FilePath)
                Finally
                    ' Disposes only images taken from My.Resources, where each property access
                    ' creates a new Bitmap that this method owns. Images from the DevExpress
                    ' shared cache are left undisposed.
                    If Array.IndexOf(New String() {"BtnClose", "BtnHelp", "BtnTransfer", "BtnConfirmedSignature", "BtnRejectionConfirmed"}, btnIcon) >= 0 Then imagen.Dispose()
                End Try

            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try

            Return FilePath

        End Function

        ''' <summary>
        ''' Maps a group-process record to a button record. Enabled comes from Visible and Prompt
        ''' from Nombre; IdConfiguracion is fixed at 0 and the program names are empty. A null
        ''' argument causes a NullReferenceException, which is rewrapped with the method name.
        ''' </summary>
        Public Function ConvertGroupProcessToButtonProcess(ProcessGroupInfo As EntityObjects.CLS_iCicloGrupoProcesoInfo) As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo
            Dim ProcessInfo As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo

            Try
                ProcessInfo = New CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_ButtonInfo With {
                                                                .Code = ProcessGroupInfo.ClaveBotonProceso,
                                                                .MinetraOptionType = ProcessGroupInfo.OptionType,
                                                                .MinetraParameters = ProcessGroupInfo.MinetraParameters,
                                                                .Description = ProcessGroupInfo.Descripcion,
                                                                .Enabled = ProcessGroupInfo.Visible,
                                                                .ExeFullPath = ProcessGroupInfo.ExeFullPath,
                                                                .ExeParameters = ProcessGroupInfo.ExeParameters,
                                                                .GroupKey = ProcessGroupInfo.GroupKey,
                                                                .IconPath = ProcessGroupInfo.eIconPath,
                                                                .Id = ProcessGroupInfo.Id,
                                                                .IdConfiguracion = 0,
                                                                .OptionTypeId = ProcessGroupInfo.IdOptionType,
                                                                .Order = ProcessGroupInfo.eOrder,
                                                                .ProcessType = ProcessGroupInfo.eProcessType,
                                                                .ProgramName = "",
                                                                .ProgramSectionName = "",
                                                                .Prompt = ProcessGroupInfo.Nombre,
                                                                .StoredProcedure = ProcessGroupInfo.StoredProcedure,
                                                                .UpdateAfterExecution = ProcessGroupInfo.UpdateAfterExecution
                                                                }

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.ConvertGroupProcessToButtonProcess: {0}", ex.Message))
            End Try

            Return ProcessInfo
        End Function

        ''' <summary>
        ''' Forwards to the DAL, which turns the status value into its text, and rewraps failures
        ''' with the method name.
        ''' </summary>
        Public Function StringEstatus(Estatus As EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital) As String
            Try
                Return Me.FuncionesDAL.StringEstatus(Estatus)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.StringEstatus: {0}", ex.Message))
            End Try
        End Function

        Public Function GenerateTitle2(ByVal ClaveCiclo As String, BookId As Integer, NUM_DOC As Integer) As String
            Try
                Return Me.FuncionesDAL.GenerateTitle2(ClaveCiclo, BookId, NUM_DOC)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.GenerateTitle2: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Passes the cycle, the process, the document id and the authorized and rejected flags
        ''' straight to the DAL. The caller gets the DAL's Boolean, or an exception prefixed with
        ''' this method's name.
        ''' </summary>
        Public Function ExecuteStoredProcedure(CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo,
                                               ProcessInfo As EntityObjects.CLS_iCicloProcesosInfo,
                                               DocumentoId As Integer,
                                               Autorizado As Boolean,
                                               Rechazado As Boolean) As Boolean
            Try
                Return FuncionesDAL.ExecuteStoredProcedure(CicloInfo, ProcessInfo, DocumentoId, Autorizado, Rechazado)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.ExecuteStoredProcedure: {0}", ex.Message))
            End Try

        End Function
        ''' <summary>
        ''' Returns a new collection that begins with a synthetic NUM_DOC field described as
        ''' "FOLIO", followed by the fields from GetListFields in their original order.
        ''' </summary>
        Public Function GetAllFields(BookOrigen As String) As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection

            Dim CamposTemp As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection
            Dim listafield As CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection

            Try

                CamposTemp = New CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection

                listafield = New CoreFoundation.eBOOK.BusinessLayer.CLS_Template_Field_Collection
                Dim fieldNUM_DOC As New CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields
                ' BookOrigen is converted to the Integer book id that GetListFields expects, so it
                ' must hold numeric text. Non-numeric text fails the conversion, and the error is
                ' rewrapped below.
                listafield = GetListFields(BookOrigen)

                fieldNUM_DOC.FieldName = "NUM_DOC"
                fieldNUM_DOC.Description = "FOLIO"

                CamposTemp.Add(fieldNUM_DOC)
                For Each item As CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields In listafield
                    CamposTemp.Add(item)
                Next
                Return CamposTemp

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.GetAllFields: {0}", ex.Message))

            End Try
        End Function


        ''' <summary>
        ''' Same flow as ExecuteStoredProcedure, but it takes a per-station process record and calls
        ''' the DAL's station variant.
        ''' </summary>
        Public Function ExecuteStoredProcedureByStation(CicloInfo As EntityObjects.CLS_iCicloAutorizacionesInfo,
                                               ProcessInfo As EntityObjects.CLS_iCicloProcesosEstacionesInfo,
                                               DocumentoId As Integer,
                                               Autorizado As Boolean,
                                               Rechazado As Boolean) As Boolean
            Try

                Return FuncionesDAL.ExecuteStoredProcedureByStation(CicloInfo, ProcessInfo, DocumentoId, Autorizado, Rechazado)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.ExecuteStoredProcedure: {0}", ex.Message))
            End Try

        End Function

#Region "EJECUTORES DE SCRIPTS SQL"

        ''' <summary>
        ''' Forwards the command text and the parameter arrays unchanged to the DAL and returns its
        ''' integer result, rewrapping failures with the method name.
        ''' </summary>
        Public Function ExecuteNonQuery(CommandText As String, ParamNames() As String, ParamValues() As Object) As Integer
            Try

                Return FuncionesDAL.ExecuteNonQuery(CommandText, ParamNames, ParamValues)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FuncionesBAL.ExecuteNonQuery: {0}", ex.Message))
            End Try
        End Function

#End Region

#Region "REGISTROS EN WINDOWS EVENT LOG"

        ''' <summary>
        ''' Escritura de log's por fecha en carpeta LOG de aplicación
        ''' </summary>
        ''' <param name="msg">Contenido que se requiere registrar</param>
        ''' <param name="EntryType">Tipo de guardado en log</param>
        ''' <param name="EventId">Identificador del evento</param>
        Public Shared Sub Log(msg As String, EntryType As EventLogEntryType, Optional EventId As Integer = 0)
            Try

                ' Each line holds a timestamp in yyyy-MM-dd HH:mm:ss format, a dash, the entry
                ' type's name, the event id in parentheses and the trimmed message, for example
                ' "... - Error(0): text". A null msg makes Trim throw, so nothing reaches the
                ' file, but the Finally block still runs.
                Dim content As String = String.Format("{0} - {1}({2}): {3}{4}", New Object() {DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), System.Enum.GetName(EntryType.GetType(), EntryType), EventId, msg.Trim(), Environment.NewLine})
                Dim LogDir As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LOG")
                ' One file per calendar day, named yyyyMMdd.txt, inside a LOG folder under the
                ' application's base directory.
                Dim LogFile As String = String.Format("{0}.txt", DateTime.Now.ToString("yyyyMMdd"))
                Dim LogFullPath As String = IO.Path.Combine(LogDir, LogFile)

                If Not IO.Directory.Exists(LogDir) Then
                    IO.Directory.CreateDirectory(LogDir)
                End If

                ' Retries for up to the default 10 seconds when another writer holds the file. If
                ' it still fails, the exception lands in the Catch below and only goes to the
                ' console.
                FileAppendAllText(LogFullPath, content)

            Catch ex As Exception
                Console.WriteLine(String.Format("Log: {0}", ex.Message))
            Finally
                ' Runs whether or not the file write succeeded, so the console echo and the event
                ' log write are attempted in every case.
                Console.WriteLine(String.Format("Log: {0}. {1}", EntryType.ToString(), msg))
                CLS_FuncionesBAL.EventLogWriteEntry(msg, EntryType, EventId)
            End Try
        End Sub

        Public Shared Function EventLogWriteEntry(msg As String, EntryType As EventLogEntryType, Optional EventId As Integer = 0) As Boolean

            ' Guards against a loop: if the event log write fails, the Catch calls Log, and Log
            ' calls this method again. The flag is still True at that point, so the inner call
            ' returns False at once and the cycle stops after one extra line in the file.
            If WritingEventLog Then Return False
            WritingEventLog = True
            Try
                ' Checking for or creating an event source can fail, for example without
                ' administrative rights. Any such failure is written to the log file through Log
                ' and reported as False.
                If Not EventLog.SourceExists(My.Resources.EventSource) Then
                    EventLog.CreateEventSource(My.Resources.EventSource, My.Resources.EventRegisterName)
                End If

                Using eventCtrl As EventLog = New EventLog(My.Resources.EventRegisterName)

                    eventCtrl.Source = My.Resources.EventSource
                    eventCtrl.Log = My.Resources.EventRegisterName

                    eventCtrl.WriteEntry(msg, EntryType, EventId)
                End Using

                Return True

            Catch ex As Exception
                Log(String.Format("Error al escribir en registro de eventos de windows. {0}", ex.Message), EntryType)
                Return False
            Finally
                ' Reset in Finally so that later calls on the same thread can write to the event
                ' log again, even after a failure.
                WritingEventLog = False
            End Try

        End Function

        ''' <summary>
        ''' Keeps calling AppendAllText, sleeping 1 ms between failed attempts, until it succeeds or
        ''' TimeOut milliseconds have passed. A negative TimeOut is treated as 0, which still allows
        ''' exactly one attempt because 0 &lt;= 0.
        ''' </summary>
        Public Shared Sub FileAppendAllText(FilePath As String, Content As String, Optional TimeOut As Double = 10000)

            Dim TotalMs As Double = 0

            If TimeOut < 0 Then TimeOut = 0

            Dim StartTime As DateTime = DateTime.Now

            ' A default only. The loop always runs at least once, so on timeout the exception
            ' thrown is the last one raised by AppendAllText.
            Dim Ex As Exception = New Exception(String.Format("No fue posible escribir en el archivo: {0}", FilePath))

            While TotalMs <= TimeOut
                Try

                    System.IO.File.AppendAllText(FilePath, Content)

                    Return

                Catch tEx As Exception
                    Ex = tEx

                    Threading.Thread.Sleep(1)
                Finally
                    ' Elapsed time is measured by the clock from the start and includes time spent
                    ' inside failed calls. With the default 10000, attempts continue until more
                    ' than 10 seconds have passed.
                    TotalMs = (DateTime.Now - StartTime).TotalMilliseconds
                End Try
            End While

            Throw Ex
        End Sub

#End Region

    End Class
End Namespace
