' Business layer for authorization cycles: one record per cycle, stored as an eBook "book" whose
' field template is defined at the end of the class. Almost every public method hands off to a
' single CLS_iCicloAutorizacionesDAL instance, created in the constructor and sharing the
' connection string set through ConnectionString. Each method catches any failure and rethrows a
' plain Exception whose message is prefixed with the class and method name. The heavier methods
' work on the per-cycle books, whose names are built as a prefix plus the cycle key (ClaveCiclo).
' ValidateListBookCycle and DeleteBookCycle walk the same eight names, CheckCycleBook and
' UpdateTriggersCycle repeat work for every finalized cycle, and GetDetailCycle builds a related
' DataSet of stations, signer groups and users.
Imports System.Collections.Generic
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace BusinessLayer

''' <summary>
''' Holds no cycle data itself; every call reaches storage through the DAL field, so
''' ConnectionString must be set before the first data call.
''' </summary>
Public Class CLS_iCicloAutorizacionesBAL
    ''' <summary>
    ''' Used by GetBookStructure as the book name, book description and template name, so changing
    ''' it points the template at a different book.
    ''' </summary>
    Public Const BookName As String = "iCicloAutorizaciones"
    ''' <summary>
    ''' Created once per BAL instance in the constructor and reused by every method, so all calls on
    ''' one BAL share its connection settings.
    ''' </summary>
    Dim iCicloAutorizacionesDAL As CLS_iCicloAutorizacionesDAL
    ''' <summary>
    ''' Written into the template by GetBookStructure; it is the only version marker attached to the
    ''' field layout built in GetTemplateFieldCollection.
    ''' </summary>
    Public Const TemplateVersion As String = "1.0.0.3"

    ''' <summary>
    ''' Creating the DAL here means ConnectionString can be read or written right after construction
    ''' without a null check.
    ''' </summary>
    Public Sub New()
        iCicloAutorizacionesDAL = New CLS_iCicloAutorizacionesDAL()
    End Sub

    ''' <summary>
    ''' Has no backing field of its own: reads and writes go straight to the DAL, so the value lives
    ''' only there.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return Me.iCicloAutorizacionesDAL.ConnectionString
        End Get
        Set(ByVal value As String)
            Me.iCicloAutorizacionesDAL.ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' The parameterless overload returns the DAL's table form, while the Id overload below returns
    ''' a single typed record.
    ''' </summary>
    Public Function GetEntityObject() As DataTable
        Try
            Return Me.iCicloAutorizacionesDAL.GetEntityObject
        Catch ex As Exception
            ' Only ex.Message is carried into the new exception; the original exception is not
            ' attached as InnerException, so callers see only the prefixed text.
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The Id is passed to the DAL unchanged; what comes back for an unknown Id depends on the DAL.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloAutorizacionesInfo
        Try
            Return Me.iCicloAutorizacionesDAL.GetEntityObject(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Returns the DAL's DataTable of cycles as is; this layer adds no filtering or sorting.
    ''' </summary>
    Public Function GetCycleList() As DataTable
        Try
            Return Me.iCicloAutorizacionesDAL.GetCycleList
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetCycleList : {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' CheckCycleBook and UpdateTriggersCycle call this list and handle a Nothing result by doing
    ''' nothing.
    ''' </summary>
    Public Function GetEntityObjectList() As List(Of CLS_iCicloAutorizacionesInfo)
        Try
            Return Me.iCicloAutorizacionesDAL.GetEntityObjectList
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetEntityObjectList: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Looks a cycle up by its text key (Clave) rather than by the numeric Id.
    ''' </summary>
    Public Function GetEntityObjectByClaveCiclo(ByVal ClaveCiclo As String) As CLS_iCicloAutorizacionesInfo
        Try
            Return Me.iCicloAutorizacionesDAL.GetEntityObjectByClaveCiclo(ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetEntityObjectByClaveCiclo : {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Returns a typed list for the given cycle key, built entirely by the DAL.
    ''' </summary>
    Public Function GetCycleListObjecy(ByVal ClaveCiclo As String) As List(Of CLS_iCicloAutorizacionesInfo)
        Try
            Return Me.iCicloAutorizacionesDAL.GetCycleListObjecy(ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetCycleListObjecy : {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Decides insert or update from the Id: 0 means a new record. Example: a record with Id = 0
    ''' gets the id returned by Insert; a record with Id = 7 is updated and 7 is returned.
    ''' </summary>
    Public Function Save(ByVal iCicloEstacionesInfo As CLS_iCicloAutorizacionesInfo) As Integer
        Dim RecordId As Integer = 0
        Try
            ' A Nothing argument is rejected with an exception rather than returning 0, so a 0
            ' result comes only from what Insert returns.
            If (Not iCicloEstacionesInfo Is Nothing) Then
                With iCicloEstacionesInfo
                    ' The branch relies on new records keeping the Integer default of 0, so a
                    ' caller must not set Id on an object meant to be inserted.
                    If iCicloEstacionesInfo.Id = 0 Then
                        RecordId = Me.iCicloAutorizacionesDAL.Insert(iCicloEstacionesInfo)
                    Else
                        Me.iCicloAutorizacionesDAL.Update(iCicloEstacionesInfo)
                        ' Update returns nothing here, so the id the caller already had is
                        ' returned as the record id.
                        RecordId = .Id
                    End If
                    Return RecordId
                End With
            Else
                ' This message passes through the Catch below, so the caller receives it prefixed
                ' with "CLS_iCicloAutorizacionesBAL.Save: ".
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.Save: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Returns whatever Integer the DAL Delete gives back; this layer does not interpret it.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer) As Integer
        Try
            Return Me.iCicloAutorizacionesDAL.Delete(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.Delete: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Both the key and the record Id go to the DAL, which decides whether the key is valid for
    ''' that record.
    ''' </summary>
    Public Function ValidateStationKey(ByVal ClaveCiclo As String, ByVal Id As Integer) As Boolean
        Try
            Return Me.iCicloAutorizacionesDAL.ValidateStationKey(ClaveCiclo, Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.ValidateStationKey: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Accion is passed through as given; UpdateTriggersCycle sends "CREATE" when ValidateTrigger
    ''' is False and "ALTER" when it is True. The returned string is stored as the cycle's
    ''' NombreDisparador.
    ''' </summary>
    Public Function CreateTrigger(ByVal BookId As Integer, ByVal ClaveCiclo As String, ByVal StringFilter As String, ByVal Accion As String) As String
        Try
            Return Me.iCicloAutorizacionesDAL.CreateTrigger(BookId, ClaveCiclo, StringFilter, Accion)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.CreateTrigger : {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' UpdateTriggersCycle uses the Boolean from the DAL to pick between creating and altering the
    ''' trigger for a source book and cycle key.
    ''' </summary>
    Public Function ValidateTrigger(ByVal BookId As Integer, ByVal ClaveCiclo As String) As Boolean
        Try
            Return Me.iCicloAutorizacionesDAL.ValidateTrigger(BookId, ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.ValidateTrigger : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Sends each of the eight per-cycle book structures to VerificationBooks under the module name
    ''' "AutorizaNET", then alters the attachments table. _callback may be Nothing; progress events
    ''' are raised only when it is set. A failure at any book stops the sequence, and the books
    ''' already handled stay as they are.
    ''' </summary>
    Public Sub ValidateListBookCycle(ByVal ClaveCiclo As String, ByRef _callback As PROCNASA.BackgroundTask.CLS_BackgroundCallBack)
        Try
            '//objetos 
            Dim osc As New BusinessLayer.Funciones.CLS_FuncionesBAL
            Dim ocbook As New CLS_Book
            Dim osBookEntity As CLS_BookInfo

            '//datos
            Dim BookNameiCicloDocumentosPendientes As String = ""
            Dim BookNameiCicloDocumentosFirmados As String = ""
            Dim BookNameiCicloBitacora As String = ""
            Dim BookNameiCicloDocumentosRechazados As String = ""
            Dim BookNameiCicloDocumentosFinalizados As String = ""
            Dim BookNameiCicloDocumentosEscalados As String = ""
            Dim BookNameiCicloDocumentosTransferidos As String = ""
            Dim BookNameiCicloDocumentosAdjuntos As String = ""

            '//crear variable tipo book
            BookNameiCicloDocumentosPendientes = String.Format("{0}_{1}", "iCicloDocumentosPendientes", ClaveCiclo)
            BookNameiCicloDocumentosFirmados = String.Format("{0}_{1}", "iCicloDocumentosFirmados", ClaveCiclo)
            BookNameiCicloBitacora = String.Format("{0}_{1}", "iCicloBitacora", ClaveCiclo)
            BookNameiCicloDocumentosRechazados = String.Format("{0}_{1}", "iCicloDocumentosRechazados", ClaveCiclo)
            BookNameiCicloDocumentosFinalizados = String.Format("{0}_{1}", "iCicloDocumentosFinalizados", ClaveCiclo)
            BookNameiCicloDocumentosEscalados = String.Format("{0}_{1}", "iCicloDocumentosEscalados", ClaveCiclo)
            BookNameiCicloDocumentosTransferidos = String.Format("{0}_{1}", "iCicloDocumentosTransferidos", ClaveCiclo)
            ' Uses "{0}{1}" with the underscore inside the literal, which gives the same shape as
            ' the other names, e.g. "iCicloDocumentosAdjuntos_C01".
            BookNameiCicloDocumentosAdjuntos = String.Format("{0}{1}", "iCicloDocumentosAdjuntos_", ClaveCiclo)

            '//books del ciclo
            Dim _iCicloDocumentosPendientesBAL As New CLS_iCicloDocumentosPendientesBAL With {.BookName = BookNameiCicloDocumentosPendientes}
            Dim _iCicloDocumentosFirmadosBAL As New CLS_iCicloDocumentosFirmadosBAL With {.BookName = BookNameiCicloDocumentosFirmados}
            Dim _iCicloBitacoraBAL As New CLS_iCicloBitacoraBAL With {.BookName = BookNameiCicloBitacora}
            Dim _iCicloDocumentosRechazadosBAL As New CLS_iCicloDocumentosRechazadosBAL With {.BookName = BookNameiCicloDocumentosRechazados}
            Dim _iCicloDocumentosFinalizadosBAL As New CLS_iCicloDocumentosFinalizadosBAL With {.BookName = BookNameiCicloDocumentosFinalizados}
            Dim _iCicloDocumentosEscaladosBAL As New CLS_iCicloDocumentosEscaladosBAL With {.BookName = BookNameiCicloDocumentosEscalados}
            Dim _iCicloDocumentosTransferidosBAL As New CLS_iCicloDocumentosTransferidosBAL With {.BookName = BookNameiCicloDocumentosTransferidos}
            Dim _iCicloDocumentosAdjuntosBAL As New CLS_iCicloDocumentosAdjuntosBAL With {.BookName = BookNameiCicloDocumentosAdjuntos}

            ' Used only after all books have been processed, to alter the attachments table named
            ' after the attachments book.
            Dim _iCicloDocumentosAdjuntosDAL As New CLS_iCicloDocumentosAdjuntosDAL

            '//BOOK DOCUMENTOS PENDIENTES
            If Not _callback Is Nothing Then
                ' Each event carries StepCustom "SHOWLOADING" and a detail line naming the book
                ' about to be processed, so a listener can show which of the eight steps is
                ' running.
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Creando book {0}.", BookNameiCicloDocumentosPendientes), .MssgGral = "Por favor espere..."})
            End If
            ' The module name "AutorizaNET" is passed both to GetBookStructure and to
            ' VerificationBooks, so the structure and the check use the same module.
            osc.VerificationBooks(_iCicloDocumentosPendientesBAL.GetBookStructure("AutorizaNET"), "AutorizaNET")

            '//BOOK DOCUMENTOS FIRMADOS
            If Not _callback Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Creando book {0}.", BookNameiCicloDocumentosFirmados), .MssgGral = "Por favor espere..."})
            End If
            osc.VerificationBooks(_iCicloDocumentosFirmadosBAL.GetBookStructure("AutorizaNET"), "AutorizaNET")

            '//BOOK DOCUMENTOS FINALIZADOS
            If Not _callback Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Creando book {0}.", BookNameiCicloDocumentosFinalizados), .MssgGral = "Por favor espere..."})
            End If
            osc.VerificationBooks(_iCicloDocumentosFinalizadosBAL.GetBookStructure("AutorizaNET"), "AutorizaNET")

            '//BOOK DOCUMENTOS RECHAZADOS
            If Not _callback Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Creando book {0}.", BookNameiCicloDocumentosRechazados), .MssgGral = "Por favor espere..."})
            End If
            osc.VerificationBooks(_iCicloDocumentosRechazadosBAL.GetBookStructure("AutorizaNET"), "AutorizaNET")

            '//BOOK BITACORA
            If Not _callback Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Creando book {0}.", BookNameiCicloBitacora), .MssgGral = "Por favor espere..."})
            End If
            osc.VerificationBooks(_iCicloBitacoraBAL.GetBookStructure("AutorizaNET"), "AutorizaNET")

            '//BOOK DOCUMENTOS ESCALADOS
            If Not _callback Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Creando book {0}.", BookNameiCicloDocumentosEscalados), .MssgGral = "Por favor espere..."})
            End If
            osc.VerificationBooks(_iCicloDocumentosEscaladosBAL.GetBookStructure("AutorizaNET"), "AutorizaNET")

            '//BOOK DOCUMENTOS TRANSFERIDOS
            If Not _callback Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Creando book {0}.", BookNameiCicloDocumentosTransferidos), .MssgGral = "Por favor espere..."})
            End If
            osc.VerificationBooks(_iCicloDocumentosTransferidosBAL.GetBookStructure("AutorizaNET"), "AutorizaNET")

            '//BOOK DOCUMENTOS ADJUNTOS
            If Not _callback Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Creando book {0}.", BookNameiCicloDocumentosAdjuntos), .MssgGral = "Por favor espere..."})
            End If
            ' The attachments book is processed last on purpose: the table alteration that follows
            ' works on this book's name and must run after it.
            osc.VerificationBooks(_iCicloDocumentosAdjuntosBAL.GetBookStructure("AutorizaNET"), "AutorizaNET")

            '//tabla de documentos adjuntos
            _iCicloDocumentosAdjuntosDAL.AlterTable_DocumentosAdjuntos(BookNameiCicloDocumentosAdjuntos)

        Catch ex As Exception
            ' Because the whole sequence shares one Try, the message does not say which book
            ' failed; only the callback's last event shows how far the sequence got.
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.ValidateListBookCycle: {0}", ex.Message))
        End Try
    End Sub

    Public Function GetResumenTotal() As DataTable
        Try
            Return Me.iCicloAutorizacionesDAL.GetResumenTotal()
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetResumenTotal: {0}", ex.Message))
        End Try
    End Function

    Public Function GetResumenTotalGeneral(ByVal Supervisor As Boolean) As DataTable
        Try
            Return Me.iCicloAutorizacionesDAL.GetResumenTotalGeneral(Supervisor)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetResumenTotalGeneral: {0}", ex.Message))
        End Try
    End Function
    Public Function GetRowBookOrigin(ByVal ClaveCiclo As String, ByVal NUM_DOC As Integer) As DataRow
        Try
            Return Me.iCicloAutorizacionesDAL.GetRowBookOrigin(ClaveCiclo, NUM_DOC)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetRowBookOrigin: {0}", ex.Message))
        End Try
    End Function
    Public Sub DeleteTrigger(ByVal nCicloInfo As CLS_iCicloAutorizacionesInfo)
        Try
            Me.iCicloAutorizacionesDAL.DeleteTrigger(nCicloInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.DeleteTrigger: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Looks up each of the eight per-cycle books by name and calls DeleteLogic on those that
    ''' exist; missing books are skipped without error. _callback is used without a Nothing check,
    ''' so callers must pass one whenever any of these books exists.
    ''' </summary>
    Public Sub DeleteBookCycle(ByVal ClaveCiclo As String, ByRef _callback As PROCNASA.BackgroundTask.CLS_BackgroundCallBack)
        Try
            '//objetos 
            Dim osc As New BusinessLayer.Funciones.CLS_FuncionesBAL
            Dim ocbook As New CLS_Book
            Dim osBookEntity As CLS_BookInfo

            '//datos
            Dim BookNameiCicloDocumentosPendientes As String = ""
            Dim BookNameiCicloDocumentosFirmados As String = ""
            Dim BookNameiCicloBitacora As String = ""
            Dim BookNameiCicloDocumentosRechazados As String = ""
            Dim BookNameiCicloDocumentosFinalizados As String = ""

            '//crear variable tipo book
            BookNameiCicloDocumentosPendientes = String.Format("{0}_{1}", "iCicloDocumentosPendientes", ClaveCiclo)
            ' These names must match the ones built in ValidateListBookCycle, or the lookups below
            ' will miss books that were created there.
            BookNameiCicloDocumentosFirmados = String.Format("{0}_{1}", "iCicloDocumentosFirmados", ClaveCiclo)
            BookNameiCicloBitacora = String.Format("{0}_{1}", "iCicloBitacora", ClaveCiclo)
            BookNameiCicloDocumentosRechazados = String.Format("{0}_{1}", "iCicloDocumentosRechazados", ClaveCiclo)
            BookNameiCicloDocumentosFinalizados = String.Format("{0}_{1}", "iCicloDocumentosFinalizados", ClaveCiclo)

            '//book pendientes
            Dim _iCicloDocumentosPendientesBAL As New CLS_iCicloDocumentosPendientesBAL
            _iCicloDocumentosPendientesBAL.BookName = BookNameiCicloDocumentosPendientes

            '//book firmados
            Dim _iCicloDocumentosFirmadosBAL As New CLS_iCicloDocumentosFirmadosBAL
            _iCicloDocumentosFirmadosBAL.BookName = BookNameiCicloDocumentosFirmados

            Dim _iCicloBitacoraBAL As New CLS_iCicloBitacoraBAL
            _iCicloBitacoraBAL.BookName = BookNameiCicloBitacora

            Dim _iCicloDocumentosRechazadosBAL As New CLS_iCicloDocumentosRechazadosBAL
            _iCicloDocumentosRechazadosBAL.BookName = BookNameiCicloDocumentosRechazados

            Dim _iCicloDocumentosFinalizadosBAL As New CLS_iCicloDocumentosFinalizadosBAL
            _iCicloDocumentosFinalizadosBAL.BookName = BookNameiCicloDocumentosFinalizados

            '//BOOK DOCUMENTOS PENDIENTES
            '//CHECAR QUE EXISTA EL BOOK
            osBookEntity = ocbook.GetBook(BookNameiCicloDocumentosPendientes)
            ' GetBook returning Nothing is the signal that the book does not exist, so this
            ' cycle's book is simply skipped.
            If Not osBookEntity Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando book {0}.", BookNameiCicloDocumentosPendientes), .MssgGral = "Por favor espere..."})
                ocbook.DeleteLogic(osBookEntity.Id)
            End If

            '//BOOK DOCUMENTOS FIRMADOS
            '//CHECAR QUE EXISTA EL BOOK
            osBookEntity = ocbook.GetBook(BookNameiCicloDocumentosFirmados)
            If Not osBookEntity Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando book {0}.", BookNameiCicloDocumentosFirmados), .MssgGral = "Por favor espere..."})
                ocbook.DeleteLogic(osBookEntity.Id)
            End If

            '//BOOK DOCUMENTOS FINALIZADOS
            '//CHECAR QUE EXISTA EL BOOK
            osBookEntity = ocbook.GetBook(BookNameiCicloDocumentosFinalizados)
            If Not osBookEntity Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando book {0}.", BookNameiCicloDocumentosFinalizados), .MssgGral = "Por favor espere..."})
                ocbook.DeleteLogic(osBookEntity.Id)
            End If

            '//BOOK DOCUMENTOS RECHAZADOS
            '//CHECAR QUE EXISTA EL BOOK
            osBookEntity = ocbook.GetBook(BookNameiCicloDocumentosRechazados)
            If Not osBookEntity Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando book {0}.", BookNameiCicloDocumentosRechazados), .MssgGral = "Por favor espere..."})
                ocbook.DeleteLogic(osBookEntity.Id)
            End If

            '//BOOK BITACORA
            '//CHECAR QUE EXISTA EL BOOK
            osBookEntity = ocbook.GetBook(BookNameiCicloBitacora)
            If Not osBookEntity Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando book {0}.", BookNameiCicloBitacora), .MssgGral = "Por favor espere..."})
                ocbook.DeleteLogic(osBookEntity.Id)
            End If

            '//BOOK DOCUMENTOS ESCALADOS
            '//CHECAR QUE EXISTA EL BOOK
            Dim BookNameiCicloDocumentosEscalados As String = String.Format("{0}_{1}", "iCicloDocumentosEscalados", ClaveCiclo)
            ' The names for the escalated, transferred and attachment books are built here inline,
            ' with the same formulas as in ValidateListBookCycle.
            osBookEntity = ocbook.GetBook(BookNameiCicloDocumentosEscalados)
            If Not osBookEntity Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando book {0}.", BookNameiCicloDocumentosEscalados), .MssgGral = "Por favor espere..."})
                ocbook.DeleteLogic(osBookEntity.Id)
            End If

            '//BOOK DOCUMENTOS TRANSFERIDOS
            '//CHECAR QUE EXISTA EL BOOK
            Dim BookNameiCicloDocumentosTransferidos As String = String.Format("{0}_{1}", "iCicloDocumentosTransferidos", ClaveCiclo)
            osBookEntity = ocbook.GetBook(BookNameiCicloDocumentosTransferidos)
            If Not osBookEntity Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando book {0}.", BookNameiCicloDocumentosTransferidos), .MssgGral = "Por favor espere..."})
                ocbook.DeleteLogic(osBookEntity.Id)
            End If

            '//BOOK DOCUMENTOS ADJUNTOS
            '//CHECAR QUE EXISTA EL BOOK
            Dim BookNameiCicloDocumentosAdjuntos As String = String.Format("{0}{1}", "iCicloDocumentosAdjuntos_", ClaveCiclo)
            ' The attachments book follows the same lookup-then-DeleteLogic pattern; this method
            ' does not touch the attachments table altered in ValidateListBookCycle.
            osBookEntity = ocbook.GetBook(BookNameiCicloDocumentosAdjuntos)
            If Not osBookEntity Is Nothing Then
                _callback.FireEvent(New PROCNASA.BackgroundTask.CLS_BackgroundResponseInfo With {.StepCustom = "SHOWLOADING", .MssgDet = String.Format("Eliminando book {0}.", BookNameiCicloDocumentosAdjuntos), .MssgGral = "Por favor espere..."})
                ocbook.DeleteLogic(osBookEntity.Id)
            End If
        Catch ex As Exception
            ' An exception in any lookup or delete stops the remaining deletions, and books
            ' already processed stay processed.
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.DeleteBookCycle: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Runs ValidateListBookCycle for every cycle whose Finalizado flag is set, so cycles still
    ''' being configured get no books.
    ''' </summary>
    Public Sub CheckCycleBook()
        Try
            Dim ListObject As List(Of CLS_iCicloAutorizacionesInfo)
            ' A Nothing list means nothing to check; an empty list just skips the loop.
            ListObject = Me.GetEntityObjectList
            If Not ListObject Is Nothing Then
                For Each ListObject_item As CLS_iCicloAutorizacionesInfo In ListObject

                    ' Only cycles marked as finalized are processed; all others are left
                    ' untouched.
                    If ListObject_item.Finalizado = True Then

                        Dim BookClaveCicloName As String = ListObject_item.Clave
                        ' A Nothing callback is passed on purpose: ValidateListBookCycle checks
                        ' for it, so this batch run raises no progress events.
                        Dim CallBack As PROCNASA.BackgroundTask.CLS_BackgroundCallBack = Nothing
                        ValidateListBookCycle(BookClaveCicloName, CallBack)

                    End If
                Next
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.CheckCycleBook: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' For every finalized cycle, builds its filter string when filtering is enabled and then
    ''' creates or alters the trigger on the source book. The returned trigger name is assigned to
    ''' the item's NombreDisparador.
    ''' </summary>
    Public Sub UpdateTriggersCycle()
        Try

            ' Used only for FilterString, which turns a cycle's IdFiltro into the filter text
            ' passed to CreateTrigger.
            Dim nCicloFirmantesBAL As New CLS_iCicloConfigEstacionesBAL
            Dim ListObject As List(Of CLS_iCicloAutorizacionesInfo)
            ListObject = Me.GetEntityObjectList
            If Not ListObject Is Nothing Then
                For Each ListObject_item As CLS_iCicloAutorizacionesInfo In ListObject

                    If ListObject_item.Finalizado = True Then
                        ' Stays empty when UsarFiltro is False, so the trigger is created or
                        ' altered with an empty filter string.
                        Dim StringQuery As String = ""
                        If ListObject_item.UsarFiltro = True Then
                            StringQuery = nCicloFirmantesBAL.FilterString(ListObject_item.IdFiltro)
                        End If

                        ' An existing trigger is altered instead of created again. Example: a
                        ' finalized cycle with no trigger gets "CREATE"; running this again makes
                        ' ValidateTrigger return True, so the call becomes "ALTER".
                        If Not ValidateTrigger(ListObject_item.BookId, ListObject_item.Clave) Then
                            ListObject_item.NombreDisparador = CreateTrigger(ListObject_item.BookId, ListObject_item.Clave, StringQuery, "CREATE")
                        Else
                            ListObject_item.NombreDisparador = CreateTrigger(ListObject_item.BookId, ListObject_item.Clave, StringQuery, "ALTER")
                        End If

                    End If
                Next
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.UpdateTriggersCycle: {0}", ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Returns a DataSet with three tables (Estaciones, Grupos, Usuarios) linked by two relations.
    ''' Station rows come from GetStationsList; groups and users are added only for stations that
    ''' are neither start nor final.
    ''' </summary>
    Public Function GetDetailCycle(ByVal ClaveCiclo As String) As DataSet
        Try
            Dim ConfigEstaciones As New CLS_iCicloConfigEstacionesBAL
            Dim ConfigGrupoFirmantes As New CLS_iCicloConfigGruposFirmantesBAL
            Dim ConfigUsuariosFirmantes As New CLS_iCicloConfigUsuariosFirmantesBAL
            Dim ListEstaciones As New List(Of CLS_iCicloConfigEstacionesInfo)
            Dim ListGrupos As New List(Of CLS_iCicloConfigGruposFirmantesInfo)
            Dim ListUsuarios As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
            ' The tables are filled first and added to this DataSet afterwards; all columns are
            ' untyped, so every value is stored as a string.
            Dim ResponseData As New DataSet
            Dim EstacionesDT As New DataTable
            Dim GruposDT As New DataTable
            Dim UsuariosDT As New DataTable

            ' "Clave" is the parent side of the Grupos relation, matched against
            ' GruposDT.ClaveEstacion.
            EstacionesDT.Columns.Add("Clave")
            EstacionesDT.Columns.Add("Estacion")
            EstacionesDT.Columns.Add("Tipo")

            GruposDT.Columns.Add("ClaveEstacion")
            GruposDT.Columns.Add("Clave")
            GruposDT.Columns.Add("Grupo")
            GruposDT.Columns.Add("Folio")

            UsuariosDT.Columns.Add("Iniciales")
            UsuariosDT.Columns.Add("Usuario")
            UsuariosDT.Columns.Add("Nombre")
            UsuariosDT.Columns.Add("Folio")

            EstacionesDT.TableName = "Estaciones"
            GruposDT.TableName = "Grupos"
            UsuariosDT.TableName = "Usuarios"

            ' An empty or Nothing station list still returns the DataSet with three empty tables
            ' and both relations.
            ListEstaciones = ConfigEstaciones.GetStationsList(ClaveCiclo)

            If Not ListEstaciones Is Nothing AndAlso ListEstaciones.Count > 0 Then
                ' Folio is declared outside the station loop, so it keeps counting across all
                ' stations and gives every group row a number unique within this DataSet. Example:
                ' two stations with 2 and 1 groups produce Folios 1, 2 and 3.
                Dim Folio As Integer = 0

                For Each nEstacion As CLS_iCicloConfigEstacionesInfo In ListEstaciones
                    Dim nEstacionesRow As DataRow = EstacionesDT.NewRow
                    nEstacionesRow.Item("Clave") = nEstacion.Clave
                    nEstacionesRow.Item("Estacion") = nEstacion.Nombre
                    ' Tipo is set only for intermediate stations: "Jerarquico" when SeguirOrden is
                    ' True and "Mancomunado" when it is False. Start and final stations keep an
                    ' empty Tipo.
                    If nEstacion.SeguirOrden = True And (nEstacion.EstacionFinal = False And nEstacion.EstacionInicio = False) Then
                        nEstacionesRow.Item("Tipo") = "Jerarquico"
                    ElseIf nEstacion.SeguirOrden = False And (nEstacion.EstacionFinal = False And nEstacion.EstacionInicio = False) Then
                        nEstacionesRow.Item("Tipo") = "Mancomunado"
                    End If
                    EstacionesDT.Rows.Add(nEstacionesRow)
                    ' Start and final stations still get a row in Estaciones, but groups and users
                    ' are never loaded for them.
                    If nEstacion.EstacionFinal = False And nEstacion.EstacionInicio = False Then
                        ListGrupos = ConfigGrupoFirmantes.ListGroupsSignatories(nEstacion.Clave, ClaveCiclo)
                        If Not ListGrupos Is Nothing AndAlso ListGrupos.Count > 0 Then
                            For Each nGrupoFirmante As CLS_iCicloConfigGruposFirmantesInfo In ListGrupos
                                ' Incremented before the row is built, so the first group gets
                                ' Folio 1; its user rows below reuse the same value.
                                Folio += 1
                                Dim nGruposRow As DataRow = GruposDT.NewRow
                                nGruposRow.Item("ClaveEstacion") = nEstacion.Clave
                                nGruposRow.Item("Clave") = nGrupoFirmante.ClaveGrupo
                                nGruposRow.Item("Grupo") = nGrupoFirmante.Nombre
                                nGruposRow.Item("Folio") = Folio
                                GruposDT.Rows.Add(nGruposRow)

                                ' Each user row gets the current group's Folio, which is what the
                                ' Usuarios relation joins on, since group keys alone may repeat
                                ' across stations.
                                ListUsuarios = ConfigUsuariosFirmantes.SigningUsersListbyGroup(nGrupoFirmante)
                                If Not ListUsuarios Is Nothing AndAlso ListUsuarios.Count > 0 Then
                                    For Each nUsuarioFirmante As CLS_iCicloConfigUsuariosFirmantesInfo In ListUsuarios
                                        ' Signer initials that do not resolve to a user are
                                        ' skipped, so a group can end up with fewer user rows than
                                        ' configured signers.
                                        Dim nUsuarioFirmanteDato As CLS_USUARIO = CLS_USUARIO.GetUsuaurioByIniciales_(nUsuarioFirmante.Iniciales)
                                        If Not nUsuarioFirmanteDato Is Nothing Then
                                            Dim nUsuariosRow As DataRow = UsuariosDT.NewRow
                                            nUsuariosRow.Item("Iniciales") = nUsuarioFirmanteDato.Iniciales
                                            nUsuariosRow.Item("Usuario") = nUsuarioFirmanteDato.Login
                                            nUsuariosRow.Item("Nombre") = nUsuarioFirmanteDato.Nombre
                                            nUsuariosRow.Item("Folio") = Folio
                                            UsuariosDT.Rows.Add(nUsuariosRow)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End If
                Next
            End If

            ' Tables must be in the same DataSet before a DataRelation between their columns can
            ' be added.
            ResponseData.Tables.Add(EstacionesDT)
            ResponseData.Tables.Add(GruposDT)
            ResponseData.Tables.Add(UsuariosDT)

            ' The last argument False means no constraints are created, so repeated station keys
            ' or groups without a matching station do not throw.
            Dim GruposRelation As New DataRelation("Grupos", EstacionesDT.Columns.Item("Clave"), GruposDT.Columns.Item("ClaveEstacion"), False)
            ResponseData.Relations.Add(GruposRelation)

            ' Links users to groups by Folio, again without constraints; because Folio counts up
            ' across the whole method, each group's users are kept apart.
            Dim UsuariosRelation As New DataRelation("Usuarios", GruposDT.Columns.Item("Folio"), UsuariosDT.Columns.Item("Folio"), False)
            ResponseData.Relations.Add(UsuariosRelation)

            Return ResponseData

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetDetailCycle: {0}", ex.Message))
        End Try
    End Function

#Region "EBOOK CORE"
    ''' <summary>
    ''' Llena la colección de objetos con la estructura de los campos
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
        ' Each entry is one comma-separated field definition, split by position below: 0 X, 1 Y, 2
        ' field name, 3 caption, 4 type, 5 letter, 6 width, 7 length, 8 mandatory, 9 base field,
        ' 10 hidden, 11 multiline, 12 read-only, 13 email, 14 default, 15 section, 16
        ' documentation. No value may contain a comma, or every later position shifts.
        Dim CamposDefinicion As New List(Of String)
        ' Expands to "0,20,Clave,Clave,Clave,,112,50,Si,0,No,No,No,No,,E,Clave de ciclo": X 0, Y
        ' 20, caption "Clave", type Clave, width 112, length 50, mandatory, section E.
        CamposDefinicion.Add(String.Format("{0},{1},{2},Clave,Clave,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo", 0, 20, "Clave", 112, 50))
        CamposDefinicion.Add(String.Format("{0},{1},{2},Nombre,Texto,,{3},{4},No,0,No,No,No,No,,E,Nombre de ciclo", 0, 40, "Nombre", 112, 50))
        ' The only multiline field (position 11 "Si"), with width 300 and length 4000 for longer
        ' descriptions.
        CamposDefinicion.Add(String.Format("{0},{1},{2},Descripcion,Texto,,{3},{4},No,0,No,Si,No,No,,E,Descripcion de ciclo", 0, 60, "Descripcion", 300, 4000))
        CamposDefinicion.Add(String.Format("{0},{1},{2},DocumentoDigital,Texto,,{3},{4},Si,0,No,No,No,No,,E,Book origen del ciclo", 0, 80, "DocumentoDigital", 112, 50))
        CamposDefinicion.Add(String.Format("{0},{1},{2},UsarFiltro,SINO,,{3},{4},No,0,No,No,No,No,,E,Si se usara un filtro en el ciclo", 0, 100, "UsarFiltro", 112, 50))
        ' Numeric fields carry a letter in position 5 (A, B and C for IdFiltro, BookId and
        ' ActualizarCada); only the "Numero" case below reads it.
        CamposDefinicion.Add(String.Format("{0},{1},{2},IdFiltro,Numero,A,{3},{4},No,0,No,No,No,No,,E,Id del filtro que se usara", 0, 120, "IdFiltro", 112, 50))
        CamposDefinicion.Add(String.Format("{0},{1},{2},BookId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,BookId del book origen", 0, 140, "BookId", 112, 50))
        CamposDefinicion.Add(String.Format("{0},{1},{2},Ejecutado,SINO,,{3},{4},No,0,No,No,No,No,,E,Si ya se ejecuto la primer carga", 0, 160, "Ejecutado", 112, 50))
        CamposDefinicion.Add(String.Format("{0},{1},{2},Supervisor,Texto,,{3},{4},Si,0,No,No,No,No,,E,Supervisor del ciclo", 0, 180, "Supervisor", 112, 50))
        CamposDefinicion.Add(String.Format("{0},{1},{2},Finalizado,SINO,,{3},{4},No,0,No,No,No,No,,E,Si se finalizo correctamante la configuracion del ciclo", 0, 200, "Finalizado", 112, 50))
        CamposDefinicion.Add(String.Format("{0},{1},{2},NombreDisparador,Texto,,{3},{4},No,0,No,No,No,No,,E,Nombre del disparador o trigger que se ejecuta", 0, 220, "NombreDisparador", 200, 200))
        CamposDefinicion.Add(String.Format("{0},{1},{2},BookNameCiclo,Texto,,{3},{4},No,0,No,No,No,No,,E,Nombre del book de pendientes", 0, 240, "BookNameCiclo", 112, 50))
        CamposDefinicion.Add(String.Format("{0},{1},{2},ActualizarCada,Numero,C,{3},{4},No,0,No,No,No,No,,E,Cada cuento tiempo se actualizara el buzon automaticamente", 0, 260, "ActualizarCada", 112, 50))
        ' The only hidden field: position 10 is "Si", so Hide is True for Pausado.
        CamposDefinicion.Add(String.Format("{0},{1},{2},Pausado,SINO,,{3},{4},No,0,Si,No,No,No,,E,permite saber si el ciclo se encuentra pausado", 0, 280, "Pausado", 112, 50))

        Dim CollectionResponse As New CLS_Template_Field_Collection
        ' Counts fields in list order, so the 14 definitions get TabIndex 0 through 13; it is a
        ' Double converted with CInt each time.
        Dim TabIndex As Double = 0
        For Each CampoInfo As String In CamposDefinicion
            Dim nTemplateField As New CLS_Template_Fields
            ' Any entry with fewer than 17 parts makes index 16 or another index throw, and the
            ' exception leaves this method unwrapped because it has no Try.
            Dim ArrCampoInfo() As String = CampoInfo.Split(","c)
            nTemplateField.Coord_X = CInt(ArrCampoInfo(0))                      'Coordenada X
            nTemplateField.Coord_Y = CInt(ArrCampoInfo(1))                      'Coordenada Y
            nTemplateField.FieldName = CStr(ArrCampoInfo(2))                'Field Name
            nTemplateField.Description = CStr(ArrCampoInfo(3))                  'Caption
            nTemplateField.TabIndex = CInt(TabIndex)
            ' Position 16 is the free-text description at the end of each definition, stored as
            ' the field's documentation.
            nTemplateField.Documentation = CStr(ArrCampoInfo(16))
            ' Maps the Spanish type word to the template type; a word not listed here leaves
            ' FieldType unset, and only "Numero" also copies the letter.
            Select Case CStr(ArrCampoInfo(4))         'Datatype
                Case Is = "Texto" : nTemplateField.FieldType = "TEXTO"
                Case Is = "Clave" : nTemplateField.FieldType = "CLAVE"
                Case Is = "Numero"
                    nTemplateField.FieldType = "NUMERO"
                    nTemplateField.Letter = ArrCampoInfo(5)
                Case Is = "Fecha" : nTemplateField.FieldType = "FECHA"
                Case Is = "Archivo" : nTemplateField.FieldType = "ARCHIVO"
                Case Is = "SINO" : nTemplateField.FieldType = "SINO"
            End Select
            nTemplateField.Width = CInt(ArrCampoInfo(6))                        'Width
            ' A length of "0" leaves Length at its default; every entry here sets a non-zero
            ' length.
            If (CStr(ArrCampoInfo(7)) <> "0") Then                              'Length
                nTemplateField.Length = CInt(ArrCampoInfo(7))
            End If
            nTemplateField.isMandatory = (CStr(ArrCampoInfo(8)) = "Si")           'isMandatory
            ' Base field "0" means no base field; every definition here uses 0, so BaseField is
            ' never set.
            If (CStr(ArrCampoInfo(9)) <> "0") Then                              'Base Field
                nTemplateField.BaseField = CInt(ArrCampoInfo(9))
            End If
            nTemplateField.Hide = (CStr(ArrCampoInfo(10)) = "Si")            'Ocultar
            nTemplateField.MultiLine = (CStr(ArrCampoInfo(11)) = "Si")                      'Multilinea?
            nTemplateField.Read_Only = (CStr(ArrCampoInfo(12)) = "Si")              'Solo lectura
            nTemplateField.IsEmail = (CStr(ArrCampoInfo(13)) = "Si")            'Es correo
            nTemplateField.DefaultValue = CStr(ArrCampoInfo(14))                    'DefaultValue
            ' Only "E" and "D" set SectionType and ActualizaChecka; any other code leaves both at
            ' their defaults. All entries here use "E".
            Select Case CStr(ArrCampoInfo(15))
                Case Is = "E"
                    nTemplateField.SectionType = "E"c
                    nTemplateField.ActualizaChecka = True

                Case Is = "D"
                    nTemplateField.SectionType = "D"c
                    nTemplateField.ActualizaChecka = True

            End Select

            CollectionResponse.Add(nTemplateField)
            ' Advanced after the field is added, so the tab order follows the order of the
            ' definitions list.
            TabIndex += 1
        Next
        Return CollectionResponse
    End Function

    ''' <summary>
    ''' Obtiene la estructura del libro
    ''' </summary>
    ''' <returns>Objeto del libro + plantilla</returns>
    ''' <remarks></remarks>
    Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
        ' Stays Nothing only if building the structure throws, and in that case the exception is
        ' rethrown, so a normal return always carries a structure.
        Dim res As CLS_BookStructure = Nothing
        Try
            '// DEFINICION DEL BOOK
            Dim nBookInfo As New CLS_BookInfo
            With nBookInfo
                ' BookName here is the class constant "iCicloAutorizaciones", not the per-cycle
                ' names used by the book methods above.
                .Description = BookName
                .Name = BookName
                .IsForModule = True
                .ModuleName = AssemblyName

                Dim nTemplate As New CLS_Template(BookName)
                With nTemplate
                    .Description = BookName
                    .Fields = Me.GetTemplateFieldCollection
                    ' The template carries both the fields built from the definitions list and
                    ' TemplateVersion, so field changes and the version string travel together.
                    .Version = TemplateVersion
                End With

                ' The same AssemblyName given by the caller becomes the module name on the book
                ' and the structure's assembly argument.
                res = New CLS_BookStructure(AssemblyName, nBookInfo, "Book para el registro de la clase iCicloAutorizaciones", nTemplate)
            End With
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.GetBookStructure : {0}", ex.Message))
        End Try
        ' Returned outside the Try; reached only when every step above succeeded.
        Return res
    End Function
#End Region
End Class

End Namespace
