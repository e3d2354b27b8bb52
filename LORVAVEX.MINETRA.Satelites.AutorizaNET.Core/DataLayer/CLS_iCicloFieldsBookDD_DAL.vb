' Reads, inserts, updates and soft-deletes rows of the book named by BookName, and builds a T-SQL
' script that lists a document's field values by label. The constructor takes the connection
' string from global configuration and resolves the book's header table through CLS_MAESTRA. Every
' read and the delete interpolate HeaderTableName into their SQL, so both values must be set
' before any query runs. Deleting negates NUM_DOC, and each read keeps only rows with NUM_DOC > 0,
' so deleted rows drop out of all results.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports System.Text
Imports LORVAVEX.PROCNASA

Namespace DataLayer
Public Class CLS_iCicloFieldsBookDD_DAL

#Region "Constants"

    ''' <summary>
    ''' Nombre del Libro
    ''' </summary>
    Public Const BookName As String = "iCicloFieldsBookDD"

#End Region

#Region "Class Implementation"

#Region "Private Generic Properties"

    ''' <summary>
    ''' Nombre de la Tabla Encabezado
    ''' </summary>
    Public HeaderTableName As String = String.Empty

    Private m_ConnectionString As String

    ''' <summary>
    ''' Cadena de conexión a la Base de Datos.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return m_ConnectionString
        End Get
        Set(ByVal value As String)
            m_ConnectionString = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Constructor de Clase (Sin argumentos)
    ''' </summary>
    Public Sub New()
        ' Both the configuration object and its connection string must be present, otherwise
        ' ConnectionString stays Nothing and HeaderTableName stays empty and the caller has to
        ' assign them.
        If LORVAVEX.PROCNASA.GLOBAL.CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
            Me.ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
            Dim objMaestra As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Me.HeaderTableName = objMaestra.GetHeaderTableName(CLS_iCicloFieldsBookDD_DAL.BookName)
        End If


    End Sub


#End Region

#Region "Generic Implementation"


    ''' <summary>
    ''' Returns Nothing instead of an empty table when no live row exists, so callers must test for
    ''' Nothing before using Rows.
    ''' </summary>
    Public Function GetEntityObject() As DataTable

        Try
            Dim dtb As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", Me.HeaderTableName), Me.ConnectionString)

            If dtb IsNot Nothing AndAlso dtb.Rows.Count > 0 Then
                Return dtb
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Only the original message is carried into the new exception, with the method name as
            ' prefix; no inner exception is attached.
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Copies one header row into an entity, with Num_Doc becoming Id; a DBNull column leaves that
    ''' property at its default, and a row without one of the five columns throws inside the Try and
    ''' is rewrapped.
    ''' </summary>
    Public Function GetEntityObject(ByVal Row As DataRow) As LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info

        Try
            If Row Is Nothing Then
                Throw New Exception("No recibí los datos para llenar el objeto entidad.")
            End If
            Dim objEntity As New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info
            If Row IsNot Nothing Then
                With objEntity
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                    If Not IsDBNull(Row("ClaveCiclo")) Then .ClaveCiclo = Row("ClaveCiclo")
                    If Not IsDBNull(Row("NombreBD")) Then .NombreBD = Row("NombreBD")
                    If Not IsDBNull(Row("Descripcion")) Then .Descripcion = Row("Descripcion")
                    If Not IsDBNull(Row("Titulo")) Then .Titulo = Row("Titulo")

                End With
            End If
            Return objEntity
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.GetEntityObject: {0}", ex.Message))
        End Try

    End Function


    ''' <summary>
    ''' The extra NUM_DOC &gt; 0 condition hides soft-deleted rows: after Delete(7) the row holds
    ''' -7, and neither Id 7 nor -7 matches. When nothing matches, a new empty entity is returned,
    ''' not Nothing, unlike the other readers.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer) As LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info

        Try
            Dim dtb As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id), Me.ConnectionString)
            Dim objEntity As New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info
            If dtb IsNot Nothing AndAlso dtb.Rows.Count > 0 Then objEntity = Me.GetEntityObject(dtb.Rows(0))
            Return objEntity
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.GetEntityObject: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Builds the column/value list that InsertinBook writes; Titulo is tagged BitType so it is
    ''' stored as a bit, and the function returns whatever InsertinBook returns.
    ''' </summary>
    Public Function Insert(ByVal FieldsBookDDInfo As LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info) As Integer

        Try
            If FieldsBookDDInfo IsNot Nothing Then
                Dim Values As List(Of CLS_FieldValues) = New List(Of CLS_FieldValues)
                With FieldsBookDDInfo
                    Values.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo))
                    Values.Add(New CLS_FieldValues("NombreBD", .NombreBD))
                    Values.Add(New CLS_FieldValues("Descripcion", .Descripcion))
                    Values.Add(New CLS_FieldValues("Titulo", .Titulo, FieldType.BitType))
                End With

                Return Functions.InsertinBook(BookName, Values, Nothing, Me.ConnectionString)

            End If

            ' Reached only when the argument is Nothing; the Catch below rewraps it, so the
            ' message ends up prefixed with "CLS_iCicloFieldsBookDD_DAL.Insert: ".
            Throw New Exception("No recibí el parámetro correcto.")
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.Insert: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Sends the same four columns as Insert, so a column added to one list has to be added to the
    ''' other; the entity's Id, widened to Long, selects the row.
    ''' </summary>
    Public Function Update(ByVal FieldsBookDDInfo As LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info) As Integer

        Try
            If FieldsBookDDInfo IsNot Nothing Then
                Dim Values As List(Of CLS_FieldValues) = New List(Of CLS_FieldValues)
                With FieldsBookDDInfo
                    Values.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo))
                    Values.Add(New CLS_FieldValues("NombreBD", .NombreBD))
                    Values.Add(New CLS_FieldValues("Descripcion", .Descripcion))
                    Values.Add(New CLS_FieldValues("Titulo", .Titulo, FieldType.BitType))

                End With
                Return Functions.UpdateinBook(BookName, Values, Nothing, CType(FieldsBookDDInfo.Id, Long), Me.ConnectionString)
            End If

            Throw New Exception("No recibí el parámetro correcto.")
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.Update: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Soft delete: NUM_DOC becomes its negative, which removes the row from every NUM_DOC &gt; 0
    ''' read. Example: Delete(7) turns 7 into -7 and returns 1; a second Delete(7) matches nothing
    ''' and returns 0, while Delete(-7) matches the deleted row and turns it back into 7.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer) As Integer

        Try
            ' @@RowCount is selected in the same batch right after the UPDATE, so the scalar is
            ' the number of rows it changed.
            Dim RowsAffected As Integer = SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", Me.HeaderTableName, Id), Me.ConnectionString)
            Return RowsAffected
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.Delete: {0}", ex.Message))
        End Try

    End Function

#End Region

#Region "Public Implementation CLS_CampoBD"

    ''' <summary>
    ''' Single quotes in the key are doubled so the value stays inside its SQL literal; no match
    ''' gives Nothing rather than an empty list.
    ''' </summary>
    Public Function GetListEntityObject(ClaveCiclo As String) As List(Of LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info)
        Try
            Dim listObject As New List(Of LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_iCIcloFieldsBookDD_Info)
            Dim dtb As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and ClaveCiclo='{1}'", Me.HeaderTableName, Replace(ClaveCiclo, "'", "''")), Me.ConnectionString)

            If dtb IsNot Nothing AndAlso dtb.Rows.Count > 0 Then
                For Each dr As DataRow In dtb.Rows
                    listObject.Add(Me.GetEntityObject(dr))
                Next
                Return listObject
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.GetListEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' True only when the column holds exactly one distinct non-empty value across the live rows of
    ''' the given book's table. Example: values 'A', 'A', '' give one distinct value, so True; 'A',
    ''' 'B' give False, and no values give False. The table comes from BookId, but the connection is
    ''' this instance's.
    ''' </summary>
    Public Function ValidateContentUniqueField(Campo As String, BookId As Integer) As Boolean
        Try
            Dim bookManager As New CLS_Book
            Dim objBook As LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.CLS_BookInfo
            objBook = bookManager.GetBook(BookId)

            Dim campoIdentifier As String = QuoteIdentifier(Campo)
            Dim dtb As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT DISTINCT {0} FROM {1} WHERE NUM_DOC>0  AND isnull({2},'') <>''", campoIdentifier, objBook.HeaderTableName, campoIdentifier), Me.ConnectionString)

            If dtb IsNot Nothing AndAlso dtb.Rows.Count = 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.ValidateContentUniqueField: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Strips one surrounding bracket pair (undoing doubled ]]), then doubles every ] and wraps the
    ''' name in brackets. Example: "a]b" becomes "[a]]b]", and "[a]]b]" is read back as a]b and
    ''' gives "[a]]b]" again. The length check keeps "[]" from being treated as bracketed; a
    ''' whitespace-only name trims to "" and gives "[]".
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal name As String) As String
        If String.IsNullOrEmpty(name) Then
            Throw New ArgumentException("Nombre de campo vacío.")
        End If
        Dim trimmed As String = name.Trim()
        If trimmed.Length > 2 AndAlso trimmed.StartsWith("[") AndAlso trimmed.EndsWith("]") Then
            trimmed = trimmed.Substring(1, trimmed.Length - 2).Replace("]]", "]")
        End If
        Return "[" & trimmed.Replace("]", "]]") & "]"
    End Function

    Public Function ScriptsDocumentosDigitales()
        Try
            Dim objFunciones As New LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones.CLS_FuncionesDAL
            Dim codSql As New StringBuilder
            Dim mManager As New CLS_MAESTRA
            Dim iCicloFieldsbookTBL As String = mManager.GetHeaderTableName(CLS_iCicloFieldsBookDD_DAL.BookName)
            Dim iCicloAutTBL As String = mManager.GetHeaderTableName("iCicloAutorizaciones")
            codSql.AppendLine("--DECLARE @CLAVE_CICLO NVARCHAR(50)")
            codSql.AppendLine("--DECLARE @DOCUMENTOID INT")
            codSql.AppendLine("DECLARE @NOMBRE_SUPERVISOR NVARCHAR(50)")
            codSql.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
            codSql.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
            codSql.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
            codSql.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
            codSql.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
            codSql.AppendLine("DECLARE @BOOKNAME_DD NVARCHAR(50)")
            codSql.AppendLine("DECLARE @VALOR NVARCHAR(MAX)")
            codSql.AppendLine("DECLARE @TIPO NVARCHAR(50)")
            codSql.AppendLine("")
            codSql.AppendLine("--SET @CLAVE_CICLO=''")
            codSql.AppendLine("--SET @DOCUMENTOID = 33")
            codSql.AppendLine("SET @NOMBRE =''")
            codSql.AppendLine("SET @DESCRIPCION =''")
            codSql.AppendLine("SET @LISTACAMPOS=''")
            codSql.AppendLine("SET @SQL =''")
            codSql.AppendLine("SET @BOOKDD=''")
            codSql.AppendLine("SET @NOMBRE_SUPERVISOR =''")
            codSql.AppendLine("SET @BOOKNAME_DD = ''")
            codSql.AppendLine("SET @TIPO=''")
            codSql.AppendLine("")
            ' Reads the supervisor and the digital-document book name for the cycle key from the
            ' authorizations book's header table.
            codSql.AppendLine(String.Format("SELECT @NOMBRE_SUPERVISOR= SUPERVISOR, @BOOKDD= DOCUMENTODIGITAL  FROM {0} WHERE NUM_DOC >0  AND CLAVE =@CLAVE_CICLO", iCicloAutTBL))
            codSql.AppendLine("")
            ' Turns that book name into its header table through DBMAESTRA, using only a block
            ' whose status is 'A'.
            codSql.AppendLine("SET @BOOKNAME_DD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ = @BOOKDD AND ESTATUS='A' ))")
            codSql.AppendLine("")
            ' Walks the field definitions (column name and label) registered for the cycle in this
            ' class's book.
            codSql.AppendLine("DECLARE #CAMPOS_CURSOR CURSOR FOR ")
            codSql.AppendLine("   SELECT NOMBREBD , DESCRIPCION")
            codSql.AppendLine(String.Format("   FROM {0}", iCicloFieldsbookTBL))
            codSql.AppendLine("    WHERE NUM_DOC >0 AND CLAVECICLO = @CLAVE_CICLO")
            codSql.AppendLine("    OPEN #CAMPOS_CURSOR")
            codSql.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO @NOMBRE, @DESCRIPCION")
            codSql.AppendLine("")
            codSql.AppendLine("    IF @@FETCH_STATUS <> 0")
            codSql.AppendLine("        PRINT '<<NONE>>'")
            codSql.AppendLine("    WHILE @@FETCH_STATUS = 0 ")
            codSql.AppendLine("    BEGIN ")
            ' Looks up the column's type in the resolved table; DATETIME values are converted with
            ' style 120, which gives yyyy-mm-dd hh:mi:ss, and other types are read as they are.
            codSql.AppendLine("		SELECT @TIPO = DATA_TYPE FROM Information_Schema.Columns WHERE TABLE_NAME = @BOOKNAME_DD AND COLUMN_NAME =@NOMBRE")
            codSql.AppendLine("		IF UPPER(ISNULL(@TIPO,''))='DATETIME' BEGIN")
            codSql.AppendLine("			SET @SQL = 'SELECT TOP 1 @VALOR=CONVERT(varchar,'+@NOMBRE+',120) FROM '+ @BOOKNAME_DD + ' WHERE NUM_DOC='+ CAST(@DOCUMENTOID AS NVARCHAR(50)) + CHAR(13)")
            codSql.AppendLine("			EXECUTE SP_EXECUTESQL @SQL,N'@VALOR NVARCHAR(MAX) OUTPUT',@VALOR = @VALOR OUTPUT")
            codSql.AppendLine("		END ELSE BEGIN")
            codSql.AppendLine("			SET @SQL = 'SELECT TOP 1 @VALOR='+@NOMBRE+' FROM '+ @BOOKNAME_DD + ' WHERE NUM_DOC='+ CAST(@DOCUMENTOID AS NVARCHAR(50)) + CHAR(13)")
            codSql.AppendLine("			EXECUTE SP_EXECUTESQL @SQL,N'@VALOR NVARCHAR(MAX) OUTPUT',@VALOR = @VALOR OUTPUT")
            codSql.AppendLine("		END")
            codSql.AppendLine("")
            ' Adds one "label: value" line per field, joined with CHAR(13). Example: labels L1 and
            ' L2 with values v1 and v2 give "L1: v1", CR, "L2: v2"; a NULL label or value becomes
            ' an empty string.
            codSql.AppendLine("		IF @LISTACAMPOS='' BEGIN")
            codSql.AppendLine("			SET @LISTACAMPOS = ISNULL(@DESCRIPCION,'') +': ' +ISNULL(@VALOR,'')")
            codSql.AppendLine("		END ELSE BEGIN")
            codSql.AppendLine("			SET @LISTACAMPOS = @LISTACAMPOS + CHAR(13) + ISNULL(@DESCRIPCION,'') +': ' +ISNULL(@VALOR,'')")
            codSql.AppendLine("		END")
            codSql.AppendLine("")
            ' Reset for each field, because a SELECT that assigns from zero rows leaves the
            ' variables unchanged and the next field would otherwise show the previous value.
            codSql.AppendLine("		SET @TIPO=''")
            codSql.AppendLine("		SET @VALOR=''")
            codSql.AppendLine("")
            codSql.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO  @NOMBRE, @DESCRIPCION")
            codSql.AppendLine("    END")
            codSql.AppendLine("CLOSE #CAMPOS_CURSOR")
            codSql.AppendLine("DEALLOCATE #CAMPOS_CURSOR")
            codSql.AppendLine("")
            ' The caller reads the joined list as a single column named TITULO.
            codSql.AppendLine("SELECT @LISTACAMPOS AS TITULO")
            ' The whole script is uppercased, including the interpolated table names and literals
            ' such as 'A' and '<<NONE>>'.
            Return codSql.ToString.ToUpper
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_DAL.ScriptsDocumentosDigitales : {0}", ex.Message))
        End Try

    End Function


#End Region

#End Region

End Class
End Namespace
