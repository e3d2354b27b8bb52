' Data access for attached documents kept in an eBOOK "book", whose header table name is resolved
' through CLS_MAESTRA from a book name. Records are read, inserted and updated as
' CLS_iCicloDocumentosAdjuntosInfo objects, and each file's bytes are stored separately in a
' FileData column of the same row. Deletes are soft: NUM_DOC is negated, and every read filters on
' NUM_DOC > 0. The shared HeaderTableName field is set by the constructor and by the BookName
' setter, and is overwritten by any read or delete that receives a NewBookName, so later calls
' without one keep using that last table. Every method rethrows failures as a new Exception whose
' message is prefixed with the class and method name, so the original stack trace is lost.
Imports System.Text
Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace DataLayer
Public Class CLS_iCicloDocumentosAdjuntosDAL
    Inherits Object

    ''' <summary>
    ''' Resolves book names to physical table names for all the methods below.
    ''' </summary>
    Dim MaestraDal As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA

    ''' <summary>
    ''' Used as the constructor's default book, and in CreateScripsDocumentosAdjuntos as the front
    ''' of a per-cycle book name.
    ''' </summary>
    Public Const m_BookNamePrefix As String = "iCicloDocumentosAdjuntos_"

    Private m_ConnectionString As String

    Private m_BookName As String

    Public Property ConnectionString As String
        Get
            Return m_ConnectionString
        End Get
        Set(value As String)
            m_ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this refreshes HeaderTableName only when a connection string is already present, so
    ''' the order in which a caller sets the two properties matters.
    ''' </summary>
    Public Property BookName As String
        Get
            Return m_BookName
        End Get
        Set(value As String)
            m_BookName = value
            ' Reads and deletes that get no NewBookName use the book set here.
            If Not String.IsNullOrEmpty(ConnectionString) Then HeaderTableName = MaestraDal.GetHeaderTableName(value)
        End Set
    End Property

    ''' <summary>
    ''' Target of the read and delete queries; the value persists between calls.
    ''' </summary>
    Public HeaderTableName As String = String.Empty

    Public DetailTableName As String = String.Empty

    Public Sub New()
        MyBase.New()

        ' At this point ConnectionString is still empty, so the setter does not resolve
        ' HeaderTableName; the block below does that once the connection string is known.
        If String.IsNullOrEmpty(BookName) Then BookName = m_BookNamePrefix

        ' Without a global configuration, both table names stay empty and the caller must set
        ' ConnectionString and BookName (in that order) before querying.
        If PROCNASA.GLOBAL.CONFIG IsNot Nothing Then
            If Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                Me.ConnectionString = PROCNASA.GLOBAL.CONFIG.SystemConnectionString

                Me.HeaderTableName = MaestraDal.GetHeaderTableName(BookName)
                Me.DetailTableName = MaestraDal.GetDetailTableName(BookName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns every live row of the header table as a DataTable, or Nothing rather than an empty
    ''' table when no row qualifies.
    ''' </summary>
    Public Function GetEntityObject(Optional ByVal NewBookName As String = "") As DataTable
        Try
            ' Overwrites the shared HeaderTableName, so this book stays selected for later calls
            ' that pass no NewBookName.
            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = MaestraDal.GetHeaderTableName(NewBookName)

            Dim dtResult As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)

            If dtResult IsNot Nothing AndAlso dtResult.Rows.Count > 0 Then
                Return dtResult
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Maps one header row to an entity by column name; a DBNull column leaves the matching
    ''' property at its default. Num_Doc feeds Id. A missing column throws, and the error is
    ''' rethrown with the wrapped message.
    ''' </summary>
    Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloDocumentosAdjuntosInfo
        Try
            If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")

            Dim result As New CLS_iCicloDocumentosAdjuntosInfo

            If Row IsNot Nothing Then
                With result
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                    If Not IsDBNull(Row("DocumentoId")) Then .DocumentoId = Row("DocumentoId")
                    If Not IsDBNull(Row("Description")) Then .Description = Row("Description")
                    If Not IsDBNull(Row("FileFullName")) Then .FileFullName = Row("FileFullName")
                    If Not IsDBNull(Row("FileName")) Then .FileName = Row("FileName")
                    If Not IsDBNull(Row("FileSize")) Then .FileSize = Row("FileSize")
                    If Not IsDBNull(Row("FileType")) Then .FileType = Row("FileType")
                End With
            End If

            Return result
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns a new, empty entity (not Nothing) when no live row has this NUM_DOC. A negative Id
    ''' never matches because of the NUM_DOC &gt; 0 filter, so soft-deleted rows cannot be fetched
    ''' here.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosAdjuntosInfo
        Try

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = MaestraDal.GetHeaderTableName(NewBookName)

            Dim dtResult As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id), ConnectionString)
            Dim entityObject As New CLS_iCicloDocumentosAdjuntosInfo

            If dtResult IsNot Nothing AndAlso dtResult.Rows.Count > 0 Then entityObject = GetEntityObject(dtResult.Rows(0))

            Return entityObject
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.GetEntityObject: {0}", ex.Message))

        End Try
    End Function

    ''' <summary>
    ''' Inserts the metadata fields through InsertinBook, then stores the file bytes. FileData is
    ''' not in the field list, because it is written by a separate UPDATE.
    ''' </summary>
    Public Function Insert(ByVal DocumentoInfo As CLS_iCicloDocumentosAdjuntosInfo, Optional ByVal NewBookName As String = "") As Integer
        Try
            If DocumentoInfo IsNot Nothing Then

                Dim Id As Integer

                Dim m_FieldValues As New List(Of CoreFoundation.Common.DataLayer.CLS_FieldValues)

                With DocumentoInfo
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Caracter))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Description", .Description, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FileFullName", .FileFullName, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FileName", .FileName, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FileSize", .FileSize, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FileType", .FileType, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                End With

                ' The book used is NewBookName when given, otherwise BookName; this does not touch
                ' HeaderTableName.
                Id = CoreFoundation.eBOOK.DataLayer.Functions.InsertinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), m_FieldValues, Nothing, ConnectionString)
                ' Must be set before InsertDocumentFileToDb, whose UPDATE targets num_doc equal to
                ' DocumentoInfo.Id.
                DocumentoInfo.Id = Id

                ' The result of storing the file is not checked, and the new Id is returned even
                ' when no file was stored.
                InsertDocumentFileToDb(DocumentoInfo, NewBookName)


                Return Id
            Else
                Throw New Exception("No recibí el parámetro correcto.")

            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the same six metadata fields for the row whose id is DocumentoInfo.Id and returns
    ''' whatever UpdateinBook reports. The stored FileData is left unchanged even if FileFullName
    ''' changed.
    ''' </summary>
    Public Function Update(ByVal DocumentoInfo As CLS_iCicloDocumentosAdjuntosInfo, Optional ByVal NewBookName As String = "") As Integer
        Try
            If DocumentoInfo IsNot Nothing Then
                Dim m_FieldValues As New List(Of CoreFoundation.Common.DataLayer.CLS_FieldValues)

                With DocumentoInfo
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Caracter))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Description", .Description, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FileFullName", .FileFullName, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FileName", .FileName, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FileSize", .FileSize, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                    m_FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FileType", .FileType, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Abierto))
                End With

                Return CoreFoundation.eBOOK.DataLayer.Functions.UpdateinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), m_FieldValues, Nothing, DocumentoInfo.Id, ConnectionString)
            Else
                Throw New Exception("No recibí el parámetro correcto.")

            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.Update: {0}", ex.Message))
        End Try
    End Function
    Public Function Delete(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer
        Try
            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = MaestraDal.GetHeaderTableName(NewBookName)
            Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString))
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.Delete: {0}", ex.Message))
        End Try
    End Function

    Public Function CreateScripsDocumentosAdjuntos(ByVal ClaveCiclo As String) As String
        Try
            Dim sb As New StringBuilder
            ' These locals shadow the fields, so building the script never changes the instance's
            ' HeaderTableName.
            Dim MaestraDal As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Dim HeaderTableName As String = MaestraDal.GetHeaderTableName(String.Format("{0}{1}", m_BookNamePrefix, ClaveCiclo))

            sb.AppendLine("")
            sb.AppendLine(String.Format("IF EXISTS(SELECT * FROM {0} WHERE DOCUMENTOID = @DOCUMENTOID AND NUM_DOC >0) BEGIN", HeaderTableName))
            sb.AppendLine(String.Format(vbTab & "SELECT NUM_DOC AS FOLIO,Description as DESCRIPCION, FHA_ALTA as [FECHA CAPTURA], USUARIO AS [CAPTURO],FileFullName  AS DIRECCION, FILENAME AS [NOMBRE ARCHIVO], FILETYPE AS TIPO, FILESIZE AS TAMAÑO FROM {0} WHERE DOCUMENTOID = @DOCUMENTOID AND NUM_DOC >0 ", HeaderTableName))

            ' The ELSE branch returns the same aliased columns with zero rows (1>2 is never true),
            ' so callers always receive the same result shape.
            sb.AppendLine("END ELSE BEGIN")
            sb.AppendLine(String.Format(vbTab & "SELECT NUM_DOC AS FOLIO,Description as DESCRIPCION, FHA_ALTA as [FECHA CAPTURA], USUARIO AS [CAPTURO],FileFullName  AS DIRECCION, FILENAME AS [NOMBRE ARCHIVO], FILETYPE AS TIPO, FILESIZE AS TAMAÑO FROM {0} WHERE 1>2", HeaderTableName))
            sb.AppendLine("END")


            Return sb.ToString
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.CreateScripsDigitalizador: {0}", ex.Message))
        End Try

    End Function

    Public Function LoadDocuments(ByVal DocumentoId As Integer, ByVal StoredProcedure As String) As DataTable
        Try
            Dim prmt As New Hashtable
            prmt.Add("@DOCUMENTOID", DocumentoId)
            Return SqlHelper.GetTableFromStoredProcedure(StoredProcedure, prmt, ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.LoadDocuments: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns the first live row for the DocumentoId, or Nothing when none exists (unlike the Id
    ''' overload, which returns an empty entity). Like the other reads, a NewBookName here replaces
    ''' the shared HeaderTableName.
    ''' </summary>
    Public Function GetEntityObjectByDocumentoId(ByVal DocumentoId As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosAdjuntosInfo
        Try
            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = MaestraDal.GetHeaderTableName(NewBookName)

            Dim dtResult As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE DocumentoId ={1} AND NUM_DOC > 0", HeaderTableName, DocumentoId), ConnectionString)
            Dim entityObject As CLS_iCicloDocumentosAdjuntosInfo

            If dtResult IsNot Nothing AndAlso dtResult.Rows.Count > 0 Then entityObject = GetEntityObject(dtResult.Rows(0))

            Return entityObject
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.GetEntityObjectByDocumentoId: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file named by FileFullName into memory and writes it to FileData as a
    ''' parameterized value on the row with num_doc = Id. Nothing is written when the path is empty
    ''' or the file does not exist, and the function then returns 0.
    ''' </summary>
    Private Function InsertDocumentFileToDb(ByVal DocumentoInfo As CLS_iCicloDocumentosAdjuntosInfo, Optional ByVal NewBookName As String = "") As Integer
        Try
            Dim Data As Funciones.CLS_FuncionesDAL = New Funciones.CLS_FuncionesDAL
            If (DocumentoInfo.FileFullName <> String.Empty And System.IO.File.Exists(DocumentoInfo.FileFullName)) Then
                Dim dReadBytes As Integer
                Dim sql As String
                Dim campos As String()
                Dim valores As Object()
                Dim tbl As String

                If String.IsNullOrEmpty(NewBookName) Then
                    tbl = MaestraDal.GetHeaderTableName(BookName)
                Else
                    tbl = MaestraDal.GetHeaderTableName(NewBookName)
                End If

                Dim str As New System.IO.FileStream(DocumentoInfo.FileFullName, IO.FileMode.Open, IO.FileAccess.Read)
                ' In VB the bound is the upper index, so a 1,024-byte file gives indexes 0 to
                ' 1023, which is exactly 1,024 bytes.
                Dim Ficha_imagen_b(str.Length - 1) As Byte
                dReadBytes = str.Read(Ficha_imagen_b, 0, Ficha_imagen_b.Length)
                str.Close()


                ' Only the byte array is passed as a parameter; the table name and id are
                ' formatted into the text.
                sql = String.Format("update {0} set {1}=@{1} where (num_doc={2})", tbl, "FileData", DocumentoInfo.Id)
                campos = New String() {"@FileData"}
                valores = New Object() {Ficha_imagen_b}

                ' Compares the bytes read with what ExecuteNonQuery returns and converts the
                ' Boolean result to the Integer return type.
                Return dReadBytes = Data.ExecuteNonQuery(sql, campos, valores)
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.InsertDocumentFileToDb: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Returns the FileData bytes for a NUM_DOC, or Nothing when the row is absent or FileData is
    ''' NULL. The book is NewBookName when given, otherwise BookName, and HeaderTableName is left
    ''' untouched. No NUM_DOC &gt; 0 filter is applied here, so a negated id also finds its row.
    ''' </summary>
    Public Function GetDocumentFileFromDb(ByVal Folio As Integer, Optional ByVal NewBookName As String = "") As Byte()
        Dim Data As Funciones.CLS_FuncionesDAL = New Funciones.CLS_FuncionesDAL
        GetDocumentFileFromDb = Nothing
        Try

            Dim strSql As String
            Dim tbl As String
            If String.IsNullOrEmpty(NewBookName) Then
                tbl = MaestraDal.GetHeaderTableName(BookName)
            Else
                tbl = MaestraDal.GetHeaderTableName(NewBookName)
            End If
            Dim fldFicha_imagen As String = "FileData"
            strSql = String.Format("select {0} from {1} where (num_doc={2})", fldFicha_imagen, tbl, Folio)
            ' Goes through CLS_FuncionesDAL, not SqlHelper with this instance's ConnectionString,
            ' just as the file upload does.
            Dim dtDetalle As DataTable = Data.ExecuteDatatable(strSql, Nothing, Nothing)

            If dtDetalle.Rows.Count > 0 Then
                If Not IsDBNull(dtDetalle.Rows(0)(fldFicha_imagen)) Then
                    Dim dr As Byte() = dtDetalle.Rows(0)(fldFicha_imagen)
                    If dr IsNot Nothing Then
                        Try
                            Return dr
                        Catch exa As Exception

                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.GetDocumentFileFromDb: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Adds the FileData image column only when INFORMATION_SCHEMA shows it missing, so repeated
    ''' calls are harmless. The column must exist before Insert can store file bytes.
    ''' </summary>
    Public Sub AlterTable_DocumentosAdjuntos(Optional ByVal NewBookName As String = "")
        Try
            Dim sql As StringBuilder
            Dim tbl As String = ""
            If String.IsNullOrEmpty(NewBookName) Then
                tbl = MaestraDal.GetHeaderTableName(BookName)
            Else
                tbl = MaestraDal.GetHeaderTableName(NewBookName)
            End If


            Dim fldFicha_imagen As String = "FileData"

            sql = New StringBuilder
            sql.AppendLine(String.Format("if (not exists(select top 1 data_type from INFORMATION_SCHEMA.COLUMNS where (table_name='{0}')and(column_name='{1}'))) ", tbl, fldFicha_imagen))
            sql.AppendLine("begin ")
            sql.AppendLine(String.Format("     ALTER TABLE {0} ADD {1} image ", tbl, fldFicha_imagen))
            sql.AppendLine("end")
            SqlHelper.ExecuteNonQuery(sql.ToString, ConnectionString)

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosAdjuntosDAL.AlterTable_Digitalizador: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
