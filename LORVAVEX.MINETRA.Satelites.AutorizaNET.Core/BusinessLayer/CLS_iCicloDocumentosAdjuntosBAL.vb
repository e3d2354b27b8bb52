Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace BusinessLayer
#Region "Info"
    ' -------------------------------------------------------------------------------------------------- '
    ' CLS_iCicloDocumentosAdjuntosBAL
    '
    ' Método de negocios para los archivos adjuntos de los documentos de un ciclo
    ' (book iCicloDocumentosAdjuntos_<ClaveCiclo>).
    ' -------------------------------------------------------------------------------------------------- '
#End Region

    ''' <summary>
    ''' Thin wrapper over the attachments DAL. Every method except Delete rethrows failures as a
    ''' plain Exception whose message is prefixed with the class and method name.
    ''' </summary>
    Public Class CLS_iCicloDocumentosAdjuntosBAL
#Region "Dependency DAL"
        ''' <summary>
        ''' The DAL is created with each instance and holds both ConnectionString and BookName. This
        ''' class keeps no copy of either, so the value set last applies to every later call.
        ''' </summary>
        Private iCicloDocumentosAdjuntosDAL As New CLS_iCicloDocumentosAdjuntosDAL
        Public Const TemplateVersion As String = "1.0.0.0"

        Public Property ConnectionString() As String
            Get
                Return iCicloDocumentosAdjuntosDAL.ConnectionString
            End Get
            Set(ByVal Value As String)
                iCicloDocumentosAdjuntosDAL.ConnectionString = Value
            End Set
        End Property

        ''' <summary>Nombre del book del ciclo, por ejemplo "iCicloDocumentosAdjuntos_C01".</summary>
        Public Property BookName() As String
            Get
                Return iCicloDocumentosAdjuntosDAL.BookName
            End Get
            Set(ByVal Value As String)
                iCicloDocumentosAdjuntosDAL.BookName = Value
            End Set
        End Property
#End Region

#Region "Metodos Generador"
        ''' <summary>
        ''' NewBookName defaults to an empty string and is passed to the DAL unchanged.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosAdjuntosInfo
            Try
                Return iCicloDocumentosAdjuntosDAL.GetEntityObject(Id, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosBAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Guarda el archivo adjunto: inserta cuando Id es 0 (y sube el archivo), si no lo actualiza.
        ''' </summary>
        Public Function Save(ByVal DocumentoInfo As CLS_iCicloDocumentosAdjuntosInfo, Optional ByVal NewBookName As String = "") As Integer
            Try
                ' The exception is raised inside the Try, so the caller sees the message with the
                ' Save prefix.
                If DocumentoInfo Is Nothing Then Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                ' Id 0 inserts and returns the Id from Insert. Any other Id is updated and
                ' returned as given; the result of Update is not used.
                If DocumentoInfo.Id = 0 Then Return iCicloDocumentosAdjuntosDAL.Insert(DocumentoInfo, NewBookName)
                iCicloDocumentosAdjuntosDAL.Update(DocumentoInfo, NewBookName)
                Return DocumentoInfo.Id
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosBAL.Save: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' There is no Try here, so DAL exceptions reach the caller with their original type and no
        ''' prefix.
        ''' </summary>
        Public Function Delete(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer
            Return iCicloDocumentosAdjuntosDAL.Delete(Id, NewBookName)
        End Function

        Public Function GetDocumentFileFromDb(ByVal Folio As Integer, Optional ByVal NewBookName As String = "") As Byte()
            Try
                Return iCicloDocumentosAdjuntosDAL.GetDocumentFileFromDb(Folio, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosBAL.GetDocumentFileFromDb: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Archivos adjuntos de un documento, por el reporte GetDocumentosAdjuntos_ del ciclo. Nothing
        ''' cuando el ciclo no tiene ese reporte.
        ''' </summary>
        Public Function LoadDocuments(ByVal DocumentoId As Integer, ByVal ClaveCiclo As String) As DataTable
            Try
                ' The report name is the GetDocumentosAdjuntos constant followed by the cycle key,
                ' so each cycle needs its own report.
                Dim ReportInfo As CLS_ReportInfo = New CLS_ReportBAL().GetReport(String.Format("{0}{1}", Reportes.CLS_ReportesBAL.GetDocumentosAdjuntos, ClaveCiclo))
                ' When the report is missing or its Id is not above zero, the result is Nothing
                ' rather than an empty table, and callers must check for it.
                If ReportInfo Is Nothing OrElse ReportInfo.Id <= 0 Then Return Nothing
                ' The DAL gets the report's StoredProcedure, not a SQL statement.
                Return iCicloDocumentosAdjuntosDAL.LoadDocuments(DocumentoId, ReportInfo.StoredProcedure)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosBAL.LoadDocuments: {0}", ex.Message))
            End Try
        End Function
#End Region

#Region "Template Fields"
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            ' These rows have 16 columns, indexes 0 to 15, with no documentation column. A comma
            ' inside any column would shift every later column.
            Dim pFields As New List(Of String)
            ' Posiciones: X, Y, campo, descripción, tipo, letra, ancho, longitud, obligatorio, campo
            ' base, oculto, multilínea, sólo lectura, email, valor por omisión, sección. Los bytes del
            ' archivo (FileData) los agrega AlterTable_DocumentosAdjuntos.
            pFields.Add("0,20,DocumentoId,DocumentoId,Numero,A,112,0,Si,0,No,No,No,No,,E")
            ' Rows sit at X 0, with Y stepping by 20 from 20 up to 120.
            pFields.Add("0,40,Description,Description,Texto,,112,1000,No,0,No,No,No,No,,E")
            pFields.Add("0,60,FileFullName,FileFullName,Texto,,112,4000,No,0,No,No,No,No,,E")
            pFields.Add("0,80,FileName,FileName,Texto,,112,500,No,0,No,No,No,No,,E")
            pFields.Add("0,100,FileType,FileType,Texto,,112,50,No,0,No,No,No,No,,E")
            pFields.Add("0,120,FileSize,FileSize,Texto,,112,50,No,0,No,No,No,No,,E")
            Dim pFieldList As New CLS_Template_Field_Collection
            Dim pTabIndex As Integer = 0
            For Each pField As String In pFields
                ' A row with fewer than 16 parts throws IndexOutOfRangeException when a missing
                ' index is read.
                Dim pFD As String() = pField.Split(","c)
                Dim pTFC As New CLS_Template_Fields
                pTFC.Coord_X = CInt(pFD(0))
                pTFC.Coord_Y = CInt(pFD(1))
                pTFC.FieldName = pFD(2)
                pTFC.Description = pFD(3)
                pTFC.TabIndex = pTabIndex
                ' The type is upper-cased as given, with no list of accepted types, so Numero
                ' becomes NUMERO. Letter is copied for every row and is empty for the Texto rows.
                pTFC.FieldType = pFD(4).ToUpper()
                pTFC.Letter = pFD(5)
                pTFC.Width = CInt(pFD(6))
                ' A length of 0 keeps the default Length, which is what DocumentoId gets.
                If pFD(7) <> "0" Then pTFC.Length = CInt(pFD(7))
                ' Only the exact text Si gives True. Column 9, the base field, is never read.
                pTFC.isMandatory = pFD(8) = "Si"
                pTFC.Hide = pFD(10) = "Si"
                pTFC.MultiLine = pFD(11) = "Si"
                pTFC.Read_Only = pFD(12) = "Si"
                pTFC.IsEmail = pFD(13) = "Si"
                pTFC.DefaultValue = pFD(14)
                ' CChar keeps the first character of the section text, so every row here gets E.
                pTFC.SectionType = CChar(pFD(15))
                ' ActualizaChecka is set to True for every row, whatever its section.
                pTFC.ActualizaChecka = True
                pFieldList.Add(pTFC)
                ' TabIndex follows list order, running from 0 to 5.
                pTabIndex += 1
            Next
            Return pFieldList
        End Function
#End Region

        ''' <summary>
        ''' Obtiene la estructura de libros para la ENTIDAD de eBook (el book de BookName).
        ''' </summary>
        Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
            Try
                ' The book's name and description and the template's name and description all come
                ' from BookName.
                Dim pBook As New CLS_BookInfo With {.Name = BookName, .Description = BookName, .IsForModule = True, .ModuleName = AssemblyName}
                Dim pTemplate As New CLS_Template(BookName)
                pTemplate.Description = BookName
                pTemplate.Fields = GetTemplateFieldCollection()
                pTemplate.Version = TemplateVersion
                ' A failure in GetTemplateFieldCollection, which has no Try of its own, reaches
                ' the caller with this method's prefix.
                Return New CLS_BookStructure(AssemblyName, pBook, "Book para el registro de los archivos adjuntos de los documentos", pTemplate)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosBAL.GetBookStructure : {0}", ex.Message))
            End Try
        End Function

    End Class

End Namespace
