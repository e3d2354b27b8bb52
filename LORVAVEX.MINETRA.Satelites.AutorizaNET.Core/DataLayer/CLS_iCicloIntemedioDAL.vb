Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess.SqlHelper
Imports LORVAVEX.PROCNASA.Constantes

Namespace DataLayer

    ''' <summary> 
    ''' Clase CLS_iCicloIntemedioDAL
    ''' DataAccessObject del Objeto CLS_iCicloIntemedio
    ''' Creado por CoreCreator el 13/10/2021
    ''' </summary>
    Public Class CLS_iCicloIntemedioDAL

#Region " Constantes "

        ''' <summary>
        ''' Name given to the eBook lookup and to InsertinBook and UpdateinBook; the hand-written
        ''' SQL uses HeaderTableName.
        ''' </summary>
        Public Const BookName As String = "iCicloIntermedio"

#End Region

#Region " Propiedades "

        ''' <summary>
        ''' Physical table of this book, filled by the constructor; it stays empty when no global
        ''' configuration is available.
        ''' </summary>
        Public HeaderTableName As String = String.Empty

        ''' <summary>
        ''' Connection string de acceso a datos
        ''' </summary>
        Private m_ConnectionString As String
        Public Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                m_ConnectionString = value
            End Set
        End Property

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Permite crear una nueva instacia.
        ''' </summary>
        Public Sub New()
            ' GLOBAL is bracketed because it is a Visual Basic keyword; without a configured
            ' connection string both ConnectionString and HeaderTableName keep their unset values.
            If [GLOBAL].CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then
                ConnectionString = [GLOBAL].CONFIG.SystemConnectionString
                '------------------------------------------------------------------------------
                ' Obtener nombre de la tabla generada en eBOOK.
                '------------------------------------------------------------------------------
                Dim _BookDAL As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
                HeaderTableName = _BookDAL.GetHeaderTableName(BookName)
            End If
        End Sub

#End Region

#Region " Métodos Bases "

        ''' <summary>
        ''' Obtiene todos los registros
        ''' </summary>
        Public Function GetEntityObject() As DataTable
            Try
                ' Returns every live row of the intermediate book with all its columns.
                Dim _DataTable As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)

                If _DataTable IsNot Nothing AndAlso _DataTable.Rows.Count > 0 Then
                    Return _DataTable
                End If

                ' An empty result gives Nothing, not an empty table, so callers must test for
                ' Nothing before reading Rows.
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloIntemedioDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Devuelve la información de un modelo de datos.
        ''' </summary>
        ''' <param name="Row">Registro de base de datos.</param>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloIntemedioInfo
            Try
                ' Rejects Nothing up front, so the following IsNot Nothing test always passes.
                If Row Is Nothing Then
                    Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                End If

                Dim oiCicloIntermedioInfo As New CLS_iCicloIntemedioInfo()

                ' Each column is copied only when not DBNull, so a NULL BookId or DocId leaves the
                ' property default; the row must carry all four columns or Row throws.
                If Row IsNot Nothing Then
                    With oiCicloIntermedioInfo
                        If Not (IsDBNull(Row("Num_Doc"))) Then .Id = Row("Num_Doc")
                        If Not (IsDBNull(Row("BookId"))) Then .BookId = Row("BookId")
                        If Not (IsDBNull(Row("DocId"))) Then .DocId = Row("DocId")
                        If Not (IsDBNull(Row("ClaveCiclo"))) Then .ClaveCiclo = Row("ClaveCiclo")
                    End With
                End If

                Return oiCicloIntermedioInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloIntemedioDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Devuelve la información de un modelo de datos.
        ''' </summary>
        ''' <param name="Id">Identificador único de la tabla.</param>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloIntemedioInfo
            Try
                ' Live rows only; a deleted or unknown Id returns the empty entity built on the
                ' next line.
                Dim _DataTable As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), ConnectionString)
                Dim oiCicloIntermedioInfo As New CLS_iCicloIntemedioInfo()

                If _DataTable IsNot Nothing AndAlso _DataTable.Rows.Count > 0 Then
                    oiCicloIntermedioInfo = GetEntityObject(_DataTable.Rows(0))
                End If

                Return oiCicloIntermedioInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloIntemedioDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Inserta un registro.
        ''' </summary>
        ''' <param name="iCicloIntemedioInfo">Objeto entidad.</param>
        Public Function Insert(ByVal iCicloIntemedioInfo As CLS_iCicloIntemedioInfo) As Integer
            Try
                ' Nothing skips to the Else branch, whose exception is rewrapped with this class
                ' and method prefixed.
                If iCicloIntemedioInfo IsNot Nothing Then
                    Dim field_values As New List(Of CLS_FieldValues)
                    With iCicloIntemedioInfo
                        ' BookId and DocId are sent as float fields and ClaveCiclo as text; Update
                        ' repeats the same three fields in the same order.
                        field_values.Add(New CLS_FieldValues("BookId", .BookId, ModEnums.FieldType.cFLOAT))
                        field_values.Add(New CLS_FieldValues("DocId", .DocId, ModEnums.FieldType.cFLOAT))
                        field_values.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, ModEnums.FieldType.cTEXTO))
                    End With

                    Return Functions.InsertinBook(BookName, field_values, Nothing, ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloIntemedioDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Actualiza un registro.
        ''' </summary>
        ''' <param name="iCicloIntemedioInfo">Objeto entidad.</param>
        Public Function Update(ByVal iCicloIntemedioInfo As CLS_iCicloIntemedioInfo) As Integer
            Try
                If iCicloIntemedioInfo IsNot Nothing Then
                    Dim field_values As New List(Of CLS_FieldValues)
                    With iCicloIntemedioInfo
                        field_values.Add(New CLS_FieldValues("BookId", .BookId, ModEnums.FieldType.cFLOAT))
                        field_values.Add(New CLS_FieldValues("DocId", .DocId, ModEnums.FieldType.cFLOAT))
                        field_values.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, ModEnums.FieldType.cTEXTO))
                    End With

                    ' The entity's Id selects the row to overwrite.
                    Return Functions.UpdateinBook(BookName, field_values, Nothing, iCicloIntemedioInfo.Id, ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloIntemedioDAL.Update: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Elimina un registro.
        ''' </summary>
        ''' <param name="Id">Identificador único de la tabla.</param>
        Public Function Delete(ByVal Id As Integer) As Integer
            Try
                ' Removes the row outright and returns the count from the batch, 1 when the Id
                ' existed and 0 otherwise; the match is on the exact NUM_DOC, negative or not.
                Return SqlHelper.ExecuteScalar(String.Format("DELETE FROM {0} WHERE NUM_DOC = {1}; SELECT @@ROWCOUNT;", HeaderTableName, Id), ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloIntemedioDAL.Delete: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Builds one T-SQL batch that copies every live document of the cycle's source book,
        ''' optionally filtered, into this intermediate book, skipping documents already loaded for
        ''' the cycle, then numbers the new rows. Returns the batch's message: empty on success, or
        ''' text saying the source book was not chosen or not found.
        ''' </summary>
        Public Function InsertFirstLoad(ByVal CicloEstacion As String, ByVal CicloInfo As CLS_iCicloAutorizacionesInfo, ByVal CVE_BLOQ As Integer) As String
            Try
                Dim _Script As New System.Text.StringBuilder
                Dim _DataTable As DataTable
                ' Table names are resolved here in Visual Basic and written into the script as
                ' text, so the batch itself never looks them up.
                Dim _CicloTable As String = Functions.GetHeaderTableName("iCicloAutorizaciones", ConnectionString)
                Dim _BookFiltro As String = Functions.GetHeaderTableName("TemplateFilters_Sist", ConnectionString)
                Dim _Mensaje As String = String.Empty
                Dim _DocumentoDigital As String = Functions.GetHeaderTableName(CicloInfo.DocumentoDigital, ConnectionString)
                Dim _Etapas As String = Functions.GetHeaderTableName("iCicloConfigEstaciones", ConnectionString)
                ' The log book is looked up by the name iCicloBitacora_ plus the cycle key, e.g.
                ' key C1 gives iCicloBitacora_C1.
                Dim _CVBookBitacora As Object = New CLS_Book().GetBook(String.Format("{0}_{1}", "iCicloBitacora", CicloInfo.Clave)).Id
                '----------------------------------------------------------
                'Consulta para agregar registros al ciclo intermedio
                '----------------------------------------------------------
                _Script.AppendLine("DECLARE @FECHAENTREGA DATETIME")
                _Script.AppendLine("DECLARE @STRINGFILTER NVARCHAR(MAX)")
                _Script.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
                _Script.AppendLine("DECLARE @MENSAJE NVARCHAR(1000)")
                _Script.AppendLine("DECLARE @CLAVE_CICLO NVARCHAR(100)")
                _Script.AppendLine("DECLARE @SUPERVISOR NVARCHAR(50)")
                _Script.AppendLine("DECLARE @BOOKNAMEORIGEN NVARCHAR(50)")
                _Script.AppendLine("DECLARE @BOOKORIGEN NVARCHAR(50)")
                _Script.AppendLine("DECLARE @USARFILTRO BIT")
                _Script.AppendLine("DECLARE @IDFILTRO INT")
                _Script.AppendLine("DECLARE @BOOKID INT")
                _Script.AppendLine("DECLARE @CVE_BLOQ INT")
                _Script.AppendLine("DECLARE @CVE_BLOQ_B INT")
                _Script.AppendLine("DECLARE @NUM_DOC NUMERIC(9,0)")
                _Script.AppendLine("DECLARE @NUM_DOC_B NUMERIC(9,0)")
                _Script.AppendLine("DECLARE @CLAVEESTACION NVARCHAR(50)")
                _Script.AppendLine("SET @STRINGFILTER =''")
                _Script.AppendLine("SET @SUPERVISOR =''")
                _Script.AppendLine("SET @BOOKNAMEORIGEN = ''")
                _Script.AppendLine("SET @MENSAJE=''")
                _Script.AppendLine("SET @BOOKORIGEN=''")
                ' Quotes are doubled so the cycle key stays inside the literal, e.g. a'b becomes
                ' 'a''b'.
                _Script.AppendLine($"SET @CLAVE_CICLO = '{Replace(CicloEstacion, "'", "''")}'")
                ' The timestamp is fixed once so every row inserted by this run shares the same
                ' FHA_ALTA, which the numbering step later uses to find exactly those rows.
                _Script.AppendLine("SET @FECHAENTREGA = GETDATE()")
                ' CVE_BLOQ is the intermediate book's own block id; it is written into each new
                ' row and also selects the folio counter in DBCONF_BLOQ.
                _Script.AppendLine($"SET @CVE_BLOQ ={CVE_BLOQ}")
                _Script.AppendLine($"SET @CVE_BLOQ_B ={_CVBookBitacora}")
                _Script.AppendLine("")
                ' Staging table for the source documents; it is created before any branch so the
                ' drop at the end always has something to look for.
                _Script.AppendLine("CREATE TABLE #TMPORIGEN(CVE_BLOQ NUMERIC(9, 0),USUARIO NVARCHAR(50) ,NUM_DOC NUMERIC(9, 0))")
                _Script.AppendLine("")
                ' Reads the cycle only when it is finalized and its key matches; with no such row
                ' @BOOKID stays NULL, the IF below is false and the "not selected" message is
                ' returned.
                _Script.AppendLine($"SELECT @USARFILTRO = UsarFiltro, @SUPERVISOR = Supervisor, @IDFILTRO =  IdFiltro, @BOOKID = BookId, @BOOKORIGEN= DocumentoDigital  FROM {_CicloTable} WHERE NUM_DOC >0 AND Finalizado =1 AND Clave =@CLAVE_CICLO")
                _Script.AppendLine("")
                _Script.AppendLine("IF @BOOKID >0 BEGIN")
                ' Maps the source block id to its table name, and only for an active block; an
                ' inactive or unknown id leaves the name empty and leads to the "not found"
                ' message.
                _Script.AppendLine($"{vbTab}SELECT @BOOKNAMEORIGEN= TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE CVE_BLOQ =@BOOKID AND ESTATUS='A' )")
                _Script.AppendLine($"{vbTab}/*Validar si se encontro el book con el bookid capturado*/")
                _Script.AppendLine($"{vbTab}IF ISNULL(@BOOKNAMEORIGEN,'')<>'' BEGIN")
                ' The stored filter text is prefixed with AND so it can be appended straight after
                ' the WHERE clause below.
                _Script.AppendLine($"{vbTab}{vbTab}IF ISNULL(@USARFILTRO,0) =1 BEGIN ")
                _Script.AppendLine($"{vbTab}{vbTab}{vbTab}/*Validar si se le aplicara un filtro ala primera carga*/")
                _Script.AppendLine($"{vbTab}{vbTab}{vbTab}SELECT @STRINGFILTER= FilterString  FROM {_BookFiltro} WHERE NUM_DOC = @IDFILTRO")
                _Script.AppendLine($"{vbTab}{vbTab}{vbTab}SET @STRINGFILTER = ' AND ' + @STRINGFILTER ")
                _Script.AppendLine($"{vbTab}{vbTab}END")
                _Script.AppendLine("")
                _Script.AppendLine($"{vbTab}{vbTab}--BOOK ESTACIONES")
                _Script.AppendLine($"{vbTab}{vbTab}SELECT @CLAVEESTACION=CLAVE  FROM {_Etapas} WHERE NUM_DOC >0 AND CLAVECICLOESTACION =@CLAVE_CICLO AND ESTACIONINICIO =1")
                _Script.AppendLine("")
                ' Dynamic SQL is needed because the filter is stored as text; the source table
                ' name was already fixed in Visual Basic, while @STRINGFILTER is joined in when
                ' the batch runs.
                _Script.AppendLine($"{vbTab}{vbTab}SET @SQL='INSERT INTO #TMPORIGEN' + CHAR(13)")
                _Script.AppendLine($"{vbTab}{vbTab}SET @SQL = @SQL + 'SELECT CVE_BLOQ,USUARIO, NUM_DOC FROM {_DocumentoDigital} WHERE NUM_DOC>0 ' + @STRINGFILTER")
                _Script.AppendLine($"{vbTab}{vbTab}EXECUTE SP_EXECUTESQL @SQL")
                _Script.AppendLine("")
                _Script.AppendLine($"{vbTab}{vbTab}/*BOOK INTERMEDIO*/")
                ' NUM_DOC is not in the column list, so the new rows start with NULL and get their
                ' numbers in the folio step below.
                _Script.AppendLine($"{vbTab}{vbTab}INSERT INTO {HeaderTableName}(CVE_BLOQ ,Usuario  ,FHA_ALTA, ClaveCiclo, BookId, DocId)")


                ' BookId takes the source document's block id and DocId its NUM_DOC, with a NULL
                ' NUM_DOC stored as 0.
                _Script.AppendLine($"{vbTab}{vbTab}SELECT @CVE_BLOQ,T1.USUARIO ,@FECHAENTREGA, @CLAVE_CICLO,T1.CVE_BLOQ, ISNULL(T1.NUM_DOC,0)")
                _Script.AppendLine($"{vbTab}{vbTab}FROM #TMPORIGEN T1")
                ' Anti-join: only live rows of this same cycle count as already loaded, so running
                ' the load again adds only documents that are new or whose previous entry was
                ' removed.
                _Script.AppendLine($"{vbTab}{vbTab}LEFT JOIN {HeaderTableName} T2 ON T1.CVE_BLOQ  = T2.BookId  AND T1.NUM_DOC  = T2.DocId AND T2.ClaveCiclo =@CLAVE_CICLO AND ISNULL(T2.NUM_DOC,0) > 0 ")
                _Script.AppendLine($"{vbTab}{vbTab}WHERE T2.BookId IS NULL AND T2.DocId IS NULL  AND T2.ClaveCiclo COLLATE DATABASE_DEFAULT IS NULL")
                _Script.AppendLine("")
                '----------------------
                'Actualizando el NUM_DOC
                '-----------------------------
                _Script.AppendLine($"{vbTab}{vbTab}/*Actualizar NUM_DOC*/")
                ' Starts one below the block's current folio so the first numbered row receives
                ' FOL_ACT itself.
                _Script.AppendLine($"{vbTab}{vbTab}SET @NUM_DOC = ((SELECT TOP 1 FOL_ACT FROM DBCONF_BLOQ WHERE CVE_BLOQ=@CVE_BLOQ AND ESTATUS='A')-1)")
                ' Assigns the running variable and the column in the same statement, numbering the
                ' rows of this run one after another; MAXDOP 1 keeps this to a single thread. With
                ' FOL_ACT 10 and three new rows the rows get 10, 11 and 12.
                _Script.AppendLine($"{vbTab}{vbTab}UPDATE {HeaderTableName} SET @NUM_DOC = NUM_DOC= @NUM_DOC + 1 WHERE NUM_DOC IS NULL AND FHA_ALTA = @FECHAENTREGA OPTION(MAXDOP 1);")
                ' Moves the folio past the last number used: the example above leaves FOL_ACT at
                ' 13, and a run that inserted nothing writes back the same FOL_ACT.
                _Script.AppendLine($"{vbTab}{vbTab}UPDATE DBCONF_BLOQ SET FOL_ACT=@NUM_DOC+1 WHERE CVE_BLOQ=@CVE_BLOQ;")

                _Script.AppendLine($"{vbTab}END  ELSE BEGIN")
                ' Reported when the cycle names a block that is not found or not active in the
                ' master tables.
                _Script.AppendLine($"{vbTab}{vbTab}SET @MENSAJE = 'No se encontro el book origen:' + @BOOKORIGEN")
                _Script.AppendLine($"{vbTab}END")
                _Script.AppendLine("END ELSE BEGIN")
                _Script.AppendLine($"{vbTab}SET @MENSAJE= 'No se ha seleccionado el book origen'")
                _Script.AppendLine("END")
                _Script.AppendLine("")
                ' The message is selected before the temporary table is dropped, so it is the
                ' result set that ExecuteDatatable returns.
                _Script.AppendLine("SELECT @MENSAJE AS [MSG]")
                _Script.AppendLine("")
                ' Drops the staging table on every path, including the branches that inserted
                ' nothing.
                _Script.AppendLine("IF OBJECT_ID('tempdb..#TMPORIGEN') IS NOT NULL BEGIN ")
                _Script.AppendLine($"{vbTab}DROP TABLE #TMPORIGEN")
                _Script.AppendLine("END")
                _DataTable = SqlHelper.ExecuteDatatable(_Script.ToString(), ConnectionString)
                If _DataTable IsNot Nothing AndAlso _DataTable.Rows.Count > 0 Then
                    _Mensaje = _DataTable.Rows(0)("MSG").ToString
                End If
                ' An empty string means the load ran without a message; callers treat any other
                ' text as the reason nothing was loaded.
                Return _Mensaje
            Catch ex As Exception
                Throw New Exception($"{NameOf(CLS_iCicloIntemedioDAL)}.{NameOf(InsertFirstLoad)}: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Obtiene todos los registros
        ''' </summary>
        Public Function GetTemporaryDocumentsList() As DataTable
            Try
                Dim _Script As New System.Text.StringBuilder
                _Script.AppendLine("SELECT Num_Doc,ClaveCiclo,BookId,DocId")
                _Script.AppendLine("FROM")
                ' Only the four columns that GetEntityObject(Row) reads are selected; this
                ' overload returns the table even when it has no rows.
                _Script.AppendLine($"{HeaderTableName} WHERE NUM_DOC > 0")
                Return SqlHelper.ExecuteDatatable(_Script.ToString, ConnectionString)
            Catch ex As Exception
                Throw New Exception($"{NameOf(CLS_iCicloIntemedioDAL)}.{NameOf(GetTemporaryDocumentsList)}: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Same query narrowed to one cycle key and mapped to entities; no match gives an empty
        ''' list rather than Nothing.
        ''' </summary>
        Public Function GetTemporaryDocumentsList(ClaveCiclo As String) As List(Of CLS_iCicloIntemedioInfo)
            Try
                Dim _Script As New System.Text.StringBuilder
                Dim _ListCiclosIntermedioInfo As New List(Of CLS_iCicloIntemedioInfo)
                _Script.AppendLine("SELECT Num_Doc,ClaveCiclo,BookId,DocId")
                _Script.AppendLine("FROM")
                ' Quotes in the key are doubled so it stays inside the literal.
                _Script.AppendLine($"{HeaderTableName} WHERE NUM_DOC > 0 AND ClaveCiclo='{Replace(ClaveCiclo, "'", "''")}'")
                Dim _dt As DataTable = SqlHelper.ExecuteDatatable(_Script.ToString, ConnectionString)

                If _dt IsNot Nothing AndAlso _dt.Rows.Count > 0 Then
                    For Each _row In _dt.Rows
                        ' Each row goes through GetEntityObject(Row), which needs the four
                        ' selected columns; dropping one from the SELECT makes that mapping throw.
                        _ListCiclosIntermedioInfo.Add(GetEntityObject(_row))
                    Next
                End If

                Return _ListCiclosIntermedioInfo
            Catch ex As Exception
                Throw New Exception($"{NameOf(CLS_iCicloIntemedioDAL)}.{NameOf(GetTemporaryDocumentsList)}: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Returns the cycle's intermediate rows whose source document, looked up in the cycle's
        ''' source book, also meets Filtro.
        ''' </summary>
        Public Function GetTemporaryDocumentsList(CicloInfo As CLS_iCicloAutorizacionesInfo, Filtro As String) As List(Of CLS_iCicloIntemedioInfo)
            Try
                Dim bookOrigen As String = New CLS_MAESTRA().GetHeaderTableName(CicloInfo.DocumentoDigital)
                Dim _Script As New System.Text.StringBuilder
                Dim _ListCiclosIntermedioInfo As New List(Of CLS_iCicloIntemedioInfo)
                _Script.AppendLine("SELECT T.*")
                _Script.AppendLine("FROM")
                _Script.AppendLine($"{bookOrigen} O")
                ' Joined on DocId only; because the WHERE tests columns of T, source documents
                ' without an intermediate row drop out of the result.
                _Script.AppendLine($"LEFT OUTER JOIN {HeaderTableName} T ON T.DocId = O.NUM_DOC")
                _Script.AppendLine($"WHERE T.ClaveCiclo ='{Replace(CicloInfo.Clave, "'", "''")}' AND T.NUM_DOC>0")
                ' Filtro is appended as raw SQL after AND, so it must be a non-empty predicate and
                ' may refer to the aliases O and T.
                _Script.AppendLine($"AND {Filtro}")

                Dim _dt As DataTable = SqlHelper.ExecuteDatatable(_Script.ToString, ConnectionString)

                If _dt IsNot Nothing AndAlso _dt.Rows.Count > 0 Then
                    For Each _row In _dt.Rows
                        _ListCiclosIntermedioInfo.Add(GetEntityObject(_row))
                    Next
                End If

                Return _ListCiclosIntermedioInfo
            Catch ex As Exception
                Throw New Exception($"{NameOf(CLS_iCicloIntemedioDAL)}.{NameOf(GetTemporaryDocumentsList)}: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Reads the FHA_ALTA of one live row by Id.
        ''' </summary>
        Public Function GetEntityObjectFHA(ByVal Id As Integer) As DateTime
            Try
                Dim _DataTable As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), ConnectionString)

                If _DataTable IsNot Nothing AndAlso _DataTable.Rows.Count > 0 Then
                    ' The column is turned into text and converted back to DateTime on return, so
                    ' the value must parse under the current culture.
                    Return _DataTable.Rows(0)("FHA_ALTA").ToString
                End If

                ' Nothing returned as a DateTime becomes DateTime.MinValue, which is what callers
                ' get for an unknown or deleted Id.
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloIntemedioDAL.GetEntityObjectFHA: {0}", ex.Message))
            End Try
        End Function

#End Region

    End Class

End Namespace
