' Reads, writes and lists the records of a per-cycle book of finished documents held in SQL
' tables, and builds a T-SQL script that produces the same listing. The constructor picks the
' default book, resolves its physical table through CLS_MAESTRA and takes the connection string
' from the global configuration. The read and delete methods query HeaderTableName directly;
' insert and update pass field lists to the shared book functions by book name. Rows with NUM_DOC
' of zero or less are treated as removed: every query here filters on NUM_DOC > 0, and Delete
' negates NUM_DOC instead of removing the row.
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Common
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Namespace DataLayer
Public Class CLS_iCicloDocumentosFinalizadosDAL

#Region " Campos "

    ''' <summary>
    ''' Default book name, and also the base of the per-cycle book names built from ClaveCiclo in
    ''' LoadDigitalDocumentsDFN and in the generated script, e.g. cycle "C01" gives
    ''' "iCicloDocumentosFinalizados_C01".
    ''' </summary>
    Public Const m_BookNamePrefix As String = "iCicloDocumentosFinalizados"
    ''' <summary>
    ''' Physical table that the SELECT and UPDATE statements of this class run against. It is shared
    ''' instance state: any call that passes NewBookName to GetEntityObject or Delete replaces it,
    ''' and later calls on the same instance keep using the replaced table.
    ''' </summary>
    Public HeaderTableName As String = String.Empty

    ''' <summary>
    ''' Connection used by every query and book call in this class; set from the global
    ''' configuration in the constructor.
    ''' </summary>
    Private m_ConnectionString As String
    Public Property ConnectionString() As String
        Set(value As String)
            m_ConnectionString = value
        End Set
        Get
            Return m_ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Logical book name used by Insert and Update when no NewBookName is given; it is not touched
    ''' when NewBookName is passed.
    ''' </summary>
    Private m_BookName As String
    Public Property BookName() As String
        Set(value As String)
            m_BookName = value
        End Set
        Get
            Return m_BookName
        End Get
    End Property
#End Region

#Region " Constructores "

    ''' <summary>
    ''' A new instance always has an empty BookName here, so it always starts as the prefix. When
    ''' there is no global configuration or its connection string is empty, ConnectionString and
    ''' HeaderTableName keep their empty values until a caller sets them.
    ''' </summary>
    Public Sub New()
        If String.IsNullOrEmpty(Me.BookName) Then Me.BookName = m_BookNamePrefix

        If Not PROCNASA.GLOBAL.CONFIG Is Nothing Then
            If Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                Me.ConnectionString = PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                Dim objMaestra As New CLS_MAESTRA
                ' Resolves the logical book name to the table that the SQL text of this class
                ' names.
                Me.HeaderTableName = objMaestra.GetHeaderTableName(Me.BookName)
            End If
        End If
    End Sub

#End Region

#Region " Métodos publicos "
    'GET
    Public Function GetEntityObject(Optional NewBookName As String = "") As DataTable
        ' Returns all live rows of the current table as a DataTable, or Nothing when there are
        ' none. Callers must test for Nothing rather than for an empty table.
        Try
            Dim objMaestra As New CLS_MAESTRA
            ' Switching book here is not limited to this call, because HeaderTableName keeps the
            ' new table for later calls on this instance.
            If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objMaestra.GetHeaderTableName(NewBookName)
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", Me.HeaderTableName), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return dt
            Return Nothing
        Catch ex As Exception
            ' Only the message of the caught exception is carried into the new one, prefixed with
            ' the class and method name.
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosDAL.GetEntityObject: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Copies the columns of one row into a new info object. A DBNull column leaves that property
    ''' at its type default (for example Date.MinValue), and a column missing from the row raises an
    ''' error that is rewrapped below.
    ''' </summary>
    Public Function GetEntityObject(Row As DataRow) As CLS_iCicloDocumentosFinalizadosInfo
        Try
            If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")

            Dim objInfo As New CLS_iCicloDocumentosFinalizadosInfo
            If Not Row Is Nothing Then
                With objInfo
                    ' Num_Doc becomes the Id, which Update later uses to locate the row to change.
                    If Not IsDBNull(Row.Item("Num_Doc")) Then .Id = CInt(Row.Item("Num_Doc"))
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
                    If Not IsDBNull(Row.Item("Finalizado")) Then .Finalizado = CType(Row.Item("Finalizado"), Boolean)

                End With
            End If
            Return objInfo
        Catch ex As Exception
            Dim strError As String = String.Format("CLS_iCicloDocumentosFinalizadosDAL.GetEntityObject: {0}", ex.Message)
            ' The error is written to the console and then thrown again, so it reaches the caller
            ' as well.
            Console.WriteLine(strError)
            Throw New Exception(strError)
        End Try

    End Function

    ''' <summary>
    ''' Looks up one live row by NUM_DOC. When no row matches, for example one deleted by Delete, it
    ''' returns an empty info object rather than Nothing, so callers can check Id for its default
    ''' value.
    ''' </summary>
    Public Function GetEntityObject(Id As Integer, Optional NewBookName As String = "") As CLS_iCicloDocumentosFinalizadosInfo
        Try
            Dim objMaestra As New CLS_MAESTRA
            If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objMaestra.GetHeaderTableName(NewBookName)

            ' Id is an Integer formatted straight into the SQL, and the NUM_DOC > 0 condition
            ' means negative ids never match.
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id), Me.ConnectionString)
            Dim objInfo As New CLS_iCicloDocumentosFinalizadosInfo
            ' Only the first row is mapped; NUM_DOC is expected to pick out a single row.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then objInfo = Me.GetEntityObject(dt.Rows(0))
            Return objInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function
    'INSERT
    Public Function Insert(iCicloFinalizadosInfo As CLS_iCicloDocumentosFinalizadosInfo, Optional NewBookName As String = "") As Integer
        Try
            If Not iCicloFinalizadosInfo Is Nothing Then
                Dim lstValores As New List(Of LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)
                With iCicloFinalizadosInfo
                    lstValores.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, ModEnums.FieldType.STR))
                    ' The Double values BookId, DocumentoId, OrderEntrega and Estatus are all
                    ' tagged as INT fields for the book layer.
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("BookId", .BookId, ModEnums.FieldType.INT))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, ModEnums.FieldType.INT))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, ModEnums.FieldType.STR))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, ModEnums.FieldType.STR))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("OrdenEntrega", .OrdenEntrega, ModEnums.FieldType.INT))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.STR))

                    ' Dates whose year is 1900 or earlier are left out of the field list, so an
                    ' unset Date (year 1) does not reach the column; e.g. FechaEntrega of
                    ' 0001-01-01 is skipped while 2024-03-05 is written.
                    If .FechaEntrega.Year > 1900 Then lstValores.Add(New CLS_FieldValues("FechaEntrega", .FechaEntrega, ModEnums.FieldType.DAT))

                    lstValores.Add(New CLS_FieldValues("Visto", .Visto, ModEnums.FieldType.LOG))

                    If .FechaVista.Year > 1900 Then lstValores.Add(New CLS_FieldValues("FechaVista", .FechaVista, ModEnums.FieldType.DAT))

                    lstValores.Add(New CLS_FieldValues("Estatus", .Estatus, ModEnums.FieldType.INT))
                    lstValores.Add(New CLS_FieldValues("Finalizado", .Finalizado, ModEnums.FieldType.LOG))

                End With

                ' NewBookName applies to this call only; BookName itself is not changed.
                Return Functions.InsertinBook(If(String.IsNullOrEmpty(NewBookName), Me.BookName, NewBookName), lstValores, Nothing, Me.ConnectionString)
            Else : Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosDAL.Insert: {0}", ex.Message))
        End Try

    End Function
    'UPDATE
    Public Function Update(iCicloFinalizadosInfo As CLS_iCicloDocumentosFinalizadosInfo, Optional NewBookName As String = "") As Integer
        Try
            If Not iCicloFinalizadosInfo Is Nothing Then
                Dim lstValores As New List(Of LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)
                With iCicloFinalizadosInfo
                    lstValores.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, ModEnums.FieldType.STR))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("BookId", .BookId, ModEnums.FieldType.INT))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, ModEnums.FieldType.INT))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, ModEnums.FieldType.STR))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, ModEnums.FieldType.STR))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("OrdenEntrega", .OrdenEntrega, ModEnums.FieldType.INT))
                    lstValores.Add(New Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.STR))

                    ' An unset date is left out of the list rather than written, so on update the
                    ' stored value for that column is not overwritten.
                    If .FechaEntrega.Year > 1900 Then lstValores.Add(New CLS_FieldValues("FechaEntrega", .FechaEntrega, ModEnums.FieldType.DAT))

                    lstValores.Add(New CLS_FieldValues("Visto", .Visto, ModEnums.FieldType.LOG))

                    If .FechaVista.Year > 1900 Then lstValores.Add(New CLS_FieldValues("FechaVista", .FechaVista, ModEnums.FieldType.DAT))

                    lstValores.Add(New CLS_FieldValues("Estatus", .Estatus, ModEnums.FieldType.INT))
                    lstValores.Add(New CLS_FieldValues("Finalizado", .Finalizado, ModEnums.FieldType.LOG))

                End With

                ' The Id comes from the info object, which is normally filled by GetEntityObject
                ' from Num_Doc.
                Return Functions.UpdateinBook(If(String.IsNullOrEmpty(NewBookName), Me.BookName, NewBookName), lstValores, Nothing, iCicloFinalizadosInfo.Id, Me.ConnectionString)
            Else : Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Dim strError As String = String.Format("CLS_iCicloDocumentosFinalizadosDAL.Update: {0}", ex.Message)
            Console.WriteLine(strError)
            Throw New Exception(strError)
        End Try
    End Function
    'DELETE
    Public Function Delete(Id As Integer, Optional NewBookName As String = "") As Integer
        Try
            Dim objMaestra As New CLS_MAESTRA
            If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objMaestra.GetHeaderTableName(NewBookName)

            Dim Rows As Integer

            ' Both statements run in one batch, and ExecuteScalar returns the single value of the
            ' trailing SELECT @@RowCount, which is the number of rows the UPDATE changed.
            Rows = PROCNASA.DataAccess.SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", Me.HeaderTableName, Id), Me.ConnectionString)

            Return Rows
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosDAL.Delete: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Lists the finished documents of one cycle, adding the document book's columns named in
    ''' ListFieldInfo under their descriptions. It returns Nothing when ListFieldInfo is Nothing or
    ''' empty, and otherwise the query result. The Supervisor flag adds the signer column and drops
    ''' the filter on the current user's initials.
    ''' </summary>
    Public Function LoadDigitalDocumentsDFN(ClaveCiclo As String, BookInfo As CLS_BookInfo, ListFieldInfo As List(Of CLS_iCIcloFieldsBookDD_Info), Supervisor As Boolean) As DataTable
        Try
            Dim objMaestra As New eBOOK.DataLayer.CLS_MAESTRA
            Dim objFunciones As New Funciones.CLS_FuncionesDAL
            Dim sqlTexto As New System.Text.StringBuilder
            Dim Campos As String = ""
            ' The finished-documents table is resolved here for the given cycle and does not
            ' depend on HeaderTableName. The station and group tables come from fixed book names.
            Dim HeaderFinalizados As String = objMaestra.GetHeaderTableName(String.Format("{0}_{1}", m_BookNamePrefix, ClaveCiclo))
            Dim HeaderEstaciones As String = objMaestra.GetHeaderTableName("iCicloConfigEstaciones")
            Dim HeaderGrupos As String = objMaestra.GetHeaderTableName("iCicloConfigGruposFirmantes")

            If Not ListFieldInfo Is Nothing AndAlso ListFieldInfo.Count > 0 Then
                For Each drCampo In ListFieldInfo
                    If drCampo.Titulo = False Then
                        ' Example: NombreBD "Monto" with Descripcion "Importe" gives "t2.Monto As
                        ' [Importe] , ". The brackets let a description with spaces serve as the
                        ' column name.
                        Campos &= String.Format("t2.{0} As [{1}] , ", drCampo.NombreBD, drCampo.Descripcion)
                    End If
                Next
                ' Drops the trailing ", " left by the loop. When every field has Titulo True,
                ' Campos stays empty and the field columns are left out of the select.
                If Campos.Length > 0 Then Campos = Campos.Substring(0, Campos.Length - 2)

                sqlTexto.AppendLine("select t1.NUM_DOC As Folio, t1.FechaEntrega, ")
                If Supervisor Then
                    sqlTexto.AppendLine(String.Format("t1.{0} as Firmante, ", "Iniciales"))
                End If

                sqlTexto.AppendLine("t1.BookId , t1.DocumentoId,t1.ClaveCicloEstacion , t1.ClaveEstacion,E.Nombre  as Estacion, t1.ClaveGrupo, G.Nombre as Grupo, ")
                If Campos.Length > 0 Then sqlTexto.AppendLine(String.Format("{0},", Campos))
                ' The Estatus column holds the label from StringEstatus only when the status
                ' equals the Finalizado value; every other status shows as an empty string.
                sqlTexto.AppendLine(String.Format("case when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), objFunciones.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                sqlTexto.AppendLine("else '' end as Estatus,")
                sqlTexto.AppendLine(String.Format("t1.{0} , t1.{1},", "Visto", "FechaVista"))
                ' A NULL Finalizado is returned as 0, so readers of the table see false rather
                ' than DBNull.
                sqlTexto.AppendLine(String.Format("isnull(t1.{0},0) as {1}", "Finalizado", "Finalizado"))
                sqlTexto.AppendLine(String.Format("from {0} t1 ", HeaderFinalizados))
                ' t2 is the document book described by BookInfo, and is matched on its block key
                ' and document number against BookId and DocumentoId.
                sqlTexto.AppendLine(String.Format("left outer join {0} t2 on t2.CVE_BLOQ = t1.BookId and t2.NUM_DOC = t1.DocumentoId ", BookInfo.HeaderTableName))
                ' Both sides are forced to the database default collation so the text keys compare
                ' without a collation conflict between the tables.
                sqlTexto.AppendLine(String.Format("left outer join {0} E on E.Clave COLLATE DATABASE_DEFAULT = t1.ClaveEstacion COLLATE DATABASE_DEFAULT and E.ClaveCicloEstacion COLLATE DATABASE_DEFAULT = t1.ClaveCicloEstacion COLLATE DATABASE_DEFAULT", HeaderEstaciones))
                sqlTexto.AppendLine(String.Format("left outer join {0} G on G.ClaveCiclo = E.ClaveCicloEstacion and G.ClaveEstacion = E.Clave and G.ClaveGrupo =t1.ClaveGrupo ", HeaderGrupos))
                ' These NUM_DOC > 0 tests on t2, E and G reject the NULLs produced by unmatched
                ' outer joins, so only documents with a live document row, station and group are
                ' listed, and removed rows are also excluded.
                sqlTexto.AppendLine("where t1.NUM_DOC >0  and isnull(t1.Finalizado,0)=1 and t2.NUM_DOC >0 and E.NUM_DOC  >0 and G.NUM_DOC >0")
                If Not Supervisor Then
                    ' Without supervisor rights, only rows signed with the current user's initials
                    ' are listed. Single quotes in the initials are doubled so the value stays one
                    ' SQL literal.
                    sqlTexto.AppendLine(String.Format("AND t1.Iniciales='{0}'  AND ISNULL(t1.ESTATUS,0)= {1} order by t1.NUM_DOC, t1.Estatus", Replace(CStr(PROCNASA.GLOBAL.gUsuario.Iniciales), "'", "''"), 14))
                Else
                    sqlTexto.AppendLine(String.Format("AND ISNULL(t1.ESTATUS,0)= {0} order by t1.NUM_DOC, t1.Estatus", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                End If
                Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sqlTexto.ToString, Me.ConnectionString)
                Return dt
            Else : Return Nothing
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosDAL.LoadDigitalDocumentsDFN: {0}", ex.Message))
        End Try
    End Function
    Public Function ScriptsDocumentosFinalizados(ClaveCiclo As String)
        Try
            Dim objFunciones As New Funciones.CLS_FuncionesDAL
            Dim SQL As New System.Text.StringBuilder
            Dim objMaestra As New eBOOK.DataLayer.CLS_MAESTRA
            Dim BookCiclosUsuariosFirmantes As String = objMaestra.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
            Dim BookCiclosEstaciones As String = objMaestra.GetHeaderTableName("iCicloConfigEstaciones")
            Dim BookCicloGruposFirmantes As String = objMaestra.GetHeaderTableName("iCicloConfigGruposFirmantes")
            Dim BookCiclosFieldsBookDD As String = objMaestra.GetHeaderTableName("iCicloFieldsBookDD")

            Dim BookCiclosAutorizas As String = objMaestra.GetHeaderTableName("iCicloAutorizaciones")

            SQL.AppendLine("DECLARE @CLAVE_CICLO NVARCHAR(50)")
            SQL.AppendLine("--DECLARE @INICIALES NVARCHAR(50)")
            SQL.AppendLine("DECLARE @NOMBRE_SUPERVISOR NVARCHAR(50)")
            SQL.AppendLine("DECLARE @SUPERVISOR BIT")
            SQL.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
            SQL.AppendLine("DECLARE @TITULO BIT")
            SQL.AppendLine("DECLARE @FILTRO AS NVARCHAR(200)")
            SQL.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
            SQL.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
            SQL.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
            SQL.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
            SQL.AppendLine("DECLARE @BOOKESTACIONES NVARCHAR(50)")
            SQL.AppendLine("DECLARE @BOOKGRUPOS NVARCHAR(50)")
            SQL.AppendLine("DECLARE @BOOKNAME_FINALIZADOS NVARCHAR(50)")
            SQL.AppendLine("DECLARE @BOOKNAME_DD NVARCHAR(50)")
            SQL.AppendLine("")
            ' The cycle key is fixed into the script as a literal, with its single quotes doubled.
            SQL.AppendLine(String.Format("SET @CLAVE_CICLO='{0}'", Replace(ClaveCiclo, "'", "''")))
            SQL.AppendLine("--SET @INICIALES ='LORVAVEX'")
            SQL.AppendLine("SET @SUPERVISOR =0")
            SQL.AppendLine("SET @NOMBRE =''")
            SQL.AppendLine("SET @DESCRIPCION =''")
            SQL.AppendLine("SET @LISTACAMPOS=''")
            SQL.AppendLine("SET @SQL =''")
            SQL.AppendLine("SET @BOOKDD=''")
            SQL.AppendLine("SET @BOOKNAME_FINALIZADOS=''")
            SQL.AppendLine("SET @NOMBRE_SUPERVISOR =''")
            SQL.AppendLine("")
            SQL.AppendLine("CREATE TABLE #TMP (NUM_DOC numeric (9, 0), DocumentoId INT)")
            ' Reads the cycle's supervisor and the name of its document book from the
            ' authorization book. When no row matches, both keep the empty strings set above.
            SQL.AppendLine(String.Format("SELECT @NOMBRE_SUPERVISOR= SUPERVISOR, @BOOKDD= DOCUMENTODIGITAL  FROM {0} WHERE NUM_DOC >0  AND CLAVE =@CLAVE_CICLO", BookCiclosAutorizas))
            SQL.AppendLine("")
            'Obtiene el nombre del libro dd
            SQL.AppendLine("SET @BOOKNAME_DD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ = @BOOKDD AND ESTATUS='A' ))")
            'Obtiene el nombre del libro de estaciones
            SQL.AppendLine("SET @BOOKESTACIONES = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGESTACIONES' AND ESTATUS='A' ))")
            'Obtiene el nombre del libro de grupos
            SQL.AppendLine("SET @BOOKGRUPOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGGRUPOSFIRMANTES' AND ESTATUS='A' ))")
            ' Builds the same "prefix_cycle" book name that LoadDigitalDocumentsDFN uses, but
            ' resolves it at run time.
            SQL.AppendLine(String.Format("SET @BOOKNAME_FINALIZADOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='{0}_'+ @CLAVE_CICLO AND ESTATUS='A' ))", m_BookNamePrefix))
            SQL.AppendLine("")
            ' The caller counts as supervisor only when its initials equal the cycle's configured
            ' supervisor.
            SQL.AppendLine("IF @INICIALES = @NOMBRE_SUPERVISOR BEGIN")
            SQL.AppendLine("	 SET @SUPERVISOR =1")
            SQL.AppendLine("END")
            SQL.AppendLine("")
            SQL.AppendLine("DECLARE #CAMPOS_CURSOR CURSOR FOR ")
            SQL.AppendLine("   SELECT NOMBREBD , DESCRIPCION, TITULO")
            SQL.AppendLine(String.Format("   FROM {0}", BookCiclosFieldsBookDD))
            SQL.AppendLine("    WHERE NUM_DOC >0 AND CLAVECICLO = @CLAVE_CICLO")
            SQL.AppendLine("    OPEN #CAMPOS_CURSOR")
            SQL.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO @NOMBRE, @DESCRIPCION, @TITULO")
            SQL.AppendLine("")
            ' With no field rows the loop body never runs and @LISTACAMPOS stays empty, so no
            ' document book columns are added.
            SQL.AppendLine("    IF @@FETCH_STATUS <> 0")
            SQL.AppendLine("        PRINT '<<NONE>>'")
            SQL.AppendLine("    WHILE @@FETCH_STATUS = 0 ")
            SQL.AppendLine("    BEGIN ")
            SQL.AppendLine("		IF ISNULL(@TITULO,0) =0 BEGIN")
            SQL.AppendLine("		    IF @LISTACAMPOS='' BEGIN")
            ' The first field sets the list and later ones are prefixed with a comma, e.g.
            ' 'T2.Monto AS [Importe],T2.Cliente AS [Nombre]', so there is no trailing separator to
            ' trim.
            SQL.AppendLine("			    SET @LISTACAMPOS= 'T2.' +@NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
            SQL.AppendLine("		    END ELSE BEGIN")
            SQL.AppendLine("			    SET @LISTACAMPOS= @LISTACAMPOS + ',T2.'+ @NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
            SQL.AppendLine("		    END")
            SQL.AppendLine("		END")
            SQL.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO  @NOMBRE, @DESCRIPCION, @TITULO ")
            SQL.AppendLine("    END")
            SQL.AppendLine("CLOSE #CAMPOS_CURSOR")
            SQL.AppendLine("DEALLOCATE #CAMPOS_CURSOR")
            SQL.AppendLine("")
            ' Every dynamic fragment ends with CHAR(13) so that the joined pieces do not run
            ' together into one token.
            SQL.AppendLine("SET @SQL = 'INSERT INTO #TMP'+ CHAR(13)")
            ' #TMP gets the lowest live NUM_DOC for each DocumentoId of the cycle, and the main
            ' query below joins it on NUM_DOC.
            SQL.AppendLine("SET @SQL = @SQL +'SELECT MIN(NUM_DOC),DocumentoId FROM ' + @BOOKNAME_FINALIZADOS+ CHAR(13)")
            SQL.AppendLine("SET @SQL = @SQL + 'WHERE NUM_DOC >0 AND ClaveCicloEstacion ='''+@CLAVE_CICLO+'''' + CHAR(13)")
            SQL.AppendLine("SET @SQL = @SQL +  'GROUP BY DocumentoId'+ CHAR(13)")
            SQL.AppendLine("EXECUTE SP_EXECUTESQL @SQL")
            SQL.AppendLine("")
            SQL.AppendLine("SET @SQL = 'SELECT T1.NUM_DOC AS FOLIO, T1.FECHAENTREGA,'+ CHAR(13)")
            SQL.AppendLine("IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
            SQL.AppendLine("	SET @SQL = @SQL + 'T1.INICIALES AS FIRMANTE,'+ CHAR(13)")
            SQL.AppendLine("END")
            SQL.AppendLine("")
            SQL.AppendLine("SET @SQL = @SQL + 'T1.BOOKID, T1.DOCUMENTOID,T1.CLAVECICLOESTACION , T1.CLAVEESTACION,E.NOMBRE  AS ESTACION, T1.CLAVEGRUPO, G.NOMBRE AS GRUPO,'+ CHAR(13)")
            SQL.AppendLine("IF ISNULL(@LISTACAMPOS,'')<>'' BEGIN")
            ' The field list is upper-cased and given its trailing comma here, because the CASE
            ' column always follows it.
            SQL.AppendLine("	SET @SQL = @SQL + UPPER (@LISTACAMPOS +',')")
            SQL.AppendLine("END")
            SQL.AppendLine(String.Format("SET @SQL = @SQL + 'CASE WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), objFunciones.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
            SQL.AppendLine("SET @SQL = @SQL + 'ELSE '''' END AS ESTATUS'+ CHAR(13)")
            SQL.AppendLine("SET @SQL = @SQL + 'FROM '+@BOOKNAME_FINALIZADOS+' T1 '+ CHAR(13)")
            SQL.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN #TMP TMP ON TMP.NUM_DOC = T1.NUM_DOC'+ CHAR(13)")
            SQL.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKNAME_DD+' T2 ON T2.CVE_BLOQ = T1.BOOKID AND T2.NUM_DOC = T1.DOCUMENTOID '+ CHAR(13)")
            SQL.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKESTACIONES+' E ON E.CLAVE COLLATE DATABASE_DEFAULT = T1.CLAVEESTACION COLLATE DATABASE_DEFAULT AND E.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT = T1.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT'+ CHAR(13)")
            SQL.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKGRUPOS+' G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE AND G.CLAVEGRUPO =T1.CLAVEGRUPO '+ CHAR(13)")
            ' As in LoadDigitalDocumentsDFN, the NUM_DOC > 0 tests on T2, E and G turn the outer
            ' joins into matches that must exist.
            SQL.AppendLine("SET @SQL = @SQL + 'WHERE T1.NUM_DOC >0  AND T2.NUM_DOC >0 AND E.NUM_DOC  >0 AND G.NUM_DOC >0'+ CHAR(13)")
            SQL.AppendLine("")
            SQL.AppendLine("IF ISNULL(@SUPERVISOR,0)=0 BEGIN")
            ' Quotes in @INICIALES are doubled by REPLACE when the batch runs, because the value
            ' is pasted into the dynamic SQL text.
            SQL.AppendLine(String.Format("	SET @SQL = @SQL + 'AND T1.INICIALES='''+REPLACE(@INICIALES,'''','''''')+'''  AND ISNULL(T1.ESTATUS,0)=  {0} ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
            SQL.AppendLine("END ELSE BEGIN")
            SQL.AppendLine(String.Format("	SET @SQL = @SQL + 'AND ISNULL(T1.ESTATUS,0)=  {0}  ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
            SQL.AppendLine("END")
            ' The result set of this second dynamic statement is the output of the batch; #TMP is
            ' dropped after it.
            SQL.AppendLine("EXECUTE SP_EXECUTESQL @SQL")
            SQL.AppendLine("DROP TABLE #TMP")
            SQL.AppendLine("")

            ' The whole script is upper-cased, including the embedded cycle key and status label,
            ' so those literals reach the server in upper case.
            Return SQL.ToString.ToUpper
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosDAL.ScriptsDocumentosFinalizados : {0}", ex.Message))
        End Try
    End Function
    Public Function GetDocumentosFinalizados(ClaveCiclo As String, StoredProcedure As String) As DataTable
        Try
            Dim htParameters As New Hashtable()

            htParameters.Add("@INICIALES", PROCNASA.GLOBAL.gUsuario.Iniciales)

            Return PROCNASA.DataAccess.SqlHelper.GetTableFromStoredProcedure(StoredProcedure, htParameters, Me.ConnectionString)

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosDAL.GetDocumentosFinalizados: {0}", ex.Message))
        End Try
    End Function
#End Region

End Class
End Namespace
