' Reads, writes and lists records of escalated documents kept in the "iCicloDocumentosEscalados"
' books, which are tables located through CLS_MAESTRA by book name. The constructor resolves the
' connection string and default header table, and the GetEntityObject, Delete and listing methods
' then read the shared HeaderTableName field. Insert and Update instead pass a book name to
' Functions and leave that field alone. Rows come back either as DataTables or as
' CLS_iCicloDocumentosEscaladosInfo objects filled by the DataRow overload. Two listing paths join
' each escalated record to its digital-document row, station and signer group: one runs the query
' from .NET, and the other builds an equivalent T-SQL script with dynamic SQL.
Imports System.Text
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects



Namespace DataLayer


    Public Class CLS_iCicloDocumentosEscaladosDAL

        ''' <summary>
        ''' Default book name, and also the stem of the per-cycle books, which are named prefix +
        ''' "_" + ClaveCiclo (ClaveCiclo "C1" gives "iCicloDocumentosEscalados_C1").
        ''' </summary>
        Public Const m_BookNamePrefix As String = "iCicloDocumentosEscalados"
        ''' <summary>
        ''' Physical table used by GetEntityObject and Delete. Any of those calls given a
        ''' NewBookName overwrites it, so later calls without a book name keep hitting the new
        ''' table.
        ''' </summary>
        Public HeaderTableName As String = String.Empty
        Private m_ConnectionString As String
        Private m_BookName As String
        Public Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                m_ConnectionString = value
            End Set
        End Property
        Public Property BookName() As String
            Get
                Return m_BookName
            End Get
            Set(ByVal value As String)
                m_BookName = value
            End Set
        End Property

        ''' <summary>
        ''' The instance is ready to query only when the global configuration holds a system
        ''' connection string. Otherwise ConnectionString stays Nothing and HeaderTableName stays
        ''' empty until the caller sets them.
        ''' </summary>
        Public Sub New()
            Dim MaestraDAL As CLS_MAESTRA
            ' BookName is always empty in a fresh instance, so this always assigns the prefix.
            ' HeaderTableName is then looked up for that default book.
            If String.IsNullOrEmpty(BookName) Then BookName = m_BookNamePrefix
            If [GLOBAL].CONFIG IsNot Nothing AndAlso
               Not String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then
                ConnectionString = [GLOBAL].CONFIG.SystemConnectionString

                MaestraDAL = New CLS_MAESTRA

                Me.HeaderTableName = MaestraDAL.GetHeaderTableName(BookName)
            End If
        End Sub

        ''' <summary>
        ''' Returns every live row of the current (or newly named) header table. It returns Nothing
        ''' instead of an empty table when no rows match, so callers must test for Nothing.
        ''' </summary>
        Public Function GetEntityObject(Optional ByVal NewBookName As String = "") As DataTable
            Dim DT As DataTable
            Try
                Dim MaestraDAL As New CLS_MAESTRA
                If Not String.IsNullOrEmpty(NewBookName) Then
                    Me.HeaderTableName = MaestraDAL.GetHeaderTableName(NewBookName)
                End If
                ' Rows with NUM_DOC <= 0 are rows that Delete has negated, so this filter hides
                ' deleted records.
                DT = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)
                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then Return DT
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Copies one row into a new entity. Each column is copied only when it is not DBNull, so
        ''' null columns leave the property at its type default (0, Nothing, False or the minimum
        ''' date). A row lacking any of these column names throws and fails the whole mapping.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloDocumentosEscaladosInfo
            Try

                If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                Dim iCicloFinalizadosInfo As New CLS_iCicloDocumentosEscaladosInfo
                If Row IsNot Nothing Then
                    With iCicloFinalizadosInfo
                        If Not IsDBNull(Row("Num_Doc")) Then .Id = CType(Row("Num_Doc"), Integer)
                        If Not IsDBNull(Row("Iniciales")) Then .Iniciales = CType(Row("Iniciales"), String)
                        If Not IsDBNull(Row("BookId")) Then .BookId = CType(Row("BookId"), Double)
                        If Not IsDBNull(Row("DocumentoId")) Then .DocumentoId = CType(Row("DocumentoId"), Double)
                        If Not IsDBNull(Row("ClaveCicloEstacion")) Then .ClaveCicloEstacion = CType(Row("ClaveCicloEstacion"), String)
                        If Not IsDBNull(Row("ClaveGrupo")) Then .ClaveGrupo = CType(Row("ClaveGrupo"), String)
                        If Not IsDBNull(Row("OrdenEntrega")) Then .OrdenEntrega = CType(Row("OrdenEntrega"), Double)
                        If Not IsDBNull(Row("ClaveEstacion")) Then .ClaveEstacion = CType(Row("ClaveEstacion"), String)
                        If Not IsDBNull(Row("FechaEntrega")) Then .FechaEntrega = CType(Row("FechaEntrega"), Date)
                        If Not IsDBNull(Row("Visto")) Then .Visto = CType(Row("Visto"), Boolean)
                        If Not IsDBNull(Row("FechaVista")) Then .FechaVista = CType(Row("FechaVista"), Date)
                        If Not IsDBNull(Row("FechaEscalacion")) Then .FechaEscalacion = CType(Row("FechaEscalacion"), Date)
                        If Not IsDBNull(Row("EscaladoA")) Then .EscaladoA = CType(Row("EscaladoA"), String)
                        If Not IsDBNull(Row("Estatus")) Then .Estatus = CType(Row("Estatus"), Double)
                        If Not IsDBNull(Row("Finalizado")) Then .Finalizado = CType(Row("Finalizado"), Boolean)
                    End With
                End If
                Return iCicloFinalizadosInfo
            Catch ex As Exception
                ' The message is written to the console before rethrowing. Called through the Id
                ' overload, the text is wrapped twice, giving
                ' "CLS_iCicloDocumentosEscaladosDAL.GetEntityObject:
                ' CLS_iCicloDocumentosEscaladosDAL.GetEntityObject: <original>".
                Dim Mensaje As String = String.Format("CLS_iCicloDocumentosEscaladosDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(Mensaje)
                Throw New Exception(Mensaje)
            End Try
        End Function

        ''' <summary>
        ''' Loads one record by folio. It never returns Nothing on success: a missing or deleted
        ''' folio yields a blank entity whose Id is 0, which callers can use as the not-found test.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosEscaladosInfo
            Try
                Dim MaestraDAL As New CLS_MAESTRA
                If Not String.IsNullOrEmpty(NewBookName) Then
                    Me.HeaderTableName = MaestraDAL.GetHeaderTableName(NewBookName)
                End If

                ' With Id = 42 the query is "... WHERE NUM_DOC = 42 AND NUM_DOC > 0". A negative
                ' Id, which is how Delete marks a row, can therefore never match.
                Dim DT As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id), ConnectionString)
                Dim DocumentoInfo As New CLS_iCicloDocumentosEscaladosInfo
                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                    DocumentoInfo = Me.GetEntityObject(DT.Rows(0))
                End If
                Return DocumentoInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Builds the column/value list for a new record and hands it to Functions.InsertinBook,
        ''' returning whatever that call returns. NUM_DOC is not in the list, so Id on the entity is
        ''' ignored here.
        ''' </summary>
        Public Function Insert(ByVal iCicloFinalizadosInfo As CLS_iCicloDocumentosEscaladosInfo, Optional ByVal NewBookName As String = "") As Integer
            Try
                If iCicloFinalizadosInfo Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
                Dim lstFV As New List(Of CLS_FieldValues)
                With iCicloFinalizadosInfo
                    lstFV.Add(New CLS_FieldValues("Iniciales", .Iniciales, ModEnums.FieldType.String))
                    lstFV.Add(New CLS_FieldValues("BookId", .BookId, ModEnums.FieldType.N_Number))
                    lstFV.Add(New CLS_FieldValues("DocumentoId", .DocumentoId, ModEnums.FieldType.N_Number))
                    lstFV.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, ModEnums.FieldType.String))
                    lstFV.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, ModEnums.FieldType.String))
                    lstFV.Add(New CLS_FieldValues("OrdenEntrega", .OrdenEntrega, ModEnums.FieldType.N_Number))
                    lstFV.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.String))
                    ' A date left at its default (year 1) fails this test and is left out of the
                    ' list, as is any date in 1900 or earlier. The column then gets no value from
                    ' this call.
                    If .FechaEntrega.Year > 1900 Then
                        lstFV.Add(New CLS_FieldValues("FechaEntrega", .FechaEntrega, ModEnums.FieldType.Date))
                    End If
                    lstFV.Add(New CLS_FieldValues("Visto", .Visto, ModEnums.FieldType.Boolean))
                    If .FechaVista.Year > 1900 Then
                        lstFV.Add(New CLS_FieldValues("FechaVista", .FechaVista, ModEnums.FieldType.Date))
                    End If
                    If .FechaEscalacion.Year > 1900 Then
                        lstFV.Add(New CLS_FieldValues("FechaEscalacion", .FechaEscalacion, ModEnums.FieldType.Date))
                    End If
                    lstFV.Add(New CLS_FieldValues("EscaladoA", .EscaladoA, ModEnums.FieldType.String))
                    lstFV.Add(New CLS_FieldValues("Estatus", .Estatus, ModEnums.FieldType.N_Number))
                    lstFV.Add(New CLS_FieldValues("Finalizado", .Finalizado, ModEnums.FieldType.Boolean))
                End With
                ' NewBookName only selects the target book for this call; unlike the read methods,
                ' it does not change HeaderTableName.
                Return Functions.InsertinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), lstFV, Nothing, ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Same field list and date rules as Insert. The dates that are skipped are not sent, so
        ''' the update carries no value for those columns.
        ''' </summary>
        Public Function Update(ByVal iCicloFinalizadosInfo As CLS_iCicloDocumentosEscaladosInfo, Optional ByVal NewBookName As String = "") As Integer
            Try
                If iCicloFinalizadosInfo Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
                Dim lstFV As New List(Of CLS_FieldValues)
                With iCicloFinalizadosInfo
                    lstFV.Add(New CLS_FieldValues("Iniciales", .Iniciales, ModEnums.FieldType.String))
                    lstFV.Add(New CLS_FieldValues("BookId", .BookId, ModEnums.FieldType.N_Number))
                    lstFV.Add(New CLS_FieldValues("DocumentoId", .DocumentoId, ModEnums.FieldType.N_Number))
                    lstFV.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, ModEnums.FieldType.String))
                    lstFV.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, ModEnums.FieldType.String))
                    lstFV.Add(New CLS_FieldValues("OrdenEntrega", .OrdenEntrega, ModEnums.FieldType.N_Number))
                    lstFV.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.String))
                    If .FechaEntrega.Year > 1900 Then
                        lstFV.Add(New CLS_FieldValues("FechaEntrega", .FechaEntrega, ModEnums.FieldType.Date))
                    End If
                    lstFV.Add(New CLS_FieldValues("Visto", .Visto, ModEnums.FieldType.Boolean))
                    If .FechaVista.Year > 1900 Then
                        lstFV.Add(New CLS_FieldValues("FechaVista", .FechaVista, ModEnums.FieldType.Date))
                    End If
                    If .FechaEscalacion.Year > 1900 Then
                        lstFV.Add(New CLS_FieldValues("FechaEscalacion", .FechaEscalacion, ModEnums.FieldType.Date))
                    End If
                    lstFV.Add(New CLS_FieldValues("EscaladoA", .EscaladoA, ModEnums.FieldType.String))
                    lstFV.Add(New CLS_FieldValues("Estatus", .Estatus, ModEnums.FieldType.N_Number))
                    lstFV.Add(New CLS_FieldValues("Finalizado", .Finalizado, ModEnums.FieldType.Boolean))
                End With
                ' The row to change is chosen by the entity's Id. An entity from a not-found
                ' GetEntityObject call has Id 0, which matches no live row because live rows have
                ' NUM_DOC > 0.
                Return Functions.UpdateinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), lstFV, Nothing, iCicloFinalizadosInfo.Id, ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosDAL.Update: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Soft delete: the row stays in the table with its folio negated. The return value is the
        ''' affected row count, 0 when the folio was not live.
        ''' </summary>
        Public Function Delete(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer
            Try
                Dim lCtrl As Integer
                Dim MaestraDAL As New CLS_MAESTRA
                If Not String.IsNullOrEmpty(NewBookName) Then
                    Me.HeaderTableName = MaestraDAL.GetHeaderTableName(NewBookName)
                End If
                ' Id 42 turns NUM_DOC 42 into -42, and the trailing SELECT @@RowCount gives 1.
                ' Calling again with 42 affects nothing and returns 0, while calling with -42
                ' would turn the row back into 42.
                lCtrl = CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString))
                Return lCtrl
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosDAL.Delete: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Lists escalated documents of one cycle together with chosen columns of the
        ''' digital-document book. Supervisors see every signer's rows plus a Firmante column, and
        ''' other users see only their own rows.
        ''' </summary>
        Public Function LoadDigitalDocumentsDE(ByVal ClaveCiclo As String, BookInfo As CLS_BookInfo, ListFieldInfo As List(Of CLS_iCIcloFieldsBookDD_Info), Supervisor As Boolean) As DataTable
            Dim DT As DataTable

            Try

                Dim MaestraDAL As New CLS_MAESTRA
                Dim Funciones As New CLS_FuncionesDAL
                Dim script As New StringBuilder
                Dim Campos As String = ""


                ' Station and group books are shared across cycles, while the escalated book is
                ' per cycle and is resolved from prefix + "_" + ClaveCiclo.
                Dim BookEscalados As String = MaestraDAL.GetHeaderTableName(String.Format("{0}_{1}", m_BookNamePrefix, ClaveCiclo))
                Dim BookEstaciones As String = MaestraDAL.GetHeaderTableName("iCicloConfigEstaciones")
                Dim BookGrupos As String = MaestraDAL.GetHeaderTableName("iCicloConfigGruposFirmantes")


                ' Without field definitions nothing is queried and the method returns Nothing.
                If ListFieldInfo IsNot Nothing AndAlso ListFieldInfo.Count > 0 Then
                    For Each FieldInfo As CLS_iCIcloFieldsBookDD_Info In ListFieldInfo
                        ' Fields flagged Titulo are never listed as columns. Each other field
                        ' becomes "t2.<NombreBD> As [<Descripcion>]", so a description can hold
                        ' spaces.
                        If FieldInfo.Titulo = False Then
                            Campos = Campos & String.Format("t2.{0} As [{1}] , ", FieldInfo.NombreBD, FieldInfo.Descripcion)
                        End If
                    Next
                    ' Drops the trailing ", ". When every field is Titulo, Campos stays empty and
                    ' the field columns are left out of the select.
                    If Campos.Length > 0 Then Campos = Campos.Substring(0, Campos.Length - 2)


                    ' Column order of the result: Folio, delivery date, optional Firmante,
                    ' book/document keys, station and group keys with names, the dynamic fields,
                    ' then status and tracking columns.
                    script.AppendLine("select t1.NUM_DOC As Folio, t1.FechaEntrega, ")
                    ' Added only for supervisors, since other users only see rows carrying their
                    ' own initials.
                    If Supervisor Then script.AppendLine(String.Format("t1.{0} as Firmante, ", "Iniciales"))
                    script.AppendLine("t1.BookId , t1.DocumentoId,t1.ClaveCicloEstacion , t1.ClaveEstacion,E.Nombre  as Estacion, t1.ClaveGrupo, G.Nombre as Grupo, ")
                    If Campos.Length > 0 Then script.AppendLine(String.Format("{0},", Campos))
                    ' Turns the numeric Estatus into a label for the Finalizado and Escalado
                    ' values, using the labels from CLS_FuncionesDAL.StringEstatus. Any other
                    ' status shows as an empty string.
                    script.AppendLine(String.Format("case when t1.Estatus = {0} then '{1}'", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), Funciones.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                    script.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Escalado), Funciones.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
                    script.AppendLine("else '' end as Estatus,")
                    script.AppendLine(String.Format("t1.{0} , t1.{1},", "Visto", "FechaVista"))
                    ' Null Finalizado is reported as 0, so the column never comes back null.
                    script.AppendLine(String.Format("isnull(t1.{0},0) as {1},", "Finalizado", "Finalizado"))
                    script.AppendLine(String.Format("t1.{0},", "FechaEscalacion"))
                    script.AppendLine(String.Format("t1.{0}", "EscaladoA"))
                    script.AppendLine(String.Format("from {0} t1 ", BookEscalados))
                    ' A document is identified by its book key (CVE_BLOQ) plus its number within
                    ' that book, matching BookId and DocumentoId stored on the escalated record.
                    script.AppendLine(String.Format("left outer join {0} t2 on t2.CVE_BLOQ = t1.BookId and t2.NUM_DOC = t1.DocumentoId ", BookInfo.HeaderTableName))
                    ' Forcing DATABASE_DEFAULT on both sides lets SQL Server compare text columns
                    ' whose tables were created with different collations.
                    script.AppendLine(String.Format("left outer join {0} E on E.Clave COLLATE DATABASE_DEFAULT = t1.ClaveEstacion COLLATE DATABASE_DEFAULT and E.ClaveCicloEstacion COLLATE DATABASE_DEFAULT = t1.ClaveCicloEstacion COLLATE DATABASE_DEFAULT", BookEstaciones))
                    script.AppendLine(String.Format("left outer join {0} G on G.ClaveCiclo = E.ClaveCicloEstacion and G.ClaveEstacion = E.Clave and G.ClaveGrupo =t1.ClaveGrupo ", BookGrupos))

                    ' Because these conditions test the joined tables, a record with no matching
                    ' document, station or group has NULLs there and is dropped. The outer joins
                    ' therefore return only fully matched rows.
                    script.AppendLine("where t1.NUM_DOC >0 and t2.NUM_DOC >0 and E.NUM_DOC  >0 and G.NUM_DOC >0")
                    If Supervisor = False Then
                        ' Non-supervisors are filtered by the current user's initials, with
                        ' Nothing treated as empty and single quotes doubled. This branch matches
                        ' the literal status 15, while the supervisor branch uses the Escalado
                        ' enum value.
                        script.AppendLine(String.Format("AND t1.Iniciales='{0}'  AND ISNULL(t1.ESTATUS,0)= {1} order by t1.NUM_DOC, t1.Estatus", If([GLOBAL].gUsuario.Iniciales, "").Replace("'", "''"), 15))
                    Else
                        script.AppendLine(String.Format("AND ISNULL(t1.ESTATUS,0)= {0} order by t1.NUM_DOC, t1.Estatus", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
                    End If
                    DT = SqlHelper.ExecuteDatatable(script.ToString, Me.ConnectionString)
                    Return DT
                End If
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosDAL.LoadDigitalDocumentsDE: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the text of a T-SQL batch that reproduces the LoadDigitalDocumentsDE query on
        ''' the server. It works out field list, table names and supervisor status inside SQL, then
        ''' runs the built query with sp_executesql. The only .NET-side values embedded are the
        ''' cycle key, the fields book, the cycle book and the status labels.
        ''' </summary>
        Public Function ScriptsDocumentosEscalados(ClaveCiclo As String)
            Try
                Dim Funciones As New CLS_FuncionesDAL
                Dim script As New StringBuilder
                Dim MaestraDAL As New CLS_MAESTRA
                Dim BookGrupoFirmantes As String = MaestraDAL.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
                Dim BookEstaciones As String = MaestraDAL.GetHeaderTableName("iCicloConfigEstaciones")
                Dim BookGrupos As String = MaestraDAL.GetHeaderTableName("iCicloConfigGruposFirmantes")
                ' These two table names are fixed into the script text. The document, station,
                ' group and escalated tables are looked up by the script itself when it runs.
                Dim strBookFieldsBD As String = MaestraDAL.GetHeaderTableName("iCicloFieldsBookDD")
                Dim strBookCiclo As String = MaestraDAL.GetHeaderTableName("iCicloAutorizaciones")


                script.AppendLine("DECLARE @CLAVE_CICLO NVARCHAR(50)")
                script.AppendLine("--DECLARE @INICIALES NVARCHAR(50)")
                script.AppendLine("DECLARE @NOMBRE_SUPERVISOR NVARCHAR(50)")
                script.AppendLine("DECLARE @SUPERVISOR BIT")
                script.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
                script.AppendLine("DECLARE @TITULO BIT")
                script.AppendLine("DECLARE @FILTRO AS NVARCHAR(200)")
                script.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
                script.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
                script.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
                script.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
                script.AppendLine("DECLARE @BOOKESTACIONES NVARCHAR(50)")
                script.AppendLine("DECLARE @BOOKGRUPOS NVARCHAR(50)")
                script.AppendLine("DECLARE @BOOKNAME_ESCALADOS NVARCHAR(50)")
                script.AppendLine("DECLARE @BOOKNAME_DD NVARCHAR(50)")
                script.AppendLine("")
                ' ClaveCiclo becomes a quoted literal with embedded quotes doubled, and Nothing
                ' becomes an empty key.
                script.AppendLine(String.Format("SET @CLAVE_CICLO='{0}'", If(ClaveCiclo, "").Replace("'", "''")))
                script.AppendLine("--SET @INICIALES ='LORVAVEX'")
                script.AppendLine("SET @SUPERVISOR =0")
                script.AppendLine("SET @NOMBRE =''")
                script.AppendLine("SET @DESCRIPCION =''")
                script.AppendLine("SET @LISTACAMPOS=''")
                script.AppendLine("SET @SQL =''")
                script.AppendLine("SET @BOOKDD=''")
                script.AppendLine("SET @BOOKNAME_ESCALADOS=''")
                script.AppendLine("SET @NOMBRE_SUPERVISOR =''")
                script.AppendLine("")
                ' Reads the cycle's supervisor and the name of its digital-document book from the
                ' cycle configuration row with this key.
                script.AppendLine(String.Format("SELECT @NOMBRE_SUPERVISOR= SUPERVISOR, @BOOKDD= DOCUMENTODIGITAL  FROM {0} WHERE NUM_DOC >0  AND CLAVE =@CLAVE_CICLO", strBookCiclo))
                script.AppendLine("")
                ' Each physical table name comes from DBMAESTRA through the first active block in
                ' DBCONF_BLOQ whose description matches. If none exists the variable is NULL, and
                ' the concatenated @SQL becomes NULL as well.
                script.AppendLine("SET @BOOKNAME_DD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ = @BOOKDD AND ESTATUS='A' ))")
                script.AppendLine("SET @BOOKESTACIONES = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGESTACIONES' AND ESTATUS='A' ))")
                script.AppendLine("SET @BOOKGRUPOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGGRUPOSFIRMANTES' AND ESTATUS='A' ))")
                script.AppendLine(String.Format("SET @BOOKNAME_ESCALADOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='{0}_'+ @CLAVE_CICLO AND ESTATUS='A' ))", m_BookNamePrefix))
                script.AppendLine("")

                ' @INICIALES is read here but its DECLARE is commented out, so the batch only runs
                ' where that variable is supplied from outside, such as a parameter of an
                ' enclosing procedure.
                script.AppendLine("IF @INICIALES = @NOMBRE_SUPERVISOR BEGIN")
                script.AppendLine("	 SET @SUPERVISOR =1")
                script.AppendLine("END")
                script.AppendLine("")
                ' Walks the cycle's field definitions to build the same column list that
                ' LoadDigitalDocumentsDE builds in .NET.
                script.AppendLine("DECLARE #CAMPOS_CURSOR CURSOR FOR ")
                script.AppendLine("   SELECT NOMBREBD , DESCRIPCION, TITULO")
                script.AppendLine(String.Format("   FROM {0}", strBookFieldsBD))
                script.AppendLine("    WHERE NUM_DOC >0 AND CLAVECICLO = @CLAVE_CICLO")
                script.AppendLine("    OPEN #CAMPOS_CURSOR")
                script.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO @NOMBRE, @DESCRIPCION, @TITULO")
                script.AppendLine("")
                ' With no field definitions, a marker is printed and the query is still built
                ' without dynamic columns.
                script.AppendLine("    IF @@FETCH_STATUS <> 0")
                script.AppendLine("        PRINT '<<NONE>>'")
                script.AppendLine("    WHILE @@FETCH_STATUS = 0 ")
                script.AppendLine("    BEGIN ")
                ' Non-title fields are joined with commas. Fields (MONTO,"Importe") then
                ' (FECHA,"Alta") give "T2.MONTO AS [Importe],T2.FECHA AS [Alta]", and a null
                ' TITULO counts as not a title.
                script.AppendLine("		IF ISNULL(@TITULO,0) =0 BEGIN")
                script.AppendLine("		    IF @LISTACAMPOS='' BEGIN")
                script.AppendLine("			    SET @LISTACAMPOS= 'T2.' +@NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
                script.AppendLine("		    END ELSE BEGIN")
                script.AppendLine("			    SET @LISTACAMPOS= @LISTACAMPOS + ',T2.'+ @NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
                script.AppendLine("		    END")
                script.AppendLine("		END")
                script.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO  @NOMBRE, @DESCRIPCION, @TITULO ")
                script.AppendLine("    END")
                script.AppendLine("CLOSE #CAMPOS_CURSOR")
                script.AppendLine("DEALLOCATE #CAMPOS_CURSOR")
                script.AppendLine("")
                ' CHAR(13) after each piece only splits the generated query into lines, which has
                ' no effect on its meaning.
                script.AppendLine("SET @SQL = 'SELECT T1.NUM_DOC AS FOLIO, T1.FECHAENTREGA,'+ CHAR(13)")
                script.AppendLine("IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
                script.AppendLine("	SET @SQL = @SQL + 'T1.INICIALES AS FIRMANTE,'+ CHAR(13)")
                script.AppendLine("END")
                script.AppendLine("")
                script.AppendLine("SET @SQL = @SQL + 'T1.BOOKID, T1.DOCUMENTOID,T1.CLAVECICLOESTACION , T1.CLAVEESTACION,E.NOMBRE  AS ESTACION, T1.CLAVEGRUPO, G.NOMBRE AS GRUPO,'+ CHAR(13)")
                script.AppendLine("IF ISNULL(@LISTACAMPOS,'')<>'' BEGIN")
                ' The field list is uppercased with a trailing comma added, so its column aliases
                ' come out in capitals.
                script.AppendLine("	SET @SQL = @SQL + UPPER (@LISTACAMPOS +',')")
                script.AppendLine("END")
                script.AppendLine(String.Format("SET @SQL = @SQL + 'CASE WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), Funciones.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                script.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Escalado), Funciones.StringEstatus(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
                script.AppendLine("SET @SQL = @SQL + 'ELSE '''' END AS ESTATUS,'+ CHAR(13)")
                script.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0} , T1.{1},'+ CHAR(13)", "Visto", "FechaVista"))
                script.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0},'+ CHAR(13)", "FechaEscalacion"))
                script.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0}'+ CHAR(13)", "EscaladoA"))
                script.AppendLine("SET @SQL = @SQL + 'FROM '+@BOOKNAME_ESCALADOS+' T1 '+ CHAR(13)")
                script.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKNAME_DD+' T2 ON T2.CVE_BLOQ = T1.BOOKID AND T2.NUM_DOC = T1.DOCUMENTOID '+ CHAR(13)")
                script.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKESTACIONES+' E ON E.CLAVE COLLATE DATABASE_DEFAULT = T1.CLAVEESTACION COLLATE DATABASE_DEFAULT AND E.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT = T1.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT'+ CHAR(13)")
                script.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKGRUPOS+' G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE AND G.CLAVEGRUPO =T1.CLAVEGRUPO '+ CHAR(13)")
                script.AppendLine("SET @SQL = @SQL + 'WHERE T1.NUM_DOC >0  AND T2.NUM_DOC >0 AND E.NUM_DOC  >0 AND G.NUM_DOC >0'+ CHAR(13)")
                script.AppendLine("")
                script.AppendLine("IF ISNULL(@SUPERVISOR,0)=0 BEGIN")
                ' Inside the dynamic string the initials are wrapped in doubled quotes and their
                ' own quotes doubled again. Initials O'R end up as 'O''R' in the executed query.
                script.AppendLine(String.Format("	SET @SQL = @SQL + 'AND T1.INICIALES='''+REPLACE(@INICIALES,'''','''''')+'''  AND ISNULL(T1.ESTATUS,0)=  {0} ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
                script.AppendLine("END ELSE BEGIN")
                script.AppendLine(String.Format("	SET @SQL = @SQL + 'AND ISNULL(T1.ESTATUS,0)= {0} ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
                script.AppendLine("END")
                script.AppendLine("")
                ' sp_executesql is needed because the table names are only known at run time and
                ' cannot be written as identifiers in static SQL.
                script.AppendLine("EXECUTE SP_EXECUTESQL @SQL")
                script.AppendLine("")

                ' The entire script is uppercased before return, including the quoted cycle key
                ' and the status labels, so those literals are compared and shown in capitals.
                Return script.ToString.ToUpper

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosDAL.ScriptsDocumentosEscalados : {0}", ex.Message))
            End Try
        End Function


        Public Function GetDocumentosEscalados(ClaveCiclo As String, StoredProcedure As String) As DataTable
            Try
                Dim HT As New Hashtable
                HT.Add("@INICIALES", [GLOBAL].gUsuario.Iniciales)
                Return SqlHelper.GetTableFromStoredProcedure(StoredProcedure, HT, ConnectionString)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosDAL.GetDocumentosEscalados: {0}", ex.Message))
            End Try
        End Function

    End Class
End Namespace
