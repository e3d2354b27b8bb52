Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes

Namespace BusinessLayer
#Region "Info"
    ' -------------------------------------------------------------------------------------------------- '
    ' CLS_iCicloIntemedioBAL
    '
    ' Método de negocios del book iCicloIntermedio: documentos digitales que entraron a un ciclo (por la
    ' primera carga o por el disparador del book origen) y que aún no llegan a su estación de inicio.
    ' -------------------------------------------------------------------------------------------------- '
#End Region

    ''' <summary>
    ''' Wraps one CLS_iCicloIntemedioDAL. InsertFirstLoad fills the intermediate book from a cycle's
    ''' source book, and ValidateCycleDocument drains it into each cycle's start station.
    ''' </summary>
    Public Class CLS_iCicloIntemedioBAL
#Region "Dependency DAL"
        ''' <summary>
        ''' The connection string lives only on this DAL object, and ConnectionString below forwards
        ''' to it.
        ''' </summary>
        Private iCicloIntemedioDAL As New CLS_iCicloIntemedioDAL
        Public Const TemplateVersion As String = "1.0.0.0"

        Public Property ConnectionString() As String
            Get
                Return iCicloIntemedioDAL.ConnectionString
            End Get
            Set(ByVal Value As String)
                iCicloIntemedioDAL.ConnectionString = Value
            End Set
        End Property
#End Region

#Region "Procesos"
        ''' <summary>
        ''' Primera carga: copia al book intermedio los documentos del book origen del ciclo (con su
        ''' filtro). Regresa "" cuando termina bien, si no el mensaje del error.
        ''' </summary>
        Public Function InsertFirstLoad(ByVal ClaveCiclo As String) As String
            Try
                Dim CicloInfo As CLS_iCicloAutorizacionesInfo = New CLS_iCicloAutorizacionesBAL().GetEntityObjectByClaveCiclo(ClaveCiclo)
                ' A missing cycle, or one with Id 0 or less, is reported in the returned text
                ' rather than thrown, so callers must check the result string.
                If CicloInfo Is Nothing OrElse CicloInfo.Id <= 0 Then Return String.Format("No se encontró el ciclo {0}.", ClaveCiclo)
                ' The book id is looked up by the intermediate book's name, so that book must
                ' already exist for the load to run.
                Dim BookId As Integer = New CLS_Book().GetId(CLS_iCicloIntemedioDAL.BookName)
                If BookId <= 0 Then Return String.Format("No se encontró el book {0}.", CLS_iCicloIntemedioDAL.BookName)
                ' The DAL's result text is returned as it is.
                Return iCicloIntemedioDAL.InsertFirstLoad(ClaveCiclo, CicloInfo, BookId)
            Catch ex As Exception
                ' Unexpected errors are still thrown, wrapped with the method name, so callers see
                ' both returned messages and exceptions.
                Throw New Exception(String.Format("CLS_iCicloIntemedioBAL.InsertFirstLoad: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Pasa cada documento del book intermedio a la estación de inicio de su ciclo (pendientes y
        ''' bitácora del ciclo), ya en proceso de firma, y lo quita del intermedio. Los ciclos pausados
        ''' o sin terminar de configurar esperan.
        ''' </summary>
        Public Sub ValidateCycleDocument()
            Try
                Dim dtDocumentos As DataTable = iCicloIntemedioDAL.GetTemporaryDocumentsList()
                ' An empty or missing list ends the run before anything else is done, including
                ' the default user below.
                If dtDocumentos Is Nothing OrElse dtDocumentos.Rows.Count = 0 Then Exit Sub
                ' A fixed user is set only when no global current user exists; an existing user is
                ' kept.
                If [GLOBAL].gUsuario Is Nothing Then [GLOBAL].gUsuario = New CLS_USUARIO With {.Iniciales = "LORVAVEX", .Login = "LORVAVEX"}
                ' These objects are created once and reused for every row.
                Dim AutorizacionesBAL As New CLS_iCicloAutorizacionesBAL
                Dim EstacionesBAL As New CLS_iCicloConfigEstacionesBAL
                Dim PendientesBAL As New CLS_iCicloDocumentosPendientesBAL
                Dim BitacoraBAL As New CLS_iCicloBitacoraBAL
                Dim FuncionesBAL As New Funciones.CLS_FuncionesBAL
                For Each Row As DataRow In dtDocumentos.Rows
                    Dim Documento As CLS_iCicloIntemedioInfo = iCicloIntemedioDAL.GetEntityObject(Row)
                    Dim Ciclo As CLS_iCicloAutorizacionesInfo = AutorizacionesBAL.GetEntityObjectByClaveCiclo(Documento.ClaveCiclo)
                    ' A skipped document is not deleted from the intermediate book, because
                    ' Continue For jumps past the Delete at the end of the loop. A later run tries
                    ' it again once the cycle is unpaused and finished.
                    If Ciclo Is Nothing OrElse Ciclo.Pausado OrElse Not Ciclo.Finalizado Then Continue For
                    Dim Estaciones As List(Of CLS_iCicloConfigEstacionesInfo) = EstacionesBAL.GetStationsList(Ciclo.Clave)
                    ' Find returns the first station flagged EstacionInicio, so when several are
                    ' flagged only the first is used. A Nothing list or no flagged station skips
                    ' the document, which stays queued.
                    Dim Inicio As CLS_iCicloConfigEstacionesInfo = If(Estaciones Is Nothing, Nothing, Estaciones.Find(Function(x) x.EstacionInicio))
                    If Inicio Is Nothing Then Continue For
                    ' Table names are per cycle: cycle clave C01 gives
                    ' iCicloDocumentosPendientes_C01, and the log below goes to
                    ' iCicloBitacora_C01.
                    Dim NombrePendientes As String = String.Format("{0}_{1}", "iCicloDocumentosPendientes", Ciclo.Clave)
                    ' When a pending already exists for this book, document and start station,
                    ' nothing new is created, but the intermediate record is still deleted. A
                    ' rerun after a partial failure therefore does not duplicate pendings.
                    Dim Existentes As List(Of CLS_iCicloDocumentosPendientesInfo) = PendientesBAL.ValidateDocumentPending2(CInt(Documento.BookId), CInt(Documento.DocId), Ciclo.Clave, Inicio.Clave, NombrePendientes)
                    If Existentes Is Nothing OrElse Existentes.Count = 0 Then
                        Dim Origen As New CLS_iCicloDocumentosPendientesInfo With {.ClaveCicloEstacion = Ciclo.Clave, .BookId = Documento.BookId, .DocumentoId = Documento.DocId}
                        Dim Nuevos As New List(Of CLS_iCicloDocumentosPendientesInfo)
                        ' AssignNewPending adds the new pendings to Nuevos, and each one it adds
                        ' is saved and logged below.
                        PendientesBAL.AssignNewPending(Ciclo, Inicio, Origen, Nuevos)
                        For Each Pendiente As CLS_iCicloDocumentosPendientesInfo In Nuevos
                            ' La estación de inicio la firma su usuario genérico: el paso de firmado la lleva a la siguiente.
                            Pendiente.Firmado = True
                            Pendiente.Estatus = CLS_EnumInfo.EstatusDocumentoDigital.EnProceso
                            ' The saved Id is put back on the pending before it is converted, so
                            ' the log entry is built from the stored record.
                            Pendiente.Id = PendientesBAL.Save(Pendiente, NombrePendientes)
                            Dim Bitacora As CLS_iCicloBitacoraInfo = PendientesBAL.ConvertPendingToBitacora(Pendiente)
                            ' The log's action date is the pending's delivery date, not the
                            ' current time.
                            Bitacora.FechaAccion = Pendiente.FechaEntrega
                            Bitacora.Supervisor = False
                            Bitacora.InfoDocumento = FuncionesBAL.GenerateTitle2(Ciclo.Clave, CInt(Documento.BookId), CInt(Documento.DocId))
                            BitacoraBAL.Save(Bitacora, String.Format("{0}_{1}", "iCicloBitacora", Ciclo.Clave))
                        Next
                    End If
                    ' Removal comes only after every pending and log of the document is saved. If
                    ' a save throws, this record stays queued, while the earlier documents in the
                    ' loop have already been moved and removed.
                    iCicloIntemedioDAL.Delete(Documento.Id)
                Next
            Catch ex As Exception
                ' One failing document aborts the rest of the list. The inner message is kept
                ' under the method name.
                Throw New Exception(String.Format("CLS_iCicloIntemedioBAL.ValidateCycleDocument: {0}", ex.Message))
            End Try
        End Sub
#End Region

#Region "Template Fields"
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            Dim pFields As New List(Of String)
            ' Posiciones: X, Y, campo, descripción, tipo, letra, ancho, longitud, obligatorio, campo
            ' base, oculto, multilínea, sólo lectura, email, valor por omisión, sección.
            pFields.Add("0,20,BookId,BookId,Numero,A,112,0,Si,0,No,No,No,No,,E")
            pFields.Add("0,40,DocId,DocId,Numero,B,112,0,Si,0,No,No,No,No,,E")
            pFields.Add("0,60,ClaveCiclo,ClaveCiclo,Clave,,112,50,Si,0,No,No,No,No,,E")
            Dim pFieldList As New CLS_Template_Field_Collection
            Dim pTabIndex As Integer = 0
            For Each pField As String In pFields
                Dim pFD As String() = pField.Split(","c)
                Dim pTFC As New CLS_Template_Fields
                pTFC.Coord_X = CInt(pFD(0))
                pTFC.Coord_Y = CInt(pFD(1))
                pTFC.FieldName = pFD(2)
                pTFC.Description = pFD(3)
                ' Tab order follows the list: BookId 0, DocId 1, ClaveCiclo 2.
                pTFC.TabIndex = pTabIndex
                pTFC.FieldType = pFD(4).ToUpper()
                ' The letter column gives BookId the letter A, DocId the letter B, and ClaveCiclo
                ' an empty letter.
                pTFC.Letter = pFD(5)
                pTFC.Width = CInt(pFD(6))
                ' The Numero fields carry length 0, so only ClaveCiclo gets a Length, which is 50.
                If pFD(7) <> "0" Then pTFC.Length = CInt(pFD(7))
                pTFC.isMandatory = pFD(8) = "Si"
                pTFC.Hide = pFD(10) = "Si"
                pTFC.MultiLine = pFD(11) = "Si"
                pTFC.Read_Only = pFD(12) = "Si"
                pTFC.IsEmail = pFD(13) = "Si"
                pTFC.DefaultValue = pFD(14)
                pTFC.SectionType = CChar(pFD(15))
                pTFC.ActualizaChecka = True
                pFieldList.Add(pTFC)
                pTabIndex += 1
            Next
            Return pFieldList
        End Function
#End Region

        ''' <summary>
        ''' Obtiene la estructura de libros para la ENTIDAD de eBook
        ''' </summary>
        Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
            Try
                ' The book has the same shape as the fields book: its name and description come
                ' from the DAL's BookName, and AssemblyName ties it to the calling module.
                Dim pBook As New CLS_BookInfo With {.Name = CLS_iCicloIntemedioDAL.BookName, .Description = CLS_iCicloIntemedioDAL.BookName, .IsForModule = True, .ModuleName = AssemblyName}
                Dim pTemplate As New CLS_Template(CLS_iCicloIntemedioDAL.BookName)
                pTemplate.Description = CLS_iCicloIntemedioDAL.BookName
                pTemplate.Fields = GetTemplateFieldCollection()
                ' The version comes from this class's own TemplateVersion constant.
                pTemplate.Version = TemplateVersion
                Return New CLS_BookStructure(AssemblyName, pBook, "Book intermedio de los documentos que entran a un ciclo", pTemplate)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloIntemedioBAL.GetBookStructure : {0}", ex.Message))
            End Try
        End Function

    End Class

End Namespace
