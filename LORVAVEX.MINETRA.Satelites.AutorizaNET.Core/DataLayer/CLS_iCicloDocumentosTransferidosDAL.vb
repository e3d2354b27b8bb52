' Reads and writes rows of a book of transferred documents through the book-catalog helpers, and
' builds a T-SQL script that lists those transfers for one cycle. The constructor resolves the
' connection string and the physical header table, and the standard methods share the mutable
' HeaderTableName field. Passing NewBookName to a read or delete repoints that field for every
' later call. Insert and Update resolve the book by name on each call and never touch that field.
' Stored-procedure wrappers at the end run the listing and the transfer action with the caller's
' initials.
Imports System.Text
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums
Imports LORVAVEX.PROCNASA.DataAccess


Namespace DataLayer

    ''' <summary>
    ''' Deleted rows are kept with a negated NUM_DOC, so every read here filters on NUM_DOC &gt; 0
    ''' to hide them.
    ''' </summary>
    Public Class CLS_iCicloDocumentosTransferidosDAL

        ''' <summary>
        ''' Default logical book name, and also the prefix that the generated script joins with "_"
        ''' and the cycle key to find each cycle's own transfer book.
        ''' </summary>
        Public Const m_BookNamePrefix As String = "iCicloDocumentosTransferidos"

        Public Property ConnectionString As String
            Get
                Return m_ConnectionString
            End Get
            Set(value As String)
                m_ConnectionString = value
            End Set
        End Property
        Private m_ConnectionString As String
        Public Property BookName As String
            Get
                Return m_BookName
            End Get
            Set(value As String)
                m_BookName = value
            End Set
        End Property
        Private m_BookName As String
        ''' <summary>
        ''' Physical table behind the current book. It is set by the constructor and overwritten by
        ''' any read or delete that receives NewBookName. It stays empty when no global
        ''' configuration was present at construction.
        ''' </summary>
        Public HeaderTableName As String = String.Empty

        ''' <summary>
        ''' If the global configuration or its connection string is missing, ConnectionString stays
        ''' unset and HeaderTableName stays empty, so the caller must fill both before running any
        ''' query.
        ''' </summary>
        Public Sub New()
            ' No field initializer sets m_BookName, so this check always passes in the constructor
            ' and BookName always starts as the prefix.
            If String.IsNullOrEmpty(BookName) Then
                BookName = m_BookNamePrefix
            End If
            If (LORVAVEX.PROCNASA.GLOBAL.CONFIG IsNot Nothing) AndAlso (Not (String.IsNullOrEmpty(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString))) Then
                Me.ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                Dim myBook As New CLS_MAESTRA
                HeaderTableName = myBook.GetHeaderTableName(BookName)
            End If
        End Sub

#Region "METODOS SQL ESTANDAR"
        ''' <summary>
        ''' Returns every live row of the current header table, or Nothing when there are none.
        ''' Callers must therefore test for Nothing and not for an empty table.
        ''' </summary>
        Public Function GetEntityObject(Optional ByVal NewBookName As String = "") As DataTable
            Try
                Dim myBook As New CLS_MAESTRA
                ' The override is kept in the shared HeaderTableName, so a later call without
                ' NewBookName still queries the book chosen here.
                If Not String.IsNullOrEmpty(NewBookName) Then
                    HeaderTableName = myBook.GetHeaderTableName(NewBookName)
                End If
                Dim tblResult As DataTable = SqlHelper.ExecuteDatatable( _
                      String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)
                If (tblResult IsNot Nothing AndAlso tblResult.Rows.Count > 0) Then
                    GetEntityObject = tblResult
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Copies one row into an entity. A DBNull column leaves that property at its type default,
        ''' for example a Date stays at year 1, which Insert and Update later skip. A column missing
        ''' from the row makes Item throw, and that is rewrapped below.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloDocumentosTransferidosInfo
            Try
                If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                Dim myEntity As New CLS_iCicloDocumentosTransferidosInfo
                With myEntity
                    If Row IsNot Nothing Then
                        With myEntity
                            ' Num_Doc is cast to Integer, so a negated (deleted) row would come
                            ' back with a negative Id if a caller passed one in.
                            If Not IsDBNull(Row.Item("Num_Doc")) Then .Id = CType(Row.Item("Num_Doc"), Integer)
                            If Not IsDBNull(Row.Item("Iniciales")) Then .Iniciales = CType(Row.Item("Iniciales"), String)
                            If Not IsDBNull(Row.Item("BookId")) Then .BookId = CType(Row.Item("BookId"), Double)
                            If Not IsDBNull(Row.Item("DocumentoId")) Then .DocumentoId = CType(Row.Item("DocumentoId"), Double)
                            If Not IsDBNull(Row.Item("ClaveCicloEstacion")) Then .ClaveCicloEstacion = CType(Row.Item("ClaveCicloEstacion"), String)
                            If Not IsDBNull(Row.Item("ClaveGrupo")) Then .ClaveGrupo = CType(Row.Item("ClaveGrupo"), String)
                            If Not IsDBNull(Row.Item("OrdenEntrega")) Then .OrdenEntrega = CType(Row.Item("OrdenEntrega"), Double)
                            If Not IsDBNull(Row.Item("ClaveEstacion")) Then .ClaveEstacion = CType(Row.Item("ClaveEstacion"), String)
                            If Not IsDBNull(Row.Item("FechaEntrega")) Then .FechaEntrega = CType(Row.Item("FechaEntrega"), Date)
                            If Not IsDBNull(Row.Item("Visto")) Then .Visto = CType(Row.Item("Visto"), Boolean)
                            If Not IsDBNull(Row.Item("FechaVista")) Then .FechaVista = CType(Row.Item("FechaVista"), Date)
                            If Not IsDBNull(Row.Item("Estatus")) Then .Estatus = CType(Row.Item("Estatus"), Double)
                            If Not IsDBNull(Row.Item("Transferido")) Then .Transferido = CType(Row.Item("Transferido"), Boolean)
                            If Not IsDBNull(Row.Item("TransferidoA")) Then .TransferidoA = CType(Row.Item("TransferidoA"), String)
                            If Not IsDBNull(Row.Item("TransferidoPor")) Then .TransferidoPor = CType(Row.Item("TransferidoPor"), String)
                            If Not IsDBNull(Row.Item("ComentarioTransferencia")) Then .ComentarioTransferencia = CType(Row.Item("ComentarioTransferencia"), String)
                            If Not IsDBNull(Row.Item("FechaTransferido")) Then .FechaTransferido = CType(Row.Item("FechaTransferido"), Date)
                            If Not IsDBNull(Row.Item("TransferidoAEstacion")) Then .TransferidoAEstacion = CType(Row.Item("TransferidoAEstacion"), String)
                            If Not IsDBNull(Row.Item("TransferidoAGrupo")) Then .TransferidoAGrupo = CType(Row.Item("TransferidoAGrupo"), String)
                            If Not IsDBNull(Row.Item("AIniciales")) Then .AIniciales = CType(Row.Item("AIniciales"), String)
                            If Not IsDBNull(Row.Item("Finalizado")) Then .Finalizado = CType(Row.Item("Finalizado"), Boolean)
                            If Not IsDBNull(Row.Item("Supervisor")) Then .Supervisor = CType(Row.Item("Supervisor"), Boolean)
                        End With
                    End If
                End With
                GetEntityObject = myEntity
            Catch ex As Exception
                ' Every failure surfaces as a plain Exception whose message starts with the class
                ' and method name, so callers can only tell errors apart by message text.
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Looks up one live row by NUM_DOC. A negative Id can never match because of the NUM_DOC
        ''' &gt; 0 condition.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosTransferidosInfo
            Try
                Dim myBook As New CLS_MAESTRA
                If Not String.IsNullOrEmpty(NewBookName) Then
                    HeaderTableName = myBook.GetHeaderTableName(NewBookName)
                End If
                Dim tblResult As DataTable = SqlHelper.ExecuteDatatable( _
                      String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), ConnectionString)
                ' When no row matches, the caller gets a fresh empty entity instead of Nothing, so
                ' existence must be judged from the returned Id, which stays 0 in that case.
                Dim iCicloInfo As New CLS_iCicloDocumentosTransferidosInfo
                If (tblResult IsNot Nothing AndAlso tblResult.Rows.Count > 0) Then
                    iCicloInfo = GetEntityObject(tblResult.Rows(0))
                End If
                GetEntityObject = iCicloInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Builds a field/value list for every entity property except Id and hands it to the shared
        ''' book insert helper. The helper's integer result is returned unchanged. A Nothing entity
        ''' is rejected with an exception.
        ''' </summary>
        Public Function Insert(ByVal iCicloTransferidosInfo As CLS_iCicloDocumentosTransferidosInfo, _
                               Optional ByVal NewBookName As String = "") As Integer
            Try
                If iCicloTransferidosInfo IsNot Nothing Then
                    Dim values As New List(Of CLS_FieldValues)
                    With iCicloTransferidosInfo
                        values.Add(New CLS_FieldValues("Iniciales", .Iniciales, FieldType.Texto))
                        values.Add(New CLS_FieldValues("BookId", .BookId, FieldType.LISTA))
                        values.Add(New CLS_FieldValues("DocumentoId", .DocumentoId, FieldType.LISTA))
                        values.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, FieldType.Texto))
                        values.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, FieldType.Texto))
                        values.Add(New CLS_FieldValues("OrdenEntrega", .OrdenEntrega, FieldType.LISTA))
                        values.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, FieldType.Texto))
                        ' A Date left at its default has year 1, so it fails this test and the
                        ' column is left out of the list rather than written. For example, a
                        ' FechaEntrega of 0001-01-01 is skipped, while 2020-03-05 is added as a
                        ' Fecha field.
                        If .FechaEntrega.Year > 1900 Then
                            values.Add(New CLS_FieldValues("FechaEntrega", .FechaEntrega, FieldType.Fecha))
                        End If
                        values.Add(New CLS_FieldValues("Visto", .Visto, FieldType.SiNo))
                        If .FechaVista.Year > 1900 Then
                            values.Add(New CLS_FieldValues("FechaVista", .FechaVista, FieldType.Fecha))
                        End If
                        values.Add(New CLS_FieldValues("Estatus", .Estatus, FieldType.LISTA))
                        values.Add(New CLS_FieldValues("Transferido", .Transferido, FieldType.SiNo))
                        values.Add(New CLS_FieldValues("TransferidoA", .TransferidoA, FieldType.Texto))
                        values.Add(New CLS_FieldValues("TransferidoPor", .TransferidoPor, FieldType.Texto))
                        values.Add(New CLS_FieldValues("ComentarioTransferencia", .ComentarioTransferencia, FieldType.Texto))
                        If .FechaTransferido.Year > 1900 Then
                            values.Add(New CLS_FieldValues("FechaTransferido", .FechaTransferido, FieldType.Fecha))
                        End If
                        values.Add(New CLS_FieldValues("TransferidoAEstacion", .TransferidoAEstacion, FieldType.Texto))
                        values.Add(New CLS_FieldValues("TransferidoAGrupo", .TransferidoAGrupo, FieldType.Texto))
                        values.Add(New CLS_FieldValues("AIniciales", .AIniciales, FieldType.Texto))
                        values.Add(New CLS_FieldValues("Finalizado", .Finalizado, FieldType.SiNo))
                        values.Add(New CLS_FieldValues("Supervisor", .Supervisor, FieldType.SiNo))
                    End With
                    ' The book is chosen by logical name here, so NewBookName affects only this
                    ' call and does not change HeaderTableName.
                    Return Functions.InsertinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), values, Nothing, ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Sends the same field list as Insert, keyed by the entity's Id. Dates at or before year
        ''' 1900 are likewise not sent.
        ''' </summary>
        Public Function Update(ByVal iCicloTransferidosInfo As CLS_iCicloDocumentosTransferidosInfo, _
                               Optional ByVal NewBookName As String = "") As Integer
            Try
                If iCicloTransferidosInfo IsNot Nothing Then
                    Dim values As New List(Of CLS_FieldValues)
                    With iCicloTransferidosInfo
                        values.Add(New CLS_FieldValues("Iniciales", .Iniciales, FieldType.Texto))
                        values.Add(New CLS_FieldValues("BookId", .BookId, FieldType.LISTA))
                        values.Add(New CLS_FieldValues("DocumentoId", .DocumentoId, FieldType.LISTA))
                        values.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, FieldType.Texto))
                        values.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, FieldType.Texto))
                        values.Add(New CLS_FieldValues("OrdenEntrega", .OrdenEntrega, FieldType.LISTA))
                        values.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, FieldType.Texto))
                        If .FechaEntrega.Year > 1900 Then
                            values.Add(New CLS_FieldValues("FechaEntrega", .FechaEntrega, FieldType.Fecha))
                        End If
                        values.Add(New CLS_FieldValues("Visto", .Visto, FieldType.SiNo))
                        If .FechaVista.Year > 1900 Then
                            values.Add(New CLS_FieldValues("FechaVista", .FechaVista, FieldType.Fecha))
                        End If
                        values.Add(New CLS_FieldValues("Estatus", .Estatus, FieldType.LISTA))
                        values.Add(New CLS_FieldValues("Transferido", .Transferido, FieldType.SiNo))
                        values.Add(New CLS_FieldValues("TransferidoA", .TransferidoA, FieldType.Texto))
                        values.Add(New CLS_FieldValues("TransferidoPor", .TransferidoPor, FieldType.Texto))
                        values.Add(New CLS_FieldValues("ComentarioTransferencia", .ComentarioTransferencia, FieldType.Texto))
                        If .FechaTransferido.Year > 1900 Then
                            values.Add(New CLS_FieldValues("FechaTransferido", .FechaTransferido, FieldType.Fecha))
                        End If
                        values.Add(New CLS_FieldValues("TransferidoAEstacion", .TransferidoAEstacion, FieldType.Texto))
                        values.Add(New CLS_FieldValues("TransferidoAGrupo", .TransferidoAGrupo, FieldType.Texto))
                        values.Add(New CLS_FieldValues("AIniciales", .AIniciales, FieldType.Texto))
                        values.Add(New CLS_FieldValues("Finalizado", .Finalizado, FieldType.SiNo))
                        values.Add(New CLS_FieldValues("Supervisor", .Supervisor, FieldType.SiNo))
                    End With
                    ' The record to change is identified only by iCicloTransferidosInfo.Id, so an
                    ' entity built from a missing row (Id 0) targets NUM_DOC 0.
                    Return Functions.UpdateinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), values, Nothing, iCicloTransferidosInfo.Id, ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.Update: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Soft delete. It negates NUM_DOC instead of removing the row, so all the NUM_DOC &gt; 0
        ''' reads above stop seeing it.
        ''' </summary>
        Public Function Delete(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer
            Try
                Dim myBook As New CLS_MAESTRA
                If Not String.IsNullOrEmpty(NewBookName) Then
                    HeaderTableName = myBook.GetHeaderTableName(NewBookName)
                End If
                ' @@RowCount gives the number of rows changed. For Id 15 the row becomes -15 and 1
                ' is returned. A second call with 15 finds no NUM_DOC = 15 and returns 0.
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.Delete: {0}", ex.Message))
            End Try
        End Function

#End Region

        Public Function ScriptsDocumentosTransferidos(ByVal ClaveCiclo As String)
            Try
                Dim myFuncionesDAL As New CLS_FuncionesDAL
                Dim mybuilder As New StringBuilder
                Dim myBook As New CLS_MAESTRA
                Dim BookUsuariosControl As String = myBook.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
                Dim BookEstacionesControl As String = myBook.GetHeaderTableName("iCicloConfigEstaciones")
                Dim BookGruposControl As String = myBook.GetHeaderTableName("iCicloConfigGruposFirmantes")
                Dim BookDD As String = myBook.GetHeaderTableName("iCicloFieldsBookDD")
                Dim BookSupervisores As String = myBook.GetHeaderTableName("iCicloAutorizaciones")
                ' @INICIALES is never declared in the batch (its DECLARE is commented out). The
                ' text therefore only runs where that variable already exists, which matches the
                ' @INICIALES parameter that GetDocumentosTransferidos sends to a stored procedure.
                mybuilder.AppendLine("DECLARE @CLAVE_CICLO NVARCHAR(50)")
                mybuilder.AppendLine("--DECLARE @INICIALES NVARCHAR(50)")
                mybuilder.AppendLine("DECLARE @NOMBRE_SUPERVISOR NVARCHAR(50)")
                mybuilder.AppendLine("DECLARE @SUPERVISOR BIT")
                mybuilder.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
                mybuilder.AppendLine("DECLARE @TITULO BIT")
                mybuilder.AppendLine("DECLARE @FILTRO AS NVARCHAR(200)")
                mybuilder.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
                mybuilder.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
                mybuilder.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
                mybuilder.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
                mybuilder.AppendLine("DECLARE @BOOKESTACIONES NVARCHAR(50)")
                mybuilder.AppendLine("DECLARE @BOOKGRUPOS NVARCHAR(50)")
                mybuilder.AppendLine("DECLARE @BOOKNAME_TRANSFERIDOS NVARCHAR(50)")
                mybuilder.AppendLine("DECLARE @BOOKNAME_DD NVARCHAR(50)")
                mybuilder.AppendLine("")
                ' Single quotes in the cycle key are doubled so the key stays one T-SQL string
                ' literal. A null key becomes an empty string.
                mybuilder.AppendLine(String.Format("SET @CLAVE_CICLO='{0}'", If(ClaveCiclo, String.Empty).Replace("'", "''")))
                mybuilder.AppendLine("--SET @INICIALES ='LORVAVEX'")
                mybuilder.AppendLine("SET @SUPERVISOR =0")
                mybuilder.AppendLine("SET @NOMBRE =''")
                mybuilder.AppendLine("SET @DESCRIPCION =''")
                mybuilder.AppendLine("SET @LISTACAMPOS=''")
                mybuilder.AppendLine("SET @SQL =''")
                mybuilder.AppendLine("SET @BOOKDD=''")
                mybuilder.AppendLine("SET @BOOKNAME_TRANSFERIDOS=''")
                mybuilder.AppendLine("SET @NOMBRE_SUPERVISOR =''")
                mybuilder.AppendLine("")
                ' Reads the supervisor's name and the digital-document book's description from the
                ' authorization book row whose CLAVE is the cycle key. With no such row, both keep
                ' the empty values set just above.
                mybuilder.AppendLine(String.Format("SELECT @NOMBRE_SUPERVISOR= SUPERVISOR, @BOOKDD= DOCUMENTODIGITAL  FROM {0} WHERE NUM_DOC >0  AND CLAVE =@CLAVE_CICLO", BookSupervisores))
                mybuilder.AppendLine("")
                ' Maps a book description to its physical header table through the DBCONF_BLOQ and
                ' DBMAESTRA catalogs, taking the first active configuration that matches.
                mybuilder.AppendLine("SET @BOOKNAME_DD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ = @BOOKDD AND ESTATUS='A' ))")
                mybuilder.AppendLine("SET @BOOKESTACIONES = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGESTACIONES' AND ESTATUS='A' ))")
                mybuilder.AppendLine("SET @BOOKGRUPOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGGRUPOSFIRMANTES' AND ESTATUS='A' ))")
                ' Each cycle has its own transfer book, described as the prefix plus "_" plus the
                ' cycle key. Because of the final ToUpper, the text compared here is all
                ' uppercase.
                mybuilder.AppendLine(String.Format("SET @BOOKNAME_TRANSFERIDOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='{0}_'+ @CLAVE_CICLO AND ESTATUS='A' ))", m_BookNamePrefix))
                mybuilder.AppendLine("")
                ' When @INICIALES is null, the comparison is not true, so the batch stays in the
                ' per-user, non-supervisor mode.
                mybuilder.AppendLine("IF @INICIALES = @NOMBRE_SUPERVISOR BEGIN")
                mybuilder.AppendLine("	 SET @SUPERVISOR =1")
                mybuilder.AppendLine("END")
                mybuilder.AppendLine("")
                ' Walks the data-dictionary rows of the cycle to build the extra column list. For
                ' example, the rows (MONTO, Importe, 0), (FECHA, Fecha, 0) and (SEC, Seccion, 1)
                ' yield "T2.MONTO AS [Importe],T2.FECHA AS [Fecha]".
                mybuilder.AppendLine("DECLARE #CAMPOS_CURSOR CURSOR FOR ")
                mybuilder.AppendLine("   SELECT NOMBREBD , DESCRIPCION, TITULO")
                mybuilder.AppendLine(String.Format("   FROM {0}", BookDD))
                mybuilder.AppendLine("    WHERE NUM_DOC >0 AND CLAVECICLO = @CLAVE_CICLO")
                mybuilder.AppendLine("    OPEN #CAMPOS_CURSOR")
                mybuilder.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO @NOMBRE, @DESCRIPCION, @TITULO")
                mybuilder.AppendLine("")
                mybuilder.AppendLine("    IF @@FETCH_STATUS <> 0")
                ' With no dictionary rows, a marker is printed and @LISTACAMPOS stays empty, so
                ' the listing then carries only the fixed columns.
                mybuilder.AppendLine("        PRINT '<<NONE>>'")
                mybuilder.AppendLine("    WHILE @@FETCH_STATUS = 0 ")
                mybuilder.AppendLine("    BEGIN ")
                ' Rows flagged as titles carry no data column and are left out. A null flag counts
                ' as a data field.
                mybuilder.AppendLine("		IF ISNULL(@TITULO,0) =0 BEGIN")
                mybuilder.AppendLine("		    IF @LISTACAMPOS='' BEGIN")
                mybuilder.AppendLine("			    SET @LISTACAMPOS= 'T2.' +@NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
                mybuilder.AppendLine("		    END ELSE BEGIN")
                mybuilder.AppendLine("			    SET @LISTACAMPOS= @LISTACAMPOS + ',T2.'+ @NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
                mybuilder.AppendLine("		    END")
                mybuilder.AppendLine("		END")
                mybuilder.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO  @NOMBRE, @DESCRIPCION, @TITULO ")
                mybuilder.AppendLine("    END")
                mybuilder.AppendLine("CLOSE #CAMPOS_CURSOR")
                mybuilder.AppendLine("DEALLOCATE #CAMPOS_CURSOR")
                mybuilder.AppendLine("")
                ' CHAR(13) only breaks lines in the dynamic text. The column list is assembled in
                ' a fixed order: fixed keys, the optional signer column, the dictionary fields,
                ' then status and transfer data.
                mybuilder.AppendLine("SET @SQL = 'SELECT T1.NUM_DOC AS FOLIO, T1.FECHAENTREGA,'+ CHAR(13)")
                mybuilder.AppendLine("IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
                mybuilder.AppendLine("	SET @SQL = @SQL + 'T1.INICIALES AS FIRMANTE,'+ CHAR(13)")
                mybuilder.AppendLine("END")
                mybuilder.AppendLine("")
                mybuilder.AppendLine("SET @SQL = @SQL + 'T1.BOOKID, T1.DOCUMENTOID,T1.CLAVECICLOESTACION , T1.CLAVEESTACION,E.NOMBRE  AS ESTACION, T1.CLAVEGRUPO, G.NOMBRE AS GRUPO,'+ CHAR(13)")
                ' The trailing comma keeps the next CASE column valid. The list is uppercased like
                ' the rest of the dynamic text.
                mybuilder.AppendLine("IF ISNULL(@LISTACAMPOS,'')<>'' BEGIN")
                mybuilder.AppendLine("	SET @SQL = @SQL + UPPER (@LISTACAMPOS +',')")
                mybuilder.AppendLine("END")
                ' Turns the numeric status into a label for the three transfer states, using the
                ' enum values and StringEstatus text of the program. Any other status shows as an
                ' empty string.
                mybuilder.AppendLine(String.Format("SET @SQL = @SQL + 'CASE WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Transferido), myFuncionesDAL.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Transferido)))
                mybuilder.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo), myFuncionesDAL.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo)))
                mybuilder.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Recibido_Transferencia), myFuncionesDAL.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Recibido_Transferencia)))
                mybuilder.AppendLine("SET @SQL = @SQL + 'ELSE '''' END AS ESTATUS,'+ CHAR(13)")
                mybuilder.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0} , T1.{1},'+ CHAR(13)", "Visto", "FechaVista"))
                mybuilder.AppendLine(String.Format("SET @SQL = @SQL + 'ISNULL(T1.{0},0) AS {1},T1.{2},T1.{3},T1.{4},T1.{5},'+ CHAR(13)", "Transferido", "Transferido", "FechaTransferido", "TransferidoA", "TransferidoPor", "ComentarioTransferencia"))
                mybuilder.AppendLine(String.Format("SET @SQL = @SQL + 'ISNULL(T1.{0},0) AS [¿SUPERVISOR?]'+ CHAR(13)", "Supervisor"))
                mybuilder.AppendLine("SET @SQL = @SQL + 'FROM '+@BOOKNAME_TRANSFERIDOS+' T1 '+ CHAR(13)")
                ' T2 is joined on both the book id and the document number, because DOCUMENTOID
                ' alone is only a row number within the book that BOOKID names.
                mybuilder.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKNAME_DD+' T2 ON T2.CVE_BLOQ = T1.BOOKID AND T2.NUM_DOC = T1.DOCUMENTOID '+ CHAR(13)")
                mybuilder.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKESTACIONES+' E ON E.CLAVE COLLATE DATABASE_DEFAULT = T1.CLAVEESTACION COLLATE DATABASE_DEFAULT AND E.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT = T1.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT'+ CHAR(13)")
                mybuilder.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKGRUPOS+' G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE AND G.CLAVEGRUPO =T1.CLAVEGRUPO '+ CHAR(13)")
                ' These conditions on the joined tables drop any transfer whose document, station
                ' or group row is missing or deleted, since a null NUM_DOC fails the > 0 test.
                mybuilder.AppendLine("SET @SQL = @SQL + 'WHERE T1.NUM_DOC >0  AND T2.NUM_DOC >0 AND E.NUM_DOC  >0 AND G.NUM_DOC >0'+ CHAR(13)")
                mybuilder.AppendLine("")
                ' Only transfers still in transferred status are listed, ordered by folio.
                ' Non-supervisors also get a filter on their own initials, with quotes doubled so
                ' the name stays a literal.
                mybuilder.AppendLine("IF ISNULL(@SUPERVISOR,0)=0 BEGIN")
                mybuilder.AppendLine(String.Format("	SET @SQL = @SQL + 'AND T1.INICIALES='''+REPLACE(@INICIALES,'''','''''')+'''  AND ISNULL(T1.ESTATUS,0)= {0} ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Transferido)))
                mybuilder.AppendLine("END ELSE BEGIN")
                mybuilder.AppendLine(String.Format("	SET @SQL = @SQL + 'AND ISNULL(T1.ESTATUS,0)= {0} ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Transferido)))
                mybuilder.AppendLine("END")
                mybuilder.AppendLine("")
                ' The query is built as text because the table names come from the catalog and are
                ' only known when the batch runs.
                mybuilder.AppendLine("EXECUTE SP_EXECUTESQL @SQL")
                mybuilder.AppendLine("")
                ' The whole batch, escaped cycle key and status labels included, is uppercased
                ' before it is returned.
                Return mybuilder.ToString.ToUpper
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.ScriptsDocumentosEscalados : {0}", ex.Message))
            End Try
        End Function

        Public Function GetDocumentosTransferidos(ByVal ClaveCiclo As String, ByVal StoredProcedure As String) As DataTable
            Try
                Dim colparameter As New Hashtable
                colparameter.Add("@INICIALES", LORVAVEX.PROCNASA.GLOBAL.gUsuario.Iniciales)
                Return SqlHelper.GetTableFromStoredProcedure(StoredProcedure, colparameter, ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.GetDocumentosTransferidos: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Passes the folio, the acting user and the target station, group and user to the named
        ''' stored procedure, which performs the transfer. The call returns the procedure's result
        ''' table, and any failure comes back as a prefixed plain Exception.
        ''' </summary>
        Public Function ExecuteTransferDocument(ByVal Folio As String, ByVal Iniciales As String, ByVal Comentario As String, ByVal AEstacion As String, ByVal Agrupo As String, ByVal AIniciales As String, ByVal StoredProcedure As String)
            Try
                Dim colparameter As New Hashtable
                colparameter.Add("@FOLIO", Folio)
                colparameter.Add("@INICIALES", Iniciales)
                colparameter.Add("@COMENTARIOS", Comentario)
                colparameter.Add("@AGRUPO", Agrupo)
                colparameter.Add("@AINICIALES", AIniciales)
                colparameter.Add("@AESTACION", AEstacion)
                Return SqlHelper.GetTableFromStoredProcedure(StoredProcedure, colparameter, ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.ExecuteTransferDocument: {0}", ex.Message))
            End Try
        End Function

    End Class


End Namespace
