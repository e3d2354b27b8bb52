Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace DataLayer

''' <summary>
''' Data access for approval-cycle records kept in a book header table. Reads run raw SQL against
''' HeaderTableName and map rows through GetEntityObject(Row). Inserts and updates go through the
''' eBOOK book functions. Delete negates NUM_DOC instead of removing the row, and every read here
''' filters on NUM_DOC &gt; 0, so deleted cycles disappear from results. The class also builds and
''' runs T-SQL for per-cycle insert triggers, and builds the scripts behind the summary reports.
''' </summary>
Public Class CLS_iCicloAutorizacionesDAL

    ''' <summary>
    ''' Book name used by the constructor to look up the physical header and detail tables, and
    ''' passed to InsertinBook and UpdateinBook, so reads and writes refer to the same book.
    ''' </summary>
    Public Const BookName As String = "iCicloAutorizaciones"
    Public Const BookName2 As String = "ProceduresDb"

    ''' <summary>
    ''' Stays empty unless the constructor resolves it. GetCycleList and GetCycleListObjecy return
    ''' Nothing while it is empty. The other queries format it straight into the SQL text, so with
    ''' an empty name the statement has no table and the database call throws.
    ''' </summary>
    Public HeaderTableName As String = String.Empty
    ''' <summary>
    ''' Resolved in the constructor together with the header name, from the same book.
    ''' </summary>
    Public DetailTableName As String = String.Empty

    ''' <summary>
    ''' Backing field for ConnectionString; CreateTrigger reads this field directly and every other
    ''' method goes through the property, so both see the same value.
    ''' </summary>
    Private m_ConnectionString As String
    ''' <summary>
    ''' Every SqlHelper call in the class uses this value. Callers may set it after construction,
    ''' which is needed when the global configuration was not available to the constructor.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return Me.m_ConnectionString
        End Get
        Set(ByVal value As String)
            Me.m_ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Only when the global configuration exists and has a non-empty SystemConnectionString does it
    ''' set the connection and resolve both table names. Otherwise all three stay empty, and the
    ''' caller must assign ConnectionString and, since they are public fields, the table names
    ''' before any query.
    ''' </summary>
    Public Sub New()
        If Not [GLOBAL].CONFIG Is Nothing AndAlso Not String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then
            Me.ConnectionString = [GLOBAL].CONFIG.SystemConnectionString
            ' CLS_MAESTRA maps a logical book name to its physical table names; the same lookup is
            ' used again in GetRowBookOrigin and in the report script builders.
            Dim _clsMaestra As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Me.HeaderTableName = _clsMaestra.GetHeaderTableName(BookName)
            Me.DetailTableName = _clsMaestra.GetDetailTableName(BookName)
        End If
    End Sub

    ''' <summary>
    ''' Obtener Objeto
    ''' </summary>
    ''' <returns>Retorna Objeto como DataTable</returns>
    ''' <remarks>
    ''' Fecha: 27/10/2020 12:45
    ''' </remarks>
    Public Function GetEntityObject() As DataTable
        ' Returns every live cycle row as a DataTable. The NUM_DOC > 0 condition hides rows
        ' soft-deleted by Delete, which turns their NUM_DOC negative.
        Try
            Dim dt As DataTable
            dt = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", Me.HeaderTableName), Me.ConnectionString)
            ' An empty result is turned into Nothing rather than an empty table, so callers must
            ' test for Nothing before reading Rows.
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Only the message survives the rewrap, prefixed with class and method, e.g.
            ' "CLS_iCicloAutorizacionesDAL.GetEntityObject: Invalid object name"; the original
            ' exception is not attached as an inner exception.
            Throw New Exception(String.Format("{0}.GetEntityObject: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Obtener Objeto
    ''' </summary>
    ''' <param name="Row">DataRow</param>
    ''' <returns>Objeto Entidad</returns>
    ''' <remarks>
    ''' Fecha: 27/10/2020 8:38
    ''' </remarks>
    Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloAutorizacionesInfo
        ' Maps one header row to the entity object; both lookup methods and both list methods
        ' build their results through this overload.
        Try
            ' A missing row throws here, and the catch below rewraps it, so the caller sees
            ' "CLS_iCicloAutorizacionesDAL.GetEntityObject: No recibí los datos para llenar el
            ' objeto entidad."
            If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")
            Dim oSalida As New CLS_iCicloAutorizacionesInfo
            If Not Row Is Nothing Then
                With oSalida
                    ' Each column is copied only when it is not DBNull, so a null column leaves
                    ' the property at the default set by CLS_iCicloAutorizacionesInfo. Every
                    ' listed column must exist in the row, otherwise the indexer throws and the
                    ' catch rewraps the error. NUM_DOC lands in Id.
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = CType(Row("Num_Doc"), Integer)
                    If Not IsDBNull(Row("Clave")) Then .Clave = CType(Row("Clave"), String)
                    If Not IsDBNull(Row("Nombre")) Then .Nombre = CType(Row("Nombre"), String)
                    If Not IsDBNull(Row("Descripcion")) Then .Descripcion = CType(Row("Descripcion"), String)
                    If Not IsDBNull(Row("DocumentoDigital")) Then .DocumentoDigital = CType(Row("DocumentoDigital"), String)
                    If Not IsDBNull(Row("UsarFiltro")) Then .UsarFiltro = CType(Row("UsarFiltro"), Boolean)
                    If Not IsDBNull(Row("IdFiltro")) Then .IdFiltro = CType(Row("IdFiltro"), Integer)
                    If Not IsDBNull(Row("BookId")) Then .BookId = CType(Row("BookId"), Integer)
                    If Not IsDBNull(Row("Ejecutado")) Then .Ejecutado = CType(Row("Ejecutado"), Boolean)
                    If Not IsDBNull(Row("Supervisor")) Then .Supervisor = CType(Row("Supervisor"), String)
                    If Not IsDBNull(Row("Finalizado")) Then .Finalizado = CType(Row("Finalizado"), Boolean)
                    If Not IsDBNull(Row("NombreDisparador")) Then .NombreDisparador = CType(Row("NombreDisparador"), String)
                    If Not IsDBNull(Row("BookNameCiclo")) Then .BookNameCiclo = CType(Row("BookNameCiclo"), String)
                    If Not IsDBNull(Row("ActualizarCada")) Then .ActualizarCada = CType(Row("ActualizarCada"), Integer)
                    If Not IsDBNull(Row("Pausado")) Then .Pausado = CType(Row("Pausado"), Boolean)
                End With
            End If
            Return oSalida
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.GetEntityObject: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Obtener Objeto
    ''' </summary>
    ''' <param name="Id">Id del documento</param>
    ''' <returns>Objeto Entidad</returns>
    ''' <remarks>
    ''' Fecha: 27/10/2020 8:36
    ''' </remarks>
    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloAutorizacionesInfo
        ' Loads one cycle by document number. The extra NUM_DOC > 0 condition means a negative,
        ' soft-deleted Id never matches. Id is an Integer, so it is formatted into the SQL without
        ' quoting.
        Try
            Dim dt As DataTable
            dt = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id), Me.ConnectionString)
            ' A new, unfilled entity is returned when nothing matches, not Nothing, so callers
            ' must judge "not found" from the entity's own values, such as Id left at its default.
            Dim oSalida As New CLS_iCicloAutorizacionesInfo
            ' Only the first row is mapped; since NUM_DOC identifies the document, at most one row
            ' is expected.
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then oSalida = Me.GetEntityObject(dt.Rows(0))
            Return oSalida
        Catch ex As Exception
            Dim _Message As String = String.Format("{0}.GetEntityObject: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message)
            ' The message is written to the console before being thrown, unlike the other methods,
            ' which only rethrow.
            Console.WriteLine(_Message)
            Throw New Exception(_Message)
        End Try
    End Function
    ''' <remarks>
    ''' Fecha: 20/07/2023 12:02 pm
    ''' </remarks>
    Public Function GetEntityObjectByClaveCiclo(ByVal ClaveCiclo As String) As CLS_iCicloAutorizacionesInfo
        ' Loads a cycle by its Clave. Single quotes in the key are doubled before being placed in
        ' the literal, e.g. O'Brien becomes 'O''Brien'. Like the Id overload, it returns an
        ' unfilled entity when no live row matches.
        Try
            Dim dt As DataTable
            dt = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE Clave = '{1}' AND NUM_DOC > 0", Me.HeaderTableName, Replace(ClaveCiclo, "'", "''")), Me.ConnectionString)
            Dim oSalida As New CLS_iCicloAutorizacionesInfo
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then oSalida = Me.GetEntityObject(dt.Rows(0))
            Return oSalida
        Catch ex As Exception
            ' The rewrapped message is labelled GetEntityObject rather than with this method's
            ' name, so log searches should look for that prefix.
            Throw New Exception(String.Format("{0}.GetEntityObject: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Returns a grid-ready projection of live cycles with a computed Estatus column. Unlike
    ''' GetEntityObject(), an empty result is returned as an empty table rather than Nothing;
    ''' Nothing comes back only when the header table was not resolved.
    ''' </summary>
    Public Function GetCycleList() As DataTable
        Try

            If String.IsNullOrEmpty(Me.HeaderTableName) Then
                Return Nothing
            End If
            ' The CASE treats a null Finalizado as 0. A row with Finalizado null or 0 shows
            ' 'Configuracion Incompleta'; any other value shows 'Configuracion Completada'.
            Return SqlHelper.ExecuteDatatable(String.Format("SELECT Clave,Nombre,Descripcion,DocumentoDigital,Ejecutado,Finalizado, case when ISNULL(Finalizado,0)=0 then 'Configuracion Incompleta' else 'Configuracion Completada' end Estatus FROM {0} WHERE NUM_DOC > 0", Me.HeaderTableName), Me.ConnectionString)

        Catch ex As Exception
            Throw New Exception(String.Format("{0}.GetCycleList: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns only live cycles whose configuration is finished (ISNULL(Finalizado,0)=1), each
    ''' mapped through GetEntityObject(Row). It returns Nothing instead of an empty list when none
    ''' qualify.
    ''' </summary>
    Public Function GetEntityObjectList() As List(Of CLS_iCicloAutorizacionesInfo)
        Try
            Dim _Salida As New List(Of CLS_iCicloAutorizacionesInfo)
            Dim _dt As DataTable
            _dt = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and isnull(Finalizado,0)=1 ", Me.HeaderTableName), Me.ConnectionString)
            If Not _dt Is Nothing AndAlso _dt.Rows.Count > 0 Then
                For Each _dtRow As DataRow In _dt.Rows
                    _Salida.Add(Me.GetEntityObject(_dtRow))
                Next
                Return _Salida
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.GetEntityObjectList: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Lists live cycles, optionally narrowed to one Clave. A Nothing or empty key leaves
    ''' _Parametros blank, so every live cycle is returned. A key adds an AND Clave='...' clause
    ''' with its quotes doubled.
    ''' </summary>
    Public Function GetCycleListObjecy(ByVal ClaveCiclo As String) As List(Of CLS_iCicloAutorizacionesInfo)
        Try

            Dim _Parametros As String = ""
            If String.IsNullOrEmpty(Me.HeaderTableName) Then Return Nothing
            ' Example: ClaveCiclo "C'01" gives _Parametros "AND Clave='C''01'", and the final
            ' WHERE reads "NUM_DOC > 0 AND Clave='C''01'".
            If Not String.IsNullOrEmpty(ClaveCiclo) Then _Parametros = String.Format("AND Clave='{0}'", Replace(ClaveCiclo, "'", "''"))

            Dim dt As DataTable
            dt = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 {1}", Me.HeaderTableName, _Parametros), Me.ConnectionString)
            ' Both an unresolved header table and an empty result produce Nothing, so callers
            ' cannot tell these cases apart from the return value alone.
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim _Salida As New List(Of CLS_iCicloAutorizacionesInfo)
                For Each _Row As DataRow In dt.Rows
                    _Salida.Add(Me.GetEntityObject(_Row))
                Next
                Return _Salida
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("{0}.GetCycleListObjecy: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Insertar
    ''' </summary>
    ''' <returns>Identificador del documento)</returns>
    Public Function Insert(ByVal iCicloEstacionesInfo As CLS_iCicloAutorizacionesInfo) As Integer
        ' Builds one name/value/type triple per stored column of the entity and hands them to the
        ' book layer, which writes the header row. Id is not in the list. The return value is
        ' whatever InsertinBook returns. A Nothing argument throws "No recibí el parámetro
        ' correcto." and is rewrapped with the Insert prefix.
        Try
            If Not iCicloEstacionesInfo Is Nothing Then

                ' The column names in this list must match both the book's columns and the names
                ' read back in GetEntityObject(Row), so adding a field means editing all three
                ' places and the list in Update.
                Dim oFieldValues As New List(Of CoreFoundation.Common.DataLayer.CLS_FieldValues)

                'Campos
                With iCicloEstacionesInfo

                    ' Clave is declared eAlfanumerico while the other strings are eTexto; the
                    ' FieldType tells the book layer how each value is to be treated.
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Clave", .Clave, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eAlfanumerico))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Nombre", .Nombre, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Descripcion", .Descripcion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoDigital", .DocumentoDigital, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    ' The If(x, x, False) form yields the value when it is True and False in every
                    ' other case, so any value that is not True is stored as False. The same
                    ' pattern is used for Ejecutado, Finalizado and Pausado.
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("UsarFiltro", If(.UsarFiltro, .UsarFiltro, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eBooleano))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("IdFiltro", .IdFiltro, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eNumerico))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("BookId", .BookId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eNumerico))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Ejecutado", If(.Ejecutado, .Ejecutado, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eBooleano))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Supervisor", .Supervisor, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Finalizado", If(.Finalizado, .Finalizado, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eBooleano))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("NombreDisparador", .NombreDisparador, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("BookNameCiclo", .BookNameCiclo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ActualizarCada", .ActualizarCada, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eNumerico))
                    oFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Pausado", If(.Pausado, .Pausado, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eBooleano))


                End With

                ' Nothing is passed for the detail records, so only header columns are written.
                Return CoreFoundation.eBOOK.DataLayer.Functions.InsertinBook(BookName, oFieldValues, Nothing, Me.ConnectionString)
            Else
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.Insert: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Actualizar 
    ''' </summary>
    ''' <returns>Identificador del documento)</returns>
    Public Function Update(ByVal iCicloEstacionesInfo As CLS_iCicloAutorizacionesInfo) As Integer
        ' Writes the same column list as Insert, in the same order, onto the existing record
        ' identified by the entity's Id. It returns what UpdateinBook returns. A Nothing argument
        ' throws and is rewrapped with the Update prefix.
        Try
            If Not iCicloEstacionesInfo Is Nothing Then
                Dim _HeaderRecord As New List(Of CoreFoundation.Common.DataLayer.CLS_FieldValues)
                'Campos
                With iCicloEstacionesInfo
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Clave", .Clave, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eAlfanumerico))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Nombre", .Nombre, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Descripcion", .Descripcion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoDigital", .DocumentoDigital, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("UsarFiltro", If(.UsarFiltro, .UsarFiltro, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eBooleano))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("IdFiltro", .IdFiltro, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eNumerico))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("BookId", .BookId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eNumerico))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Ejecutado", If(.Ejecutado, .Ejecutado, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eBooleano))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Supervisor", .Supervisor, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Finalizado", If(.Finalizado, .Finalizado, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eBooleano))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("NombreDisparador", .NombreDisparador, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("BookNameCiclo", .BookNameCiclo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eTexto))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ActualizarCada", .ActualizarCada, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eNumerico))
                    _HeaderRecord.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Pausado", If(.Pausado, .Pausado, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.eBooleano))

                End With

                ' The entity's Id, which GetEntityObject(Row) filled from NUM_DOC, selects the
                ' record to update. Passing Nothing for details again leaves detail rows
                ' untouched.
                Return CoreFoundation.eBOOK.DataLayer.Functions.UpdateinBook(BookName, _HeaderRecord,
                                                                             Nothing,
                                                                             iCicloEstacionesInfo.Id, Me.ConnectionString)
            Else
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.Update: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    Public Function Delete(ByVal Id As Integer) As Integer
        Try
            Return SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", Me.HeaderTableName, Id), Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.Delete: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Scrip para crear triger
    ''' </summary>
    ''' <remarks>
    ''' Fecha: 20/10/2020 4:51 pm
    ''' </remarks>
    Public Function CreateTrigger(ByVal BookId As Integer, ByVal ClaveCiclo As String, ByVal StringFilter As String, ByVal Accion As String) As String
        ' Generates and runs a T-SQL trigger on the source book's header table, fired after each
        ' INSERT. The trigger copies each new positive row into the iCicloIntermedio table, tagged
        ' with the cycle key, source book and document number, and then gives those rows folio
        ' numbers. The trigger name is returned, e.g. book "Facturas" and key "C01" give
        ' Trigger_Facturas_C01.
        Try
            Dim _TriggerName As String = String.Empty
            Dim _FilterSTring As String = String.Empty
            Dim _Script As New Text.StringBuilder
            Dim _Book As CoreFoundation.eBook.EntityObjects.CLS_BookInfo
            Dim _Book2 As CoreFoundation.eBook.EntityObjects.CLS_BookInfo
            Dim _HeaderTable As String
            Dim _BookPaths As String
            Dim _BookIntermedio As Integer = 0
            Dim _BookEstacionesExecuta As Integer = 0


            ' _HeaderTable is the intermediate book's table, which the trigger writes to;
            ' _BookPaths is the station configuration table.
            _HeaderTable = CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloIntermedio", Me.ConnectionString)
            _BookPaths = CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloConfigEstaciones", Me.ConnectionString)

            Dim _BookBAL As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book

            ' _Book2 is the source book whose table receives the trigger, and _Book is the
            ' intermediate book whose Id becomes the folio key.
            _Book2 = _BookBAL.GetBook(BookId)
            _Book = _BookBAL.GetBook("iCicloIntermedio")
            _BookIntermedio = _Book.Id
            ' A book named iCicloBitacora_<ClaveCiclo>, e.g. iCicloBitacora_C01, must already
            ' exist, because its Id is read straight from the lookup result.
            _BookEstacionesExecuta = _BookBAL.GetBook(String.Format("{0}_{1}", "iCicloBitacora", ClaveCiclo)).Id

            ' StringFilter is raw SQL over the inserted row's columns and is appended unchanged,
            ' e.g. "ESTATUS = 1" becomes " AND ESTATUS = 1" in the INSERT INTO #TMP statement.
            If Not String.IsNullOrEmpty(StringFilter) Then
                _FilterSTring = String.Format(" AND {0}", StringFilter)
            End If

            If Not _Book Is Nothing Then
                _TriggerName = String.Format("Trigger_{0}_{1}", _Book2.Name, ClaveCiclo)
                ' Accion is written verbatim before TRIGGER, so "CREATE" makes a new trigger and
                ' "ALTER" replaces an existing one. The trigger name is bracket-quoted, while the
                ' table name from the book info is inserted as is.
                _Script.AppendLine(String.Format("{0} TRIGGER {1} ON {2}", Accion, QuoteIdentifier(_TriggerName), _Book2.HeaderTableName))
                _Script.AppendLine("FOR INSERT")
                _Script.AppendLine("AS")

                _Script.AppendLine("BEGIN TRY")
                _Script.AppendLine("    DECLARE @FECHAENTREGA DATETIME")
                _Script.AppendLine("    DECLARE @CLAVECICLO NVARCHAR(50)")
                _Script.AppendLine("    DECLARE @CVE_BLOQ INT")
                _Script.AppendLine("    DECLARE @NUM_DOC NUMERIC(9,0)")
                _Script.AppendLine("    DECLARE @CLAVEESTACION NVARCHAR(50)")
                _Script.AppendLine("")
                _Script.AppendLine("    SET @NUM_DOC =0")
                ' The intermediate book's id does two jobs inside the trigger: it fills the
                ' CVE_BLOQ column of the copied rows, and it selects the folio counter row in
                ' DBCONF_BLOQ.
                _Script.AppendLine(String.Format("    SET @CVE_BLOQ = {0}", _BookIntermedio))
                _Script.AppendLine("    SET @FECHAENTREGA = GETDATE()")
                ' The cycle key is embedded as a string literal with quotes doubled, so each
                ' cycle's trigger carries its own constant key.
                _Script.AppendLine(String.Format("    SET @CLAVECICLO ='{0}'", Replace(ClaveCiclo, "'", "''")))
                _Script.AppendLine("")
                _Script.AppendLine("    --BOOK ESTACIONES")
                _Script.AppendLine(String.Format("    SELECT @CLAVEESTACION=CLAVE  FROM {0} WHERE NUM_DOC >0 AND CLAVECICLOESTACION =@CLAVECICLO AND ESTACIONINICIO =1", _BookPaths))
                ' The qualifying inserted rows are first copied into #TMP, so the filter from
                ' StringFilter is applied once and the copy below reads a fixed set.
                _Script.AppendLine("	CREATE TABLE #TMP (USUARIO NVARCHAR(50), CVE_BLOQ INT, NUM_DOC NUMERIC(9,0))")
                _Script.AppendLine(String.Format("	INSERT INTO #TMP  SELECT USUARIO,CVE_BLOQ,NUM_DOC FROM INSERTED WHERE NUM_DOC>0 {0}", _FilterSTring))
                _Script.AppendLine("")
                _Script.AppendLine("    /*BOOK INTERMEDIO*/")
                ' Copied rows get NUM_DOC left null. Their FHA_ALTA is the single @FECHAENTREGA
                ' captured at the start, which is how the numbering update below picks out exactly
                ' this batch. BookId takes the source row's CVE_BLOQ, and DocId takes its NUM_DOC.
                _Script.AppendLine(String.Format("    INSERT INTO {0} (Usuario,CVE_BLOQ  ,FHA_ALTA, ClaveCiclo, BookId, DocId)", _HeaderTable))
                _Script.AppendLine("    SELECT USUARIO,@CVE_BLOQ ,@FECHAENTREGA,@CLAVECICLO, CVE_BLOQ,NUM_DOC FROM #TMP WHERE NUM_DOC>0;")
                _Script.AppendLine("")
                _Script.AppendLine("    /*Actualizar NUM_DOC*/")
                ' Folios continue from the counter. @NUM_DOC starts at FOL_ACT - 1, and the UPDATE
                ' form "SET @v = col = @v + 1" numbers rows one by one; MAXDOP 1 keeps it on a
                ' single thread. Example: FOL_ACT 100 with three new rows gives 100, 101, 102 and
                ' stores 103. With no new rows FOL_ACT is written back as 100.
                _Script.AppendLine("    SET @NUM_DOC = ((SELECT TOP 1 FOL_ACT FROM DBCONF_BLOQ WHERE CVE_BLOQ=@CVE_BLOQ AND ESTATUS='A')-1)")
                _Script.AppendLine(String.Format("    UPDATE {0} SET @NUM_DOC = NUM_DOC= @NUM_DOC + 1 WHERE NUM_DOC IS NULL AND FHA_ALTA = @FECHAENTREGA OPTION(MAXDOP 1);", _HeaderTable))
                _Script.AppendLine("    UPDATE DBCONF_BLOQ SET FOL_ACT=@NUM_DOC+1 WHERE CVE_BLOQ=@CVE_BLOQ;")
                _Script.AppendLine("")
                _Script.AppendLine("	DROP TABLE #TMP")
                _Script.AppendLine("")
                _Script.AppendLine("END TRY")
                ' Any failure rolls back the whole transaction, including the INSERT that fired
                ' the trigger, and THROW re-raises it, so the source insert fails too.
                _Script.AppendLine("BEGIN CATCH")
                _Script.AppendLine("    ROLLBACK TRANSACTION;")
                _Script.AppendLine("    THROW;")
                _Script.AppendLine("END CATCH;")

                SqlHelper.ExecuteNonQuery(_Script.ToString, Me.m_ConnectionString)
            End If

            Return _TriggerName
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.CreateTrigger: {1}", "CLS_iCicloAutorizacionesDAL", 0))
        End Try
    End Function

    ''' <summary>
    '''   Validar Clave de estacion
    ''' </summary> 
    ''' <returns>True False</returns>
    ''' <remarks>
    ''' Fecha: 31/10/2020 4:33 pm
    ''' </remarks>
    Public Function ValidateStationKey(ByVal ClaveCiclo As String, ByVal Id As Integer) As Boolean
        ' Returns True when no other live cycle uses the same Clave. Excluding NUM_DOC = Id lets a
        ' cycle keep its own key on update. Example: cycle 7 with key "A" gives True for ("A", 7)
        ' and False for ("A", 0); for a new record 0 excludes nothing, since NUM_DOC > 0 already
        ' applies.
        Try
            Dim _dt As DataTable
            _dt = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE Clave = '{1}' AND NUM_DOC <> {2} and NUM_DOC >0", Me.HeaderTableName, Replace(ClaveCiclo, "'", "''"), Id), Me.ConnectionString)
            If Not _dt Is Nothing AndAlso _dt.Rows.Count > 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.ValidarClaveCiclo: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Validar Trigger
    ''' </summary>
    ''' <remarks>
    ''' Fecha: 31/10/2020 3:46 pm
    ''' </remarks>
    Public Function ValidateTrigger(ByVal BookId As Integer, ByVal ClaveCiclo As String) As Boolean
        ' Reports whether the trigger that CreateTrigger would name for this book and cycle
        ' already exists. The name is built the same way, Trigger_<book name>_<key>, so both must
        ' stay in step. It returns False when the book is not found.
        Try
            Dim _TriggerName As String = String.Empty
            Dim _Script As New Text.StringBuilder
            Dim _Book As CoreFoundation.eBook.EntityObjects.CLS_BookInfo
            Dim _HeaderTable As String

            _HeaderTable = CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloIntermedio", Me.ConnectionString)

            Dim _BookBAL As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book

            _Book = _BookBAL.GetBook(BookId)

            If Not _Book Is Nothing Then
                _TriggerName = String.Format("Trigger_{0}_{1}", _Book.Name, ClaveCiclo)
                ' The name is bracket-quoted first and then has its single quotes doubled, because
                ' it sits inside the string literal passed to OBJECT_ID.
                _Script.AppendLine(String.Format("IF OBJECT_ID('{0}') IS NOT NULL", Replace(QuoteIdentifier(_TriggerName), "'", "''")))
                _Script.AppendLine("BEGIN")
                _Script.AppendLine("	select 1 as Result")
                _Script.AppendLine("END ELSE BEGIN")
                _Script.AppendLine("	select 0 as Result")
                _Script.AppendLine("END")
                Dim _dt As DataTable
                _dt = SqlHelper.ExecuteDatatable(_Script.ToString, Me.ConnectionString)
                ' The script always returns one row with Result 1 or 0. The comparison with "1"
                ' relies on late-bound conversion of the column value, so 1 yields True.
                If _dt.Rows(0)("Result") = "1" Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.ValidateTrigger: {1}", "CLS_iCicloAutorizacionesDAL", 0))
        End Try
    End Function

    Public Function ScriptsResumeTotalDD ()
        Try

            Dim _Script As New Text.StringBuilder
            Dim _BalBook As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            ' The three configuration tables for users, stations and signing groups are resolved
            ' by book name, so the script embeds the physical names current when it is generated.
            Dim _TableUsuarios As String = _BalBook.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
            Dim _TableEstaciones As String = _BalBook.GetHeaderTableName("iCicloConfigEstaciones")
            Dim _TableGrupos As String = _BalBook.GetHeaderTableName("iCicloConfigGruposFirmantes")

            _Script.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
            _Script.AppendLine("DECLARE @CLAVECICLO NVARCHAR(50)")
            _Script.AppendLine("DECLARE @CLAVEESTACION NVARCHAR(50)")
            _Script.AppendLine("DECLARE @ID DECIMAL")
            _Script.AppendLine("DECLARE @PARENTID FLOAT")
            _Script.AppendLine("DECLARE @TOTAL_PENDIENTES INT")
            _Script.AppendLine("DECLARE @TOTAL_FIRMADOS INT")
            _Script.AppendLine("DECLARE @BOOKNAME_PENDIENTES NVARCHAR(50)")
            _Script.AppendLine("DECLARE @BOOKNAME_FIRMADOS NVARCHAR(50)")
            _Script.AppendLine("DECLARE @NOMBRE_ESTACION NVARCHAR(1000)")
            _Script.AppendLine("DECLARE @NOMBRE_CICLO NVARCHAR(1000)")
            _Script.AppendLine("")
            _Script.AppendLine("SET @ID=0")
            _Script.AppendLine("SET @PARENTID =1")
            _Script.AppendLine("SET @TOTAL_PENDIENTES =0")
            _Script.AppendLine("SET @TOTAL_FIRMADOS =0")
            _Script.AppendLine("SET @BOOKNAME_PENDIENTES=''")
            _Script.AppendLine("SET @NOMBRE_ESTACION=''")
            _Script.AppendLine("SET @NOMBRE_CICLO =''")
            _Script.AppendLine("")
            ' #CICLOS holds the flattened cycle/station/group rows for the user. #CATALOGOS
            ' collects the output as a flat tree: label, cycle, station, ID, PARENTID, total and
            ' node type.
            _Script.AppendLine("CREATE TABLE #CICLOS (CLAVECICLO NVARCHAR(50), NOMBRE NVARCHAR(1000), CLAVEESTACION NVARCHAR(50),NOMBRE_ESTACION NVARCHAR(1000) , CLAVEGRUPO NVARCHAR(50))")
            _Script.AppendLine("CREATE TABLE #CATALOGOS (COMPONENTE NVARCHAR(50), CLAVE_CICLO NVARCHAR(50),CLAVE_ESTACION NVARCHAR(50),ID NVARCHAR(50), PARENTID NVARCHAR(50), TOTAL INT, TIPO CHAR(2))")
            _Script.AppendLine("")
            _Script.AppendLine("INSERT INTO #CICLOS")
            ' Cycle, station, group and user are chained by their keys. The WHERE conditions on E,
            ' G and U, together with U.INICIALES, keep only cycles in which the user belongs to a
            ' live signing group of a live station.
            _Script.AppendLine(String.Format("SELECT C.CLAVE, C.NOMBRE,E.CLAVE,E.NOMBRE,G.CLAVEGRUPO  FROM {0} C", HeaderTableName))
            _Script.AppendLine(String.Format("LEFT OUTER JOIN {0} E ON E.CLAVECICLOESTACION =  C.CLAVE ", _TableEstaciones))
            _Script.AppendLine(String.Format("LEFT OUTER JOIN {0} G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE  ", _TableGrupos))
            _Script.AppendLine(String.Format("LEFT OUTER JOIN {0} U ON U.CLAVECICLO = G.CLAVECICLO AND U.CLAVEESTACION = G.CLAVEESTACION AND U.CLAVEGRUPO = G.CLAVEGRUPO ", _TableUsuarios))
            _Script.AppendLine("WHERE C.NUM_DOC >0 AND E.NUM_DOC >0 AND G.NUM_DOC >0 AND U.NUM_DOC >0 AND U.INICIALES =@INICIALES")
            _Script.AppendLine("")

            ' The outer cursor walks distinct cycles; @ID is incremented per cycle (1, 2, 3, and
            ' so on) and becomes that cycle's node ID.
            _Script.AppendLine("DECLARE CICLOS_CURSOR CURSOR FOR ")
            _Script.AppendLine("SELECT DISTINCT CLAVECICLO, NOMBRE  ")
            _Script.AppendLine("FROM #CICLOS ")
            _Script.AppendLine("")
            _Script.AppendLine("OPEN CICLOS_CURSOR ")
            _Script.AppendLine("FETCH NEXT FROM CICLOS_CURSOR INTO @CLAVECICLO,@NOMBRE_CICLO ")
            _Script.AppendLine("")
            _Script.AppendLine("IF @@FETCH_STATUS <> 0 ")
            _Script.AppendLine("    PRINT '<<NONE>>'  ")
            _Script.AppendLine("WHILE @@FETCH_STATUS = 0 ")
            _Script.AppendLine("BEGIN ")
            _Script.AppendLine("		SET @ID = @ID+1")
            ' Each cycle has its own pending and signed books, found by description, e.g.
            ' 'ICICLODOCUMENTOSPENDIENTES_' + key, in active DBCONF_BLOQ rows. DBMAESTRA.TAB_ENC
            ' then gives the physical table.
            _Script.AppendLine("		SELECT @BOOKNAME_PENDIENTES=TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ ='ICICLODOCUMENTOSPENDIENTES_'+ @CLAVECICLO AND ESTATUS='A' )")
            _Script.AppendLine("		SELECT @BOOKNAME_FIRMADOS=TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ ='ICICLODOCUMENTOSFIRMADOS_'+ @CLAVECICLO AND ESTATUS='A' )")
            _Script.AppendLine("")
            ' Dynamic SQL is needed because the table name changes per cycle. The initials are
            ' embedded with quotes doubled, and the count comes back through sp_executesql's
            ' OUTPUT parameter.
            _Script.AppendLine("		SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_PENDIENTES+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+''')' + CHAR(13) ")
            _Script.AppendLine("		EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_PENDIENTES OUTPUT")
            _Script.AppendLine("")
            _Script.AppendLine("		SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_FIRMADOS+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+''')' + CHAR(13) ")
            _Script.AppendLine("		EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_FIRMADOS OUTPUT")
            _Script.AppendLine("")
            ' Cycle node: its label shows pending plus signed, e.g. 3 and 2 give "Name [5]". It
            ' has an empty parent and type 'C'.
            _Script.AppendLine("		INSERT INTO #CATALOGOS VALUES(@NOMBRE_CICLO + ' ['+CAST(@TOTAL_PENDIENTES+@TOTAL_FIRMADOS AS NVARCHAR(50))  +']',@CLAVECICLO,'',CAST(@ID AS NVARCHAR(50)),'',@TOTAL_PENDIENTES+@TOTAL_FIRMADOS,'C')")
            _Script.AppendLine("")
            ' The inner cursor walks the distinct stations of the current cycle only; it is
            ' declared anew on each outer iteration.
            _Script.AppendLine("		DECLARE ESTACIONES_CURSOR CURSOR FOR")
            _Script.AppendLine("		SELECT DISTINCT CLAVEESTACION, NOMBRE_ESTACION")
            _Script.AppendLine("		FROM #CICLOS  WHERE CLAVECICLO =@CLAVECICLO")
            _Script.AppendLine("")
            _Script.AppendLine("		OPEN ESTACIONES_CURSOR  ")
            _Script.AppendLine("		FETCH NEXT FROM ESTACIONES_CURSOR INTO @CLAVEESTACION ,@NOMBRE_ESTACION ")
            _Script.AppendLine("		IF @@FETCH_STATUS <> 0")
            _Script.AppendLine("			PRINT '<<NONE>>'")
            _Script.AppendLine("		WHILE @@FETCH_STATUS = 0")
            _Script.AppendLine("		BEGIN")
            _Script.AppendLine("				SET @TOTAL_PENDIENTES=0")
            _Script.AppendLine("				SET @TOTAL_FIRMADOS=0")
            ' Station IDs are the cycle number plus tenths. @PARENTID starts at 1, so the first
            ' cycle's stations are 1.1, 1.2, and so on, while their PARENTID column holds the
            ' cycle's @ID.
            _Script.AppendLine("				SET @PARENTID = @PARENTID+.1")
            ' Station-level counts add a CLAVEESTACION condition to the same per-user count, so
            ' they cover only that station's documents.
            _Script.AppendLine("				SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_PENDIENTES+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+''' AND CLAVEESTACION='''+@CLAVEESTACION+''')' + CHAR(13) ")
            _Script.AppendLine("				EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_PENDIENTES OUTPUT")
            _Script.AppendLine("")
            _Script.AppendLine("				SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_FIRMADOS +' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+''' AND CLAVEESTACION='''+@CLAVEESTACION+''')' + CHAR(13) ")
            _Script.AppendLine("				EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_FIRMADOS OUTPUT")
            _Script.AppendLine("")
            ' Station node labelled with its own pending-plus-signed total, type 'E', under the
            ' cycle node.
            _Script.AppendLine("				INSERT INTO #CATALOGOS VALUES(@NOMBRE_ESTACION + ' ['+ CAST(@TOTAL_PENDIENTES+ @TOTAL_FIRMADOS AS NVARCHAR(50))+']',@CLAVECICLO,@CLAVEESTACION, CAST(@PARENTID AS NVARCHAR(50)), CAST(@ID AS NVARCHAR(50)),@TOTAL_PENDIENTES+ @TOTAL_FIRMADOS, 'E')")
            ' Two leaf nodes per station carry the separate counts. Station 1.1 gets 1.1.1 for
            ' pending ('DP') and 1.1.2 for signed ('DF'), both with PARENTID 1.1.
            _Script.AppendLine("				INSERT INTO #CATALOGOS VALUES('DOCUMENTOS PENDIENTES ' + '['+ CAST(@TOTAL_PENDIENTES AS NVARCHAR(50)) +']',@CLAVECICLO,@CLAVEESTACION,CAST(@PARENTID AS NVARCHAR(50)) + '.1',CAST(@PARENTID AS NVARCHAR(50)),@TOTAL_PENDIENTES, 'DP')")
            _Script.AppendLine("				INSERT INTO #CATALOGOS VALUES('DOCUMENTOS FIRMADOS ' + '['+ CAST(@TOTAL_FIRMADOS AS NVARCHAR(50))+']',@CLAVECICLO,@CLAVEESTACION,CAST(@PARENTID AS NVARCHAR(50)) + '.2',CAST(@PARENTID AS NVARCHAR(50)),@TOTAL_FIRMADOS,'DF')")

            _Script.AppendLine("			FETCH NEXT FROM ESTACIONES_CURSOR INTO @CLAVEESTACION,@NOMBRE_ESTACION")
            _Script.AppendLine("			END")
            ' Closing and deallocating here is required, because the next cycle declares
            ' ESTACIONES_CURSOR again under the same name.
            _Script.AppendLine("		CLOSE ESTACIONES_CURSOR  ")
            _Script.AppendLine("		DEALLOCATE ESTACIONES_CURSOR ")
            ' After a cycle, @PARENTID jumps to the next whole number, e.g. 1.2 + 1 = 2.2 is cast
            ' to 2. The next cycle's stations then start at 2.1, matching that cycle's @ID of 2.
            _Script.AppendLine("     SET @PARENTID = CAST((@PARENTID+1) AS INT)")
            _Script.AppendLine("     FETCH NEXT FROM CICLOS_CURSOR INTO @CLAVECICLO,@NOMBRE_CICLO  ")
            _Script.AppendLine("     END ")
            _Script.AppendLine("CLOSE CICLOS_CURSOR ")
            _Script.AppendLine("DEALLOCATE CICLOS_CURSOR ")
            _Script.AppendLine("")
            _Script.AppendLine("")
            ' The single result set is the whole tree in insertion order; callers rebuild the
            ' hierarchy from the ID and PARENTID columns.
            _Script.AppendLine("SELECT * FROM #CATALOGOS")
            _Script.AppendLine("")
            _Script.AppendLine("DROP TABLE #CICLOS")
            _Script.AppendLine("DROP TABLE #CATALOGOS")
            Return _Script.ToString

        Catch ex As Exception
            Throw New Exception(String.Format("{0}.ScriptsResumeTotalDD : {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function
    Public Function GetResumenTotal() As DataTable

        Try
            Dim _ReportBal As New CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL
            Dim _ReportInfo As CoreFoundation.eBook.EntityObjects.CLS_ReportInfo
            _ReportInfo = _ReportBal.GetReport("GetResumenTotalDD")

            If _ReportInfo Is Nothing OrElse _ReportInfo.Id <= 0 Then
                Return Nothing
            End If

            Dim _Parameters As New Hashtable
            _Parameters.Add("@INICIALES", [GLOBAL].gUsuario.Iniciales)
            Return SqlHelper.GetTableFromStoredProcedure(_ReportInfo.StoredProcedure, _Parameters, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.GetResumenTotal: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    Public Function ScriptsResumeTotalDDGeneral()
        Try

            Dim _Script As New Text.StringBuilder
            Dim _BalBook As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Dim _TableUsuarios As String = _BalBook.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
            Dim _TableEstaciones As String = _BalBook.GetHeaderTableName("iCicloConfigEstaciones")
            Dim _TableGrupos As String = _BalBook.GetHeaderTableName("iCicloConfigGruposFirmantes")

            _Script.AppendLine("--DECLARE @INICIALES NVARCHAR(50)")
            _Script.AppendLine("--DECLARE @SUPERVISOR BIT")
            _Script.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
            _Script.AppendLine("DECLARE @CLAVECICLO NVARCHAR(50)")
            _Script.AppendLine("DECLARE @CLAVEESTACION NVARCHAR(50)")
            _Script.AppendLine("DECLARE @ID DECIMAL")
            _Script.AppendLine("DECLARE @PARENTID FLOAT")
            _Script.AppendLine("DECLARE @TOTAL_PENDIENTES INT")
            _Script.AppendLine("DECLARE @TOTAL_FIRMADOS INT")
            _Script.AppendLine("DECLARE @TOTAL_FINALIZADOS INT")
            _Script.AppendLine("DECLARE @TOTAL_RECHAZADOS INT")
            _Script.AppendLine("DECLARE @TOTAL_ESCALADOS INT")
            _Script.AppendLine("DECLARE @TOTAL_TRANSFERIDOS INT")
            _Script.AppendLine("DECLARE @TOTAL_VISTOS INT")
            _Script.AppendLine("DECLARE @GRANTOTAL INT")
            _Script.AppendLine("DECLARE @BOOKNAME_PENDIENTES NVARCHAR(50)")
            _Script.AppendLine("DECLARE @BOOKNAME_FIRMADOS NVARCHAR(50)")
            _Script.AppendLine("DECLARE @BOOKNAME_FINALIZADOS NVARCHAR(50)")
            _Script.AppendLine("DECLARE @BOOKNAME_RECHAZADOS NVARCHAR(50)")
            _Script.AppendLine("DECLARE @BOOKNAME_ESCALADOS NVARCHAR(50)")
            _Script.AppendLine("DECLARE @BOOKNAME_TRANSFERENCIAS NVARCHAR(50)")
            _Script.AppendLine("DECLARE @NOMBRE_ESTACION NVARCHAR(1000)")
            _Script.AppendLine("DECLARE @NOMBRE_CICLO NVARCHAR(1000)")
            _Script.AppendLine("DECLARE @BOOKID  INT")
            _Script.AppendLine("")
            _Script.AppendLine("--SET @INICIALES ='LORVAVEX'")
            _Script.AppendLine("--SET @SUPERVISOR =0")
            _Script.AppendLine("SET @ID=0")
            _Script.AppendLine("SET @PARENTID =1")
            _Script.AppendLine("SET @TOTAL_PENDIENTES =0")
            _Script.AppendLine("SET @TOTAL_FIRMADOS =0")
            _Script.AppendLine("SET @TOTAL_RECHAZADOS =0")
            _Script.AppendLine("SET @TOTAL_RECHAZADOS =0")
            _Script.AppendLine("SET @TOTAL_ESCALADOS = 0")
            _Script.AppendLine("SET @TOTAL_TRANSFERIDOS =0")
            _Script.AppendLine("SET @TOTAL_VISTOS = 0")
            _Script.AppendLine("SET @GRANTOTAL=0")
            _Script.AppendLine("SET @BOOKNAME_PENDIENTES=''")
            _Script.AppendLine("SET @BOOKNAME_FIRMADOS=''")
            _Script.AppendLine("SET @BOOKNAME_FINALIZADOS=''")
            _Script.AppendLine("SET @BOOKNAME_RECHAZADOS=''")
            _Script.AppendLine("SET @BOOKNAME_ESCALADOS=''")
            _Script.AppendLine("SET @BOOKNAME_TRANSFERENCIAS =''")
            _Script.AppendLine("SET @NOMBRE_ESTACION=''")
            _Script.AppendLine("SET @NOMBRE_CICLO =''")
            _Script.AppendLine("SET @BOOKID =0")
            _Script.AppendLine("")
            ' #TMP collects one row per finalized document in supervisor mode.
            _Script.AppendLine("CREATE TABLE #TMP (NUM_DOC numeric (9, 0), DocumentoId INT)")
            _Script.AppendLine("CREATE TABLE #CICLOS (CLAVECICLO NVARCHAR(50), NOMBRE NVARCHAR(1000), CLAVEESTACION NVARCHAR(50),NOMBRE_ESTACION NVARCHAR(1000) , CLAVEGRUPO NVARCHAR(50), BOOKID  INT)")
            ' TIPO is widened to CHAR(5) to hold suffixes such as 'DFN', and BOOKID carries the
            ' cycle's book id to every node.
            _Script.AppendLine("CREATE TABLE #CATALOGOS (COMPONENTE NVARCHAR(50), CLAVE_CICLO NVARCHAR(50),CLAVE_ESTACION NVARCHAR(50),ID NVARCHAR(50), PARENTID NVARCHAR(50), TOTAL INT, TIPO CHAR(5), BOOKID  INT)")
            _Script.AppendLine("")
            ' The two branches differ only in the last filter: the signer's initials in the users
            ' table, or the cycle's SUPERVISOR column.
            _Script.AppendLine("IF @SUPERVISOR =0 BEGIN")
            _Script.AppendLine("    INSERT INTO #CICLOS")
            _Script.AppendLine(String.Format("    SELECT C.CLAVE, C.NOMBRE,E.CLAVE,E.NOMBRE,G.CLAVEGRUPO,C.BOOKID  FROM {0} C", HeaderTableName))
            _Script.AppendLine(String.Format("    LEFT OUTER JOIN {0} E ON E.CLAVECICLOESTACION =  C.CLAVE ", _TableEstaciones))
            _Script.AppendLine(String.Format("    LEFT OUTER JOIN {0} G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE  ", _TableGrupos))
            _Script.AppendLine(String.Format("    LEFT OUTER JOIN {0} U ON U.CLAVECICLO = G.CLAVECICLO AND U.CLAVEESTACION = G.CLAVEESTACION AND U.CLAVEGRUPO = G.CLAVEGRUPO ", _TableUsuarios))
            _Script.AppendLine("    WHERE C.NUM_DOC >0 AND E.NUM_DOC >0 AND G.NUM_DOC >0 AND U.NUM_DOC >0 AND U.INICIALES =@INICIALES")
            _Script.AppendLine("END ELSE BEGIN")
            _Script.AppendLine("    INSERT INTO #CICLOS")
            _Script.AppendLine(String.Format("    SELECT C.CLAVE, C.NOMBRE,E.CLAVE,E.NOMBRE,G.CLAVEGRUPO,C.BOOKID  FROM {0} C", HeaderTableName))
            _Script.AppendLine(String.Format("    LEFT OUTER JOIN {0} E ON E.CLAVECICLOESTACION =  C.CLAVE ", _TableEstaciones))
            _Script.AppendLine(String.Format("    LEFT OUTER JOIN {0} G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE  ", _TableGrupos))
            _Script.AppendLine(String.Format("    LEFT OUTER JOIN {0} U ON U.CLAVECICLO = G.CLAVECICLO AND U.CLAVEESTACION = G.CLAVEESTACION AND U.CLAVEGRUPO = G.CLAVEGRUPO ", _TableUsuarios))
            _Script.AppendLine("    WHERE C.NUM_DOC >0 AND E.NUM_DOC >0 AND G.NUM_DOC >0 AND U.NUM_DOC >0  AND C.SUPERVISOR =@INICIALES")
            _Script.AppendLine("END")
            _Script.AppendLine("")
            _Script.AppendLine("DECLARE CICLOS_CURSOR CURSOR FOR ")
            _Script.AppendLine("SELECT DISTINCT CLAVECICLO, NOMBRE,BOOKID  ")
            _Script.AppendLine("FROM #CICLOS ")
            _Script.AppendLine("")
            _Script.AppendLine("OPEN CICLOS_CURSOR ")
            _Script.AppendLine("FETCH NEXT FROM CICLOS_CURSOR INTO @CLAVECICLO,@NOMBRE_CICLO,@BOOKID  ")
            _Script.AppendLine("")
            _Script.AppendLine("IF @@FETCH_STATUS <> 0 ")
            _Script.AppendLine("    PRINT '<<NONE>>'  ")
            _Script.AppendLine("WHILE @@FETCH_STATUS = 0 ")
            _Script.AppendLine("BEGIN ")
            _Script.AppendLine("		SET @ID = @ID+1")
            ' The six per-cycle books are found the same way as in the per-user script. The book
            ' prefix is upper-cased at build time and joined to the cycle key with '_'.
            _Script.AppendLine(String.Format("		SELECT @BOOKNAME_PENDIENTES=TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ ='{0}_'+ @CLAVECICLO AND ESTATUS='A')", "iCicloDocumentosPendientes".ToUpper))
            _Script.AppendLine(String.Format("		SELECT @BOOKNAME_FIRMADOS=TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ ='{0}_'+ @CLAVECICLO AND ESTATUS='A')", "iCicloDocumentosFirmados".ToUpper))
            _Script.AppendLine(String.Format("		SELECT @BOOKNAME_FINALIZADOS=TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ ='{0}_'+ @CLAVECICLO AND ESTATUS='A')", "iCicloDocumentosFinalizados".ToUpper))
            _Script.AppendLine(String.Format("		SELECT @BOOKNAME_RECHAZADOS=TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ ='{0}_'+ @CLAVECICLO AND ESTATUS='A')", "iCicloDocumentosRechazados".ToUpper))
            _Script.AppendLine(String.Format("		SELECT @BOOKNAME_ESCALADOS=TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ ='{0}_'+ @CLAVECICLO AND ESTATUS='A')", "iCicloDocumentosEscalados".ToUpper))
            _Script.AppendLine(String.Format("		SELECT @BOOKNAME_TRANSFERENCIAS=TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ ='{0}_'+ @CLAVECICLO AND ESTATUS='A')", "iCicloDocumentosTransferidos"))
            _Script.AppendLine("")
            _Script.AppendLine("		/*PENDIENTES*/")
            _Script.AppendLine("		IF @SUPERVISOR =0 BEGIN")
            _Script.AppendLine("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_PENDIENTES+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+''')' + CHAR(13) ")
            _Script.AppendLine("		END ELSE BEGIN")
            _Script.AppendLine("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_PENDIENTES+' WHERE NUM_DOC >0)' + CHAR(13) ")
            _Script.AppendLine("		END")
            _Script.AppendLine("")
            _Script.AppendLine("		EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_PENDIENTES OUTPUT")
            _Script.AppendLine("")
            _Script.AppendLine("		/*VISTOS*/")
            _Script.AppendLine("		IF @SUPERVISOR =0 BEGIN")
            ' "Vistos" counts the subset of pending documents whose VISTO flag is 1, with ISNULL
            ' treating a null flag as not seen.
            _Script.AppendLine("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_PENDIENTES+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+''' AND ISNULL(VISTO,0)=1)' + CHAR(13) ")
            _Script.AppendLine("		END ELSE BEGIN")
            _Script.AppendLine("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_PENDIENTES+' WHERE NUM_DOC >0  AND ISNULL(VISTO,0)=1)' + CHAR(13) ")
            _Script.AppendLine("		END")
            _Script.AppendLine("")
            _Script.AppendLine("		EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_VISTOS OUTPUT")
            _Script.AppendLine("")
            _Script.AppendLine("		/*FIRMADOS*/")
            _Script.AppendLine("		IF @SUPERVISOR =0 BEGIN")
            ' Status codes come from CLS_EnumInfo.EstatusDocumentoDigital and are written into the
            ' script as integers when it is built. If the enum changes, the stored script must be
            ' regenerated to match.
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_FIRMADOS+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+'''  AND ISNULL(FINALIZADO,0)=0  AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
            _Script.AppendLine("		END ELSE BEGIN")
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_FIRMADOS+' WHERE NUM_DOC >0 AND ISNULL(FINALIZADO,0)=0  AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
            _Script.AppendLine("		END	 ")
            _Script.AppendLine("")
            _Script.AppendLine("		EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_FIRMADOS OUTPUT")
            _Script.AppendLine("")
            _Script.AppendLine("		/*FINALIZADOS*/")
            _Script.AppendLine("		IF @SUPERVISOR =0 BEGIN")
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_FINALIZADOS+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+'''  AND ISNULL(FINALIZADO,0)=1  AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
            _Script.AppendLine("		        EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_FINALIZADOS  OUTPUT")
            _Script.AppendLine("		END ELSE BEGIN")
            ' In supervisor mode, finalized documents are counted by distinct DocumentoId for this
            ' cycle: grouping with MIN(NUM_DOC) keeps one row per document even when several
            ' finalized rows exist.
            _Script.AppendLine("			SET @SQL = 'INSERT INTO #TMP'+ CHAR(13)")
            _Script.AppendLine("			SET @SQL = @SQL + 'SELECT MIN(NUM_DOC),DocumentoId FROM ' + @BOOKNAME_FINALIZADOS+ CHAR(13)")
            _Script.AppendLine("			SET @SQL = @SQL + 'WHERE NUM_DOC >0 AND ClaveCicloEstacion ='''+@CLAVECICLO+'''' + CHAR(13)")
            _Script.AppendLine("			SET @SQL = @SQL + 'GROUP BY DocumentoId'+ CHAR(13)")
            _Script.AppendLine("			EXECUTE SP_EXECUTESQL @SQL")
            _Script.AppendLine("")
            _Script.AppendLine("			SET @TOTAL_FINALIZADOS = (SELECT COUNT(*) FROM #TMP )")
            _Script.AppendLine("")
            _Script.AppendLine("		END")

            _Script.AppendLine("")
            _Script.AppendLine("		/*RECHAZADOS*/")
            _Script.AppendLine("		IF @SUPERVISOR =0 BEGIN")
            ' Rejected documents need both RECHAZADO = 1 and the Rechazado status code. The
            ' supervisor branch drops only the initials condition.
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_RECHAZADOS+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+'''  AND ISNULL(RECHAZADO,0)=1  AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
            _Script.AppendLine("		END ELSE BEGIN")
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_RECHAZADOS+' WHERE NUM_DOC >0 AND ISNULL(RECHAZADO,0)=1  AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
            _Script.AppendLine("		END")
            _Script.AppendLine("")
            _Script.AppendLine("		EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_RECHAZADOS OUTPUT")
            _Script.AppendLine("")
            _Script.AppendLine("		/*ESCALADOS*/")
            _Script.AppendLine("		IF @SUPERVISOR =0 BEGIN")
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_ESCALADOS+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+''' AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
            _Script.AppendLine("		END ELSE BEGIN")
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_ESCALADOS+' WHERE NUM_DOC >0 AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
            _Script.AppendLine("		END")
            _Script.AppendLine("")
            _Script.AppendLine("		EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_ESCALADOS OUTPUT")
            _Script.AppendLine("")
            _Script.AppendLine("		/*TRANSFERENCIA*/")
            _Script.AppendLine("		IF @SUPERVISOR =0 BEGIN")
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_TRANSFERENCIAS+' WHERE NUM_DOC >0 AND INICIALES = '''+REPLACE(@INICIALES,'''','''''')+''' AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Transferido)))
            _Script.AppendLine("		END ELSE BEGIN")
            _Script.AppendLine(String.Format("			SET @SQL='SET @TOTALTMP= (SELECT COUNT(*) FROM '+@BOOKNAME_TRANSFERENCIAS+' WHERE NUM_DOC >0 AND ISNULL(ESTATUS,0)= {0})' + CHAR(13) ", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Transferido)))
            _Script.AppendLine("		END")
            _Script.AppendLine("")
            _Script.AppendLine("		EXECUTE SP_EXECUTESQL @SQL,N'@TOTALTMP INT OUTPUT',@TOTALTMP = @TOTAL_TRANSFERIDOS OUTPUT")
            _Script.AppendLine("")
            _Script.AppendLine("")
            ' Cycle node: its label shows seen of pending, e.g. 2 seen of 5 gives "Name [2 DE 5]".
            ' It has an empty parent, type 'C', and the cycle's book id.
            _Script.AppendLine("		INSERT INTO #CATALOGOS VALUES(@NOMBRE_CICLO +' [' + CAST(@TOTAL_VISTOS AS NVARCHAR(50))+ ' DE '  +CAST(@TOTAL_PENDIENTES AS NVARCHAR(50))+']',@CLAVECICLO,'',CAST(@ID AS NVARCHAR(50)),'',@GRANTOTAL,'C',@BOOKID)")
            ' Six leaf nodes follow under the cycle, IDs @PARENTID + '.1' to '.6'. Their TIPO is
            ' the SufijosResumen member name, e.g. 'DP'; for the first cycle they are 1.1 to 1.6
            ' with PARENTID 1.
            _Script.AppendLine(String.Format("		INSERT INTO #Catalogos VALUES(" & _
                               "'Pendientes ' + '['+ CAST(@TOTAL_PENDIENTES AS nvarchar(50)) +']',@CLAVECICLO,@CLAVEESTACION,CAST(@PARENTID AS nvarchar(50)) + '.1',CAST(@PARENTID AS nvarchar(50)),@TOTAL_PENDIENTES, '{0}',@BOOKID)", _
               CLS_EnumInfo.SufijosResumen.DP.ToString))
            _Script.AppendLine(String.Format("		INSERT INTO #Catalogos VALUES(" & _
                               "'Firmados ' + '['+ CAST(@TOTAL_FIRMADOS AS nvarchar(50))+']',@CLAVECICLO,@CLAVEESTACION,CAST(@PARENTID AS nvarchar(50)) + '.2',CAST(@PARENTID AS nvarchar(50)),@TOTAL_FIRMADOS,'{0}',@BOOKID)", _
               CLS_EnumInfo.SufijosResumen.DF.ToString))
            _Script.AppendLine(String.Format("		INSERT INTO #CATALOGOS VALUES(" & _
                               "'Transferidos' + '['+ CAST(@TOTAL_TRANSFERIDOS  AS NVARCHAR(50))+']',@CLAVECICLO,@CLAVEESTACION,CAST(@PARENTID AS NVARCHAR(50)) + '.3',CAST(@PARENTID AS NVARCHAR(50)),@TOTAL_TRANSFERIDOS,'{0}',@BOOKID)", _
               CLS_EnumInfo.SufijosResumen.DT.ToString))
            _Script.AppendLine(String.Format("		INSERT INTO #CATALOGOS VALUES(" & _
                               "'Escalados' + '['+ CAST(@TOTAL_ESCALADOS  AS NVARCHAR(50))+']',@CLAVECICLO,@CLAVEESTACION,CAST(@PARENTID AS NVARCHAR(50)) + '.4',CAST(@PARENTID AS NVARCHAR(50)),@TOTAL_ESCALADOS,'{0}',@BOOKID)", _
               CLS_EnumInfo.SufijosResumen.DE.ToString))
            _Script.AppendLine(String.Format("		INSERT INTO #Catalogos VALUES(" & _
                               "'Rechazados ' + '['+ CAST(@TOTAL_RECHAZADOS  AS nvarchar(50))+']',@CLAVECICLO,@CLAVEESTACION,CAST(@PARENTID AS nvarchar(50)) + '.5',CAST(@PARENTID AS nvarchar(50)),@TOTAL_RECHAZADOS,'{0}',@BOOKID)", _
                CLS_EnumInfo.SufijosResumen.DR.ToString))
            _Script.AppendLine(String.Format("		INSERT INTO #Catalogos VALUES(" & _
                               "'Finalizados ' + '['+ CAST(@TOTAL_FINALIZADOS  AS nvarchar(50))+']',@CLAVECICLO,@CLAVEESTACION,CAST(@PARENTID AS nvarchar(50)) + '.6',CAST(@PARENTID AS nvarchar(50)),@TOTAL_FINALIZADOS ,'{0}',@BOOKID)", _
               CLS_EnumInfo.SufijosResumen.DFN.ToString))
            _Script.AppendLine("")
            ' @PARENTID moves to the next whole number, so it stays equal to the next cycle's @ID
            ' and the next set of leaves hangs under it.
            _Script.AppendLine("     SET @PARENTID = CAST((@PARENTID+1) AS INT)")
            _Script.AppendLine("     FETCH NEXT FROM CICLOS_CURSOR INTO @CLAVECICLO,@NOMBRE_CICLO ,@BOOKID  ")
            _Script.AppendLine("     END ")
            _Script.AppendLine("CLOSE CICLOS_CURSOR ")
            _Script.AppendLine("DEALLOCATE CICLOS_CURSOR ")
            _Script.AppendLine("")
            _Script.AppendLine("SELECT * FROM #CATALOGOS")
            _Script.AppendLine("")
            _Script.AppendLine("DROP TABLE #CICLOS")
            _Script.AppendLine("DROP TABLE #CATALOGOS")
            _Script.AppendLine("DROP TABLE #TMP")
            Return _Script.ToString

        Catch ex As Exception
            Throw New Exception(String.Format("{0}.ScriptsResumeTotalDDGeneral : {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Runs the stored procedure registered under the report name "GetResumenTotalDDGeneral",
    ''' passing the user's initials and the Supervisor flag as 1 or 0. It returns Nothing when that
    ''' report is not registered or its Id is not positive.
    ''' </summary>
    Public Function GetResumenTotalGeneral(ByVal Supervisor As Boolean) As DataTable

        Try
            Dim _ReportBal As New CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL
            Dim _ReportInfo As CoreFoundation.eBook.EntityObjects.CLS_ReportInfo
            _ReportInfo = _ReportBal.GetReport("GetResumenTotalDDGeneral")

            If _ReportInfo Is Nothing OrElse _ReportInfo.Id <= 0 Then
                Return Nothing
            End If

            Dim _Parameters As New Hashtable
            _Parameters.Add("@INICIALES", [GLOBAL].gUsuario.Iniciales)
            _Parameters.Add("@SUPERVISOR", If(Supervisor, 1, 0))
            Return SqlHelper.GetTableFromStoredProcedure(_ReportInfo.StoredProcedure, _Parameters, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.GetResumenTotalGeneral: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Fetches the source document row behind a cycle. The cycle is looked up by key through the
    ''' business layer; its DocumentoDigital names the book whose header table is read, and the row
    ''' is selected by NUM_DOC. It returns Nothing when no row matches.
    ''' </summary>
    Public Function GetRowBookOrigin(ByVal ClaveCiclo As String, ByVal NUM_DOC As Integer) As DataRow

        Try
            Dim _clsMaestra As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Dim _BalAutorizacion As New BusinessLayer.CLS_iCicloAutorizacionesBAL
            Dim _EntityCiclo As New CLS_iCicloAutorizacionesInfo
            _EntityCiclo = _BalAutorizacion.GetEntityObjectByClaveCiclo(ClaveCiclo)
            Dim _TableName = _clsMaestra.GetHeaderTableName(_EntityCiclo.DocumentoDigital)

            Dim dt As DataTable
            ' There is no NUM_DOC > 0 condition here, so the row is returned whatever the sign of
            ' the NUM_DOC passed in.
            dt = SqlHelper.ExecuteDatatable(String.Format("SELECT top 1 * FROM {0} WHERE NUM_DOC = {1}", _TableName, NUM_DOC), Me.ConnectionString)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt.Rows(0)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.GetRowBookOrigin: {1}", "CLS_iCicloAutorizacionesDAL", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Drops the cycle's trigger if it exists. The name is built from DocumentoDigital and Clave,
    ''' so DocumentoDigital must equal the book Name CreateTrigger used, or the lookup misses and
    ''' nothing is dropped.
    ''' </summary>
    Public Sub DeleteTrigger(ByVal nCicloInfo As CLS_iCicloAutorizacionesInfo)
        Try
            Dim _TriggerName As String = ""
            Dim _Script As New Text.StringBuilder

            _TriggerName = String.Format("Trigger_{0}_{1}", nCicloInfo.DocumentoDigital, nCicloInfo.Clave)
            ' As in ValidateTrigger, the bracketed name has its quotes doubled for the OBJECT_ID
            ' literal, while the DROP statement uses the bracketed name directly.
            _Script.AppendLine(String.Format("IF OBJECT_ID('{0}') IS NOT NULL", Replace(QuoteIdentifier(_TriggerName), "'", "''")))
            _Script.AppendLine("BEGIN")
            _Script.AppendLine(String.Format("	DROP TRIGGER {0}", QuoteIdentifier(_TriggerName)))
            _Script.AppendLine("END")

            SqlHelper.ExecuteNonQuery(_Script.ToString, ConnectionString)

        Catch ex As Exception
            Throw New Exception(String.Format("{0}.DeleteTrigger: {1}", "CLS_iCicloAutorizacionesDAL", 0))
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a name in square brackets and doubles any closing bracket inside it, e.g.
    ''' Trigger_A]B_C1 becomes [Trigger_A]]B_C1]. This lets the trigger names built above be used in
    ''' DDL and in OBJECT_ID whatever characters the book name or key contain.
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal Name As String) As String
        Return "[" & Name.Replace("]", "]]") & "]"
    End Function

End Class

End Namespace
