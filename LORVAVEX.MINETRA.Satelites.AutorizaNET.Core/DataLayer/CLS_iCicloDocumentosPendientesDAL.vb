Imports System.Text
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL


Namespace DataLayer
''' <summary>
''' Data access for the book of pending documents in a signing cycle: every query reads or writes
''' the header table named in HeaderTableName or resolved through CLS_MAESTRA, and live rows are
''' those with NUM_DOC &gt; 0. Most readers build their SQL text, run it through SqlHelper, and turn
''' each returned row into a CLS_iCicloDocumentosPendientesInfo with GetEntityObject(Row). Insert
''' and Update go through the book functions instead, and every method rethrows failures as a new
''' Exception whose message starts with the class and method name.
''' </summary>
Public Class CLS_iCicloDocumentosPendientesDAL
    ''' <summary>
    ''' Default book name given to each new instance. LoadDigitalDocumentsDP and
    ''' ScriptsDocumentosPendientes also join it to a cycle key as prefix_key, so cycle "C01" gives
    ''' the book "iCicloDocumentosPendientes_C01".
    ''' </summary>
    Public Const m_BookNamePrefix As String = "iCicloDocumentosPendientes"
    ''' <summary>
    ''' Physical table that the SQL readers query. The constructor resolves it from BookName, and
    ''' any method called with a non-empty NewBookName overwrites it. The new value then stays for
    ''' every later call on the same instance, so one call with another book changes where the next
    ''' calls read.
    ''' </summary>
    Public HeaderTableName As String = String.Empty
    ''' <summary>
    ''' Set by the constructor from CONFIG.SystemConnectionString. It stays empty if that setting is
    ''' missing, and every SqlHelper call in this class then gets an empty connection string.
    ''' </summary>
    Public Property ConnectionString As String
    ''' <summary>
    ''' Book name that Insert, Update, Delete and Delete2 use when no NewBookName is given. Delete
    ''' and Delete2 replace it for good when they receive a NewBookName.
    ''' </summary>
    Public Property BookName As String

    ''' <summary>
    ''' Sets BookName and then resolves HeaderTableName from it. The table lookup happens only when
    ''' a system connection string is configured, so without one both ConnectionString and
    ''' HeaderTableName keep their initial values.
    ''' </summary>
    Public Sub New()
        ' A property is still unset while the constructor runs, so this branch puts the prefix
        ' constant into BookName.
        If String.IsNullOrEmpty(BookName) Then
            BookName = m_BookNamePrefix
        End If

        ' The maestra lookup runs only inside this block, which keeps the header table name in
        ' step with the connection that was actually found.
        If CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty(CONFIG.SystemConnectionString) Then
            ConnectionString = CONFIG.SystemConnectionString

            Dim maestraDAL As New CLS_MAESTRA
            ' Translates the logical book name into the header table that all the SELECT, UPDATE
            ' and DELETE texts below interpolate.
            HeaderTableName = maestraDAL.GetHeaderTableName(BookName)
        End If
    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a value can sit inside a quoted SQL literal, for example
    ''' O'Neil becomes O''Neil. Nothing passes through unchanged. Only values placed between quotes
    ''' go through it; integers, table names and the Filtro text do not.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns every live row of the current header table as a raw DataTable, with no mapping to
    ''' entities.
    ''' </summary>
    Public Function GetEntityObject() As DataTable
        Try
            ' The NUM_DOC > 0 filter hides rows that Delete has soft-deleted by negating their
            ' NUM_DOC.
            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                Return dtData
            End If

            ' An empty result is returned as Nothing rather than an empty table, so callers must
            ' check for Nothing before reading Rows.
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Maps one row to an entity, column by column. Every overload and list reader in this class
    ''' funnels its rows through here. A column that is DBNull leaves the entity property at its
    ''' default, while a column missing from the row makes the DataRow indexer throw, and that
    ''' exception is rewrapped below.
    ''' </summary>
    Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloDocumentosPendientesInfo
        Try
            ' A null row fails fast with its own message, which the Catch then prefixes with the
            ' method name.
            If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")
            Dim iCicloDocumentosPendientes As New CLS_iCicloDocumentosPendientesInfo

            If Row IsNot Nothing Then
                With iCicloDocumentosPendientes
                    ' Each column is copied only when it is not DBNull and is converted with the
                    ' VB cast that matches the property type. A value that cannot be converted,
                    ' such as text in Num_Doc, raises an exception that aborts the whole mapping.
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = CInt(Row("Num_Doc"))
                    If Not IsDBNull(Row("FechaEntrega")) Then .FechaEntrega = CDate(Row("FechaEntrega"))
                    If Not IsDBNull(Row("UsuarioFirmante")) Then .UsuarioFirmante = CStr(Row("UsuarioFirmante"))
                    If Not IsDBNull(Row("Iniciales")) Then .Iniciales = CStr(Row("Iniciales"))
                    ' BookId, DocumentoId and OrdenEntrega are read as Double, whereas Insert and
                    ' Update send them tagged as INTEGER fields.
                    If Not IsDBNull(Row("BookId")) Then .BookId = CDbl(Row("BookId"))
                    If Not IsDBNull(Row("DocumentoId")) Then .DocumentoId = CDbl(Row("DocumentoId"))
                    If Not IsDBNull(Row("ClaveCicloEstacion")) Then .ClaveCicloEstacion = CStr(Row("ClaveCicloEstacion"))
                    If Not IsDBNull(Row("ClaveEstacion")) Then .ClaveEstacion = CStr(Row("ClaveEstacion"))
                    If Not IsDBNull(Row("ClaveGrupo")) Then .ClaveGrupo = CStr(Row("ClaveGrupo"))
                    If Not IsDBNull(Row("OrdenEntrega")) Then .OrdenEntrega = CDbl(Row("OrdenEntrega"))
                    If Not IsDBNull(Row("Estatus")) Then .Estatus = CInt(Row("Estatus"))
                    If Not IsDBNull(Row("Visto")) Then .Visto = CBool(Row("Visto"))
                    If Not IsDBNull(Row("FechaVista")) Then .FechaVista = CDate(Row("FechaVista"))
                    If Not IsDBNull(Row("Firmado")) Then .Firmado = CBool(Row("Firmado"))
                    If Not IsDBNull(Row("FechaFirma")) Then .FechaFirma = CDate(Row("FechaFirma"))
                    If Not IsDBNull(Row("FirmaEncriptada")) Then .FirmaEncriptada = CStr(Row("FirmaEncriptada"))
                    If Not IsDBNull(Row("FirmaSuperior")) Then .FirmaSuperior = CBool(Row("FirmaSuperior"))
                    If Not IsDBNull(Row("FirmaMancomunada")) Then .FirmaMancomunada = CBool(Row("FirmaMancomunada"))
                    If Not IsDBNull(Row("ComentarioFirma")) Then .ComentarioFirma = CStr(Row("ComentarioFirma"))
                    If Not IsDBNull(Row("Transferido")) Then .Transferido = CBool(Row("Transferido"))
                    If Not IsDBNull(Row("FechaTransferido")) Then .FechaTransferido = CDate(Row("FechaTransferido"))
                    If Not IsDBNull(Row("TransferidoPor")) Then .TransferidoPor = CStr(Row("TransferidoPor"))
                    If Not IsDBNull(Row("TransferidoA")) Then .TransferidoA = CStr(Row("TransferidoA"))
                    If Not IsDBNull(Row("ComentarioTransferencia")) Then .ComentarioTransferencia = CStr(Row("ComentarioTransferencia"))
                    If Not IsDBNull(Row("TransferidoAGrupo")) Then .TransferidoAGrupo = CStr(Row("TransferidoAGrupo"))
                    If Not IsDBNull(Row("AIniciales")) Then .AIniciales = CStr(Row("AIniciales"))
                    If Not IsDBNull(Row("Rechazado")) Then .Rechazado = CBool(Row("Rechazado"))
                    If Not IsDBNull(Row("FechaRechazado")) Then .FechaRechazado = CDate(Row("FechaRechazado"))
                    If Not IsDBNull(Row("UsuarioRechazo")) Then .UsuarioRechazo = CStr(Row("UsuarioRechazo"))
                    If Not IsDBNull(Row("InicialesRechazo")) Then .InicialesRechazo = CStr(Row("InicialesRechazo"))
                    If Not IsDBNull(Row("ComentarioRechazo")) Then .ComentarioRechazo = CStr(Row("ComentarioRechazo"))
                    If Not IsDBNull(Row("FechaEscalacion")) Then .FechaEscalacion = CDate(Row("FechaEscalacion"))
                    If Not IsDBNull(Row("EscaladoA")) Then .EscaladoA = CStr(Row("EscaladoA"))
                    If Not IsDBNull(Row("Supervisor")) Then .Supervisor = CBool(Row("Supervisor"))
                    If Not IsDBNull(Row("InfoDocumento")) Then .InfoDocumento = CStr(Row("InfoDocumento"))
                    If Not IsDBNull(Row("TransferidoAEstacion")) Then .TransferidoAEstacion = CStr(Row("TransferidoAEstacion"))
                End With
            End If

            Return iCicloDocumentosPendientes
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Loads one pending document by its folio. When no live row has that NUM_DOC, it returns a new
    ''' empty entity rather than Nothing, so callers cannot test the result for Nothing to detect a
    ''' miss.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosPendientesInfo
        Try
            Dim maestraDAL As New CLS_MAESTRA
            ' Passing NewBookName switches HeaderTableName for this call and for every later call
            ' on this instance.
            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)

            ' The Id is an Integer formatted straight into the text. The extra NUM_DOC > 0
            ' condition means a negative Id, such as a soft-deleted folio -42, never matches.
            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), ConnectionString)
            Dim iCicloDocumentosPendientesInfo As New CLS_iCicloDocumentosPendientesInfo

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                ' Only the first row is mapped. NUM_DOC is the folio, so at most one live row is
                ' expected here.
                iCicloDocumentosPendientesInfo = GetEntityObject(dtData.Rows(0))
            End If

            Return iCicloDocumentosPendientesInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Lists the signed documents (Firmado = 1) of one cycle, station and group that are in the
    ''' given status. It returns Nothing, not an empty list, when nothing matches.
    ''' </summary>
    Public Function GetListEntityObjectDP(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Estatus As CLS_EnumInfo.EstatusDocumentoDigital, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)

            ' Rebinding the table here persists on the instance, just as it does in the other
            ' readers that accept NewBookName.
            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            ' The text ends in AND, so the condition added on the next line completes the WHERE
            ' clause. AppendLine adds the line breaks that separate the fragments.
            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND ", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} = '{1}'", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format("AND {0} ='{1}'", "ClaveGrupo", EscapeSql(ClaveGrupo)))
            ' ISNULL(...,0) counts a NULL Firmado as not signed, so rows with no value never pass
            ' the = 1 test.
            query.AppendLine(String.Format("AND ISNULL({0},0) = 1", "Firmado"))
            ' The status enum is sent as its integer value. Because of the ISNULL, a row with a
            ' NULL Estatus matches when the requested status has the value 0.
            query.AppendLine(String.Format("AND ISNULL({0},0) = {1}", "Estatus", CInt(Estatus)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next

                Return listaDocumentosPendientesInfo
            End If

            ' This is reached only when the table is Nothing or empty, and callers then receive
            ' Nothing.
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDP: {0}", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Same cycle, station and group filter as GetListEntityObjectDP, but it selects the unsigned
    ''' rows (Firmado NULL or 0) whose status is EnteradoFirma. It returns Nothing when there are
    ''' none.
    ''' </summary>
    Public Function GetListEntityObjectDPByConfirm(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND ", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} = '{1}'", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format("AND {0} ='{1}'", "ClaveGrupo", EscapeSql(ClaveGrupo)))
            ' The condition is reversed from GetListEntityObjectDP: here a NULL Firmado counts as
            ' unsigned and is included.
            query.AppendLine(String.Format("AND ISNULL({0},0) = 0", "Firmado"))
            query.AppendLine(String.Format("AND ISNULL({0},0) = {1}", "Estatus", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next

                Return listaDocumentosPendientesInfo
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDPByConfirm: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Lists the rows of one cycle, station and group whose status is Transfiriendo, whatever their
    ''' signed flag. It returns Nothing when empty.
    ''' </summary>
    Public Function GetListEntityObjectDPByTranfer(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND ", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} = '{1}'", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format("AND {0} ='{1}'", "ClaveGrupo", EscapeSql(ClaveGrupo)))
            ' No Firmado condition is added here, so signed and unsigned rows in transfer both
            ' come back.
            query.AppendLine(String.Format("AND ISNULL({0},0) = {1}", "Estatus", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next

                Return listaDocumentosPendientesInfo
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDPByTranfer: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Looks up the unsigned row for one document (BookId plus DocumentoId) in a cycle, station and
    ''' group. Despite the name it returns a single entity, or Nothing when no row matches.
    ''' </summary>
    Public Function GetListEntityObjectDP2(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, BookId As Integer, DocumentoId As Integer, Optional NewBookName As String = "") As CLS_iCicloDocumentosPendientesInfo
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New CLS_iCicloDocumentosPendientesInfo

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND ", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format(" And {0} = '{1}' ", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format(" And {0} ='{1}'", "ClaveGrupo", EscapeSql(ClaveGrupo)))
            ' Only unsigned rows (Firmado NULL or 0) qualify, so a document already signed at this
            ' station and group is not returned.
            query.AppendLine(String.Format(" AND ISNULL({0},0) = 0", "Firmado"))
            query.AppendLine(String.Format(" And {0} ={1}", "BookId", BookId))
            query.AppendLine(String.Format(" AND {0} ={1}", "DocumentoId", DocumentoId))


            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                ' Each row overwrites the previous assignment, so when several rows match, the
                ' entity returned comes from the last row in the order the database returned them.
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo = GetEntityObject(Row)
                Next

                Return listaDocumentosPendientesInfo
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDP2: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Lists the rows of a cycle and station, across all groups, that are signed but carry neither
    ''' the FirmaSuperior nor the FirmaMancomunada flag. It returns Nothing when empty.
    ''' </summary>
    Public Function GetListEntityObjectDPByCyCleAndStation(ClaveCiclo As String, ClaveEstacion As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}'", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} = '{1}'", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            ' Firmado must be 1, so NULL and 0 are both excluded.
            query.AppendLine(String.Format("AND ISNULL({0},0) = 1", "Firmado"))
            ' These two conditions keep rows whose FirmaSuperior and FirmaMancomunada flags are
            ' NULL or 0, so any row with either flag set is left out.
            query.AppendLine(String.Format("AND ISNULL({0},0) = 0 ", "FirmaSuperior"))
            query.AppendLine(String.Format("AND ISNULL({0},0) = 0 ", "FirmaMancomunada"))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next

                Return listaDocumentosPendientesInfo
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDPByCyCleAndStation: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per distinct BookId and DocumentoId among the signed, non-superior,
    ''' non-joint rows of a cycle and station. It also echoes the cycle and station keys back as
    ''' constant columns, and it returns Nothing when empty.
    ''' </summary>
    Public Function GetListEntityObjectDPSingle(ClaveCiclo As String, ClaveEstacion As String, Optional NewBookName As String = "") As DataTable
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            query.AppendLine(String.Format("SELECT  DISTINCT {0},", "BookId"))
            query.AppendLine(String.Format("{0},0/*", "DocumentoId"))
            ' After the comment closes, the alias names the zero column Firmas. The cycle and
            ' station arguments are escaped and selected as literal columns named
            ' ClaveCicloEstacion and ClaveEstacion, so every returned row repeats them.
            query.AppendLine(String.Format("COUNT({0}) */ as 'Firmas' ,'{1}'  as {2}, '{3}' as {4}", "DocumentoId", EscapeSql(ClaveCiclo), "ClaveCicloEstacion", EscapeSql(ClaveEstacion), "ClaveEstacion"))
            query.AppendLine(String.Format("FROM {0} WHERE NUM_DOC > 0  AND ", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} = '{1}' ", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format("AND ISNULL({0},0) = 1 ", "Firmado"))
            query.AppendLine(String.Format("AND ISNULL({0},0) = 0 ", "FirmaSuperior"))
            query.AppendLine(String.Format("AND ISNULL({0},0) = 0 ", "FirmaMancomunada"))
            ' Grouping on the two ids yields one row per document, so DISTINCT adds no further
            ' reduction.
            query.AppendLine(String.Format("GROUP BY {0}, {1} ", "BookId", "DocumentoId"))
            ' COUNT(DocumentoId) ignores NULLs, so this HAVING removes the group whose DocumentoId
            ' is NULL and keeps every group with a real id.
            query.AppendLine(String.Format("HAVING COUNT( {0}) >0", "DocumentoId"))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                Return dtData
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDPSingle: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds a list of column/value pairs from the entity and hands it to Functions.InsertinBook
    ''' for NewBookName, or for BookName when NewBookName is empty. It returns whatever integer that
    ''' call yields, and a null entity throws before anything is written.
    ''' </summary>
    Public Function Insert(ByVal iFirmasPendientesInfo As CLS_iCicloDocumentosPendientesInfo, Optional ByVal NewBookName As String = "") As Integer
        Dim resultado As Integer

        Try
            If iFirmasPendientesInfo Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
            Dim fields As New List(Of CLS_FieldValues)

            With iFirmasPendientesInfo
                ' A date with a year of 1900 or earlier is left out of the field list. The default
                ' Date value has year 1, so an unset FechaEntrega is simply not written.
                If .FechaEntrega.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaEntrega", CStr(.FechaEntrega), ModEnums.FieldType.DATETIME))
                ' String properties are always sent, even when they are Nothing. How a Nothing
                ' value is stored depends on InsertinBook.
                fields.Add(New CLS_FieldValues("UsuarioFirmante", CStr(.UsuarioFirmante), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("Iniciales", CStr(.Iniciales), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("BookId", CStr(.BookId), ModEnums.FieldType.INTEGER))
                fields.Add(New CLS_FieldValues("DocumentoId", CStr(.DocumentoId), ModEnums.FieldType.INTEGER))
                fields.Add(New CLS_FieldValues("ClaveCicloEstacion", CStr(.ClaveCicloEstacion), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("ClaveEstacion", CStr(.ClaveEstacion), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("ClaveGrupo", CStr(.ClaveGrupo), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("OrdenEntrega", CStr(.OrdenEntrega), ModEnums.FieldType.INTEGER))
                fields.Add(New CLS_FieldValues("Estatus", CStr(.Estatus), ModEnums.FieldType.INTEGER))
                ' CStr turns a Boolean into "True" or "False", and that text is what the BOOLEAN
                ' field carries.
                fields.Add(New CLS_FieldValues("Visto", CStr(.Visto), ModEnums.FieldType.BOOLEAN))
                If .FechaVista.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaVista", CStr(.FechaVista), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("Firmado", CStr(.Firmado), ModEnums.FieldType.BOOLEAN))
                If .FechaFirma.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaFirma", CStr(.FechaFirma), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("FirmaEncriptada", CStr(.FirmaEncriptada), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("FirmaSuperior", CStr(.FirmaSuperior), ModEnums.FieldType.BOOLEAN))
                fields.Add(New CLS_FieldValues("FirmaMancomunada", CStr(.FirmaMancomunada), ModEnums.FieldType.BOOLEAN))
                fields.Add(New CLS_FieldValues("ComentarioFirma", CStr(.ComentarioFirma), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("Transferido", CStr(.Transferido), ModEnums.FieldType.BOOLEAN))
                If .FechaTransferido.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaTransferido", CStr(.FechaTransferido), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("TransferidoPor", CStr(.TransferidoPor), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("TransferidoA", CStr(.TransferidoA), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("ComentarioTransferencia", CStr(.ComentarioTransferencia), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("TransferidoAGrupo", CStr(.TransferidoAGrupo), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("AIniciales", CStr(.AIniciales), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("Rechazado", CStr(.Rechazado), ModEnums.FieldType.BOOLEAN))
                If .FechaRechazado.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaRechazado", CStr(.FechaRechazado), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("UsuarioRechazo", CStr(.UsuarioRechazo), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("InicialesRechazo", CStr(.InicialesRechazo), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("ComentarioRechazo", CStr(.ComentarioRechazo), ModEnums.FieldType.sTRING))
                If .FechaEscalacion.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaEscalacion", CStr(.FechaEscalacion), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("EscaladoA", CStr(.EscaladoA), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("Supervisor", CStr(.Supervisor), ModEnums.FieldType.BOOLEAN))
                fields.Add(New CLS_FieldValues("InfoDocumento", CStr(.InfoDocumento), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("TransferidoAEstacion", CStr(.TransferidoAEstacion), ModEnums.FieldType.sTRING))
            End With

            ' The empty-name check makes NewBookName win over BookName for this call only; unlike
            ' the readers, Insert does not change any instance field.
            resultado = Functions.InsertinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), fields, Nothing, ConnectionString)

            Return resultado
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Sends the same field list as Insert through Functions.UpdateinBook, keyed by the entity's
    ''' Id. The date columns follow the same rule as in Insert, so an unset date is omitted rather
    ''' than cleared.
    ''' </summary>
    Public Function Update(ByVal iFirmasPendientesInfo As CLS_iCicloDocumentosPendientesInfo, Optional ByVal NewBookName As String = "") As Integer
        Dim resultado As Integer

        Try
            If iFirmasPendientesInfo Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
            Dim fields As New List(Of CLS_FieldValues)

            With iFirmasPendientesInfo
                If .FechaEntrega.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaEntrega", CStr(.FechaEntrega), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("UsuarioFirmante", CStr(.UsuarioFirmante), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("Iniciales", CStr(.Iniciales), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("BookId", CStr(.BookId), ModEnums.FieldType.INTEGER))
                fields.Add(New CLS_FieldValues("DocumentoId", CStr(.DocumentoId), ModEnums.FieldType.INTEGER))
                fields.Add(New CLS_FieldValues("ClaveCicloEstacion", CStr(.ClaveCicloEstacion), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("ClaveEstacion", CStr(.ClaveEstacion), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("ClaveGrupo", CStr(.ClaveGrupo), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("OrdenEntrega", CStr(.OrdenEntrega), ModEnums.FieldType.INTEGER))
                fields.Add(New CLS_FieldValues("Estatus", CStr(.Estatus), ModEnums.FieldType.INTEGER))
                fields.Add(New CLS_FieldValues("Visto", CStr(.Visto), ModEnums.FieldType.BOOLEAN))
                If .FechaVista.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaVista", CStr(.FechaVista), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("Firmado", CStr(.Firmado), ModEnums.FieldType.BOOLEAN))
                If .FechaFirma.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaFirma", CStr(.FechaFirma), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("FirmaEncriptada", CStr(.FirmaEncriptada), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("FirmaSuperior", CStr(.FirmaSuperior), ModEnums.FieldType.BOOLEAN))
                fields.Add(New CLS_FieldValues("FirmaMancomunada", CStr(.FirmaMancomunada), ModEnums.FieldType.BOOLEAN))
                fields.Add(New CLS_FieldValues("ComentarioFirma", CStr(.ComentarioFirma), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("Transferido", CStr(.Transferido), ModEnums.FieldType.BOOLEAN))
                If .FechaTransferido.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaTransferido", CStr(.FechaTransferido), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("TransferidoPor", CStr(.TransferidoPor), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("TransferidoA", CStr(.TransferidoA), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("ComentarioTransferencia", CStr(.ComentarioTransferencia), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("TransferidoAGrupo", CStr(.TransferidoAGrupo), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("AIniciales", CStr(.AIniciales), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("Rechazado", CStr(.Rechazado), ModEnums.FieldType.BOOLEAN))
                If .FechaRechazado.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaRechazado", CStr(.FechaRechazado), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("UsuarioRechazo", CStr(.UsuarioRechazo), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("InicialesRechazo", CStr(.InicialesRechazo), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("ComentarioRechazo", CStr(.ComentarioRechazo), ModEnums.FieldType.sTRING))
                If .FechaEscalacion.Year > 1900 Then fields.Add(New CLS_FieldValues("FechaEscalacion", CStr(.FechaEscalacion), ModEnums.FieldType.DATETIME))
                fields.Add(New CLS_FieldValues("EscaladoA", CStr(.EscaladoA), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("Supervisor", CStr(.Supervisor), ModEnums.FieldType.BOOLEAN))
                fields.Add(New CLS_FieldValues("InfoDocumento", CStr(.InfoDocumento), ModEnums.FieldType.sTRING))
                fields.Add(New CLS_FieldValues("TransferidoAEstacion", CStr(.TransferidoAEstacion), ModEnums.FieldType.sTRING))
            End With

            ' The entity's Id is the NUM_DOC that GetEntityObject(Row) filled from Num_Doc. An
            ' entity created with New and never loaded still carries the default Id.
            resultado = Functions.UpdateinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), fields, Nothing, iFirmasPendientesInfo.Id, ConnectionString)

            Return resultado
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.Update: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Soft delete: it negates the row's NUM_DOC and returns the number of rows the UPDATE
    ''' affected. Every reader here filters NUM_DOC &gt; 0, so the row disappears from all of them.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer
        Try
            ' Unlike the readers, this replaces BookName itself. Later Insert and Update calls on
            ' this instance then target NewBookName as well.
            If Not String.IsNullOrEmpty(NewBookName) Then BookName = NewBookName
            Dim maestraDAL = New CLS_MAESTRA
            HeaderTableName = maestraDAL.GetHeaderTableName(BookName)

            ' NUM_DOC 42 becomes -42. Calling Delete again with Id 42 finds no row and returns 0,
            ' and the @@RowCount from the UPDATE is read back through ExecuteScalar.
            Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString))
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.Delete: {0}", ex.Message))
        End Try
    End Function

    Public Function Delete2(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer
        Try
            If Not String.IsNullOrEmpty(NewBookName) Then BookName = NewBookName
            Dim maestraDAL = New CLS_MAESTRA
            HeaderTableName = maestraDAL.GetHeaderTableName(BookName)

            ' This matches on NUM_DOC alone, with no sign check, so passing a negated folio such
            ' as -42 also removes a row that Delete had already hidden.
            Return CInt(SqlHelper.ExecuteScalar(String.Format("DELETE FROM {0} WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString))
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.Delete2: {0}", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Returns the column layout of the pending-documents grid with no rows. This is the same
    ''' joined shape as LoadDigitalDocumentsDP, with the document-book fields listed in
    ''' ListFieldInfo. It returns Nothing when ListFieldInfo is empty or Nothing.
    ''' </summary>
    Public Function LoadDefault(ByVal BookId As Integer, ByVal ListFieldInfo As List(Of CLS_iCIcloFieldsBookDD_Info), ByVal BookInfo As CLS_BookInfo) As DataTable
        Try
            Dim query As New StringBuilder
            Dim listado As String = ""

            If ListFieldInfo IsNot Nothing AndAlso ListFieldInfo.Count > 0 Then
                For Each fieldDD As CLS_iCIcloFieldsBookDD_Info In ListFieldInfo
                    ' Each field becomes "t2.<NombreBD> As [<Descripcion>] , ". The brackets let a
                    ' description with spaces or accents serve as the column header.
                    listado &= String.Format("t2.{0} As [{1}] , ", fieldDD.NombreBD, fieldDD.Descripcion)
                Next
                ' Dropping the last two characters removes the trailing comma. With fields A/Alpha
                ' and B/Beta the list is "t2.A As [Alpha] , t2.B As [Beta] ", and the trailing
                ' space is harmless.
                listado = listado.Substring(0, listado.Length - 2)

                query.AppendLine("select t1.NUM_DOC As Folio, t1.FechaEntrega, t1.BookId , t1.DocumentoId, t1.ClaveCicloEstacion, t1.ClaveEstacion, t1.ClaveGrupo,")
                query.AppendLine(String.Format("{0}", listado))
                query.AppendLine(", t1.Visto , t1.FechaVista , t1.Firmado , t1.FechaFirma, isnull(t1.FirmaSuperior,0) as FirmaSuperior, isnull(t1.FirmaMancomunada,0) as FirmaMancomunada, t1.Transferido, t1.TransferidoA,t1.TransferidoPor")
                query.AppendLine(String.Format("from {0} t1 ", HeaderTableName))
                query.AppendLine(String.Format("left outer join {0} t2 on t2.CVE_BLOQ = t1.BookId and t2.NUM_DOC = t1.DocumentoId ", BookInfo.HeaderTableName))
                ' The condition 1>2 is never true, so the statement returns an empty table that
                ' still carries every column name and type.
                query.AppendLine("where t1.NUM_DOC >0  and t2.NUM_DOC >0 and 1>2")

                ' The document book is joined through BookInfo.HeaderTableName: CVE_BLOQ must
                ' equal the row's BookId and NUM_DOC its DocumentoId.
                Return SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.LoadDefault: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds the pending-documents grid for one cycle: each pending row is joined to its document,
    ''' station and group, with the status shown as text. Supervisors see every signer's rows plus a
    ''' Firmante column, while anyone else sees only the rows whose Iniciales equal
    ''' gUsuario.Iniciales. It returns Nothing when ListFieldInfo is empty or Nothing.
    ''' </summary>
    Public Function LoadDigitalDocumentsDP(ClaveCiclo As String, BookInfo As CLS_BookInfo, ListFieldInfo As List(Of CLS_iCIcloFieldsBookDD_Info), Supervisor As Boolean) As DataTable
        Try
            Dim maestraDAL As New CLS_MAESTRA
            Dim funcionesDal As New CLS_FuncionesDAL
            Dim query As New StringBuilder
            ' The pending book is resolved per cycle as prefix_ClaveCiclo rather than taken from
            ' HeaderTableName, so this method ignores the instance's current table.
            Dim BookPendientes As String = maestraDAL.GetHeaderTableName(String.Format("{0}_{1}", m_BookNamePrefix, ClaveCiclo))
            Dim BookEstaciones As String = maestraDAL.GetHeaderTableName("iCicloConfigEstaciones")
            Dim BookGrupos As String = maestraDAL.GetHeaderTableName("iCicloConfigGruposFirmantes")
            Dim listado As String = ""

            If ListFieldInfo IsNot Nothing AndAlso ListFieldInfo.Count > 0 Then
                For Each fieldDD As CLS_iCIcloFieldsBookDD_Info In ListFieldInfo
                    ' Fields marked as Titulo are skipped, so the listado holds only the non-title
                    ' document fields.
                    If Not fieldDD.Titulo Then
                        listado &= String.Format("t2.{0} As [{1}] , ", fieldDD.NombreBD, fieldDD.Descripcion)
                    End If
                Next
                ' When every field is a title the list stays empty, and both the trim and the
                ' inserted line further down are skipped, so the SELECT still has valid commas.
                If listado.Length > 0 Then listado = listado.Substring(0, listado.Length - 2)

                query.AppendLine("select t1.NUM_DOC As Folio, t1.FechaEntrega,")
                ' Only supervisors get the signer's initials as a Firmante column, because only
                ' they see rows from several signers.
                If Supervisor Then
                    query.AppendLine(String.Format("t1.{0} AS Firmante,", "Iniciales"))
                End If
                query.AppendLine("t1.BookId, t1.DocumentoId,t1.ClaveCicloEstacion , t1.ClaveEstacion,E.Nombre  as Estacion, t1.ClaveGrupo, G.Nombre as Grupo,")
                If listado.Length > 0 Then query.AppendLine(String.Format("{0},", listado))
                ' Each WHEN maps an enum value to the label from StringEstatus, and the label is
                ' placed inside single quotes without escaping. Any status not listed falls to
                ' ELSE '' on the closing line.
                query.AppendLine(String.Format("case when t1.Estatus= {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnProceso), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnProceso)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Firmado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Cancelado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Cancelado)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Transferido), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Transferido)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Recibido_Transferencia), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Recibido_Transferencia)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                query.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Escalado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
                ' The CASE output takes the name Estatus, replacing the numeric column in the
                ' grid.
                query.AppendLine("else '' end as Estatus,")
                query.AppendLine(String.Format("t1.{0} , t1.{1},", "Visto", "FechaVista"))
                query.AppendLine(String.Format("t1.{0} , t1.{1}, t1.{2},", "Firmado", "FechaFirma", "ComentarioFirma"))
                query.AppendLine(String.Format("isnull(t1.{0},0) as {1}, isnull(t1.{2},0) as {3},", "FirmaSuperior", "FirmaSuperior", "FirmaMancomunada", "FirmaMancomunada"))
                query.AppendLine(String.Format("isnull(t1.{0},0) as {1},t1.{2},t1.{3},t1.{4},t1.{5},", "Transferido", "Transferido", "FechaTransferido", "TransferidoA", "TransferidoPor", "ComentarioTransferencia"))
                query.AppendLine(String.Format("isnull(t1.{0},0) as {1},t1.{2}, t1.{3} as RechazadoPor,t1.{4},", "Rechazado", "Rechazado", "FechaRechazado", "UsuarioRechazo", "ComentarioRechazo"))
                query.AppendLine(String.Format("t1.{0},", "FechaEscalacion"))
                query.AppendLine(String.Format("t1.{0}", "EscaladoA"))
                query.AppendLine(String.Format("from {0} t1 ", BookPendientes))
                ' The ids link each pending row to its document in the book given by BookInfo:
                ' CVE_BLOQ must equal the row's BookId and NUM_DOC its DocumentoId.
                query.AppendLine(String.Format("left outer join {0} t2 on t2.CVE_BLOQ = t1.BookId and t2.NUM_DOC = t1.DocumentoId ", BookInfo.HeaderTableName))
                ' COLLATE DATABASE_DEFAULT on both sides lets the station keys compare even when
                ' the two tables' columns were created with different collations.
                query.AppendLine(String.Format("left outer join {0} E on E.Clave COLLATE DATABASE_DEFAULT = t1.ClaveEstacion COLLATE DATABASE_DEFAULT and E.ClaveCicloEstacion COLLATE DATABASE_DEFAULT = t1.ClaveCicloEstacion COLLATE DATABASE_DEFAULT", BookEstaciones))
                query.AppendLine(String.Format("left outer join {0} G on G.ClaveCiclo = E.ClaveCicloEstacion and G.ClaveEstacion = E.Clave and G.ClaveGrupo =t1.ClaveGrupo ", BookGrupos))
                ' Requiring NUM_DOC > 0 on t2, E and G also drops every row that had no match in
                ' those joins, since a NULL NUM_DOC fails the test. The outer joins therefore act
                ' as inner joins.
                query.AppendLine("where t1.NUM_DOC >0  and t2.NUM_DOC >0 and E.NUM_DOC  >0 and G.NUM_DOC >0")

                ' Non-supervisors are restricted to their own rows through gUsuario.Iniciales,
                ' escaped for the quoted literal.
                If Not Supervisor Then
                    query.AppendLine(String.Format("AND t1.Iniciales='{0}'", EscapeSql(gUsuario.Iniciales)))
                End If

                ' Sorting by folio and then by status keeps the grid order stable across loads.
                query.AppendLine("order by t1.NUM_DOC, t1.Estatus")

                Return SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.LoadDigitalDocumentsDP: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns the folio (NUM_DOC) of the first live row for this document, cycle, station and
    ''' group whose status is EnProceso.
    ''' </summary>
    Public Function ValidateDocumentPending(ByVal BookId As Integer, ByVal DocumentoId As Integer, ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Optional NewBookName As String = "") As Integer
        Try
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)
            Dim query As New StringBuilder

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)

            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName))
            query.AppendLine(String.Format("AND {0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} ='{1}' ", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format("AND {0} ='{1}' ", "ClaveGrupo", EscapeSql(ClaveGrupo)))
            query.AppendLine(String.Format("AND {0} ={1} ", "BookId", BookId))
            query.AppendLine(String.Format("AND {0} = {1} ", "DocumentoId", DocumentoId))
            ' Estatus is compared without ISNULL here, so a row with a NULL status never matches.
            query.AppendLine(String.Format("AND Estatus ={0}", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnProceso)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                ' When several rows match, only the first one returned by the database supplies
                ' the folio.
                Return CInt(dtData.Rows(0)("NUM_DOC"))
            End If

            ' In an Integer function Nothing becomes 0, so callers receive 0 when no row is in
            ' process. Real folios are always positive because of the NUM_DOC > 0 filter.
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.ValidateDocumentPending: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Lists the unsigned rows of a whole cycle, across every station and group, that are in the
    ''' given status. It returns Nothing when empty.
    ''' </summary>
    Public Function GetListEntityObjectDR(ClaveCiclo As String, Estatus As CLS_EnumInfo.EstatusDocumentoDigital, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND ", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            ' A NULL Firmado counts as unsigned, and a NULL Estatus matches when the requested
            ' status is 0.
            query.AppendLine(String.Format("AND ISNULL({0},0) = 0", "Firmado"))
            query.AppendLine(String.Format("AND ISNULL({0},0) = {1}", "Estatus", CInt(Estatus)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next

                Return listaDocumentosPendientesInfo
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDR: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Finds the live row for one signer (Iniciales) on one document of a cycle, station and group,
    ''' in any status. When there is no match it returns a new empty entity rather than Nothing.
    ''' </summary>
    Public Function GetEntityObject(ClaveCicloEstacion As String, ClaveEstacion As String, ClaveGrupo As String, Iniciales As String, DocumentoId As Integer, Optional NewBookName As String = "") As CLS_iCicloDocumentosPendientesInfo
        Try

            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)

            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName))
            query.AppendLine(String.Format("AND {0} ='{1}' AND {2} = '{3}'", "ClaveCicloEstacion", EscapeSql(ClaveCicloEstacion), "ClaveEstacion", EscapeSql(ClaveEstacion)))
            ' DocumentoId is matched without BookId, so ids that repeat across document books can
            ' collide in this lookup.
            query.AppendLine(String.Format("AND {0} ='{1}' AND {2}  ='{3}' AND {4} = {5}", "ClaveGrupo", EscapeSql(ClaveGrupo), "Iniciales", EscapeSql(Iniciales), "DocumentoId", DocumentoId))


            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)
            Dim listaDocumentosPendientesInfo As New CLS_iCicloDocumentosPendientesInfo

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                listaDocumentosPendientesInfo = GetEntityObject(dtData.Rows(0))
            End If

            ' Only the first matching row is mapped; any further rows are ignored.
            Return listaDocumentosPendientesInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Lists the rows of one cycle, station and group that are flagged Rechazado and whose status
    ''' is EnteradoRechazo. It returns Nothing when empty.
    ''' </summary>
    Public Function GetListEntityObjectDRByConfirm(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND ", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} = '{1}'", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format("AND {0} ='{1}'", "ClaveGrupo", EscapeSql(ClaveGrupo)))
            ' A NULL Rechazado counts as 0, so only rows with the flag explicitly set to 1 pass.
            query.AppendLine(String.Format("AND ISNULL({0},0) = 1", "Rechazado"))
            query.AppendLine(String.Format("AND ISNULL({0},0) = {1}", "Estatus", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString(), ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next

                Return listaDocumentosPendientesInfo
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDRByConfirm: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns every Pendiente row for a document (BookId plus DocumentoId) in a cycle and station,
    ''' across all groups. An empty match gives an empty list rather than Nothing.
    ''' </summary>
    Public Function ValidateDocumentPending2(ByVal BookId As Integer, ByVal DocumentoId As Integer, ClaveCiclo As String, ClaveEstacion As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)
            Dim query As New StringBuilder

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)

            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName))
            query.AppendLine(String.Format("AND {0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} ='{1}' ", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format("AND {0} ={1} ", "BookId", BookId))
            query.AppendLine(String.Format("AND {0} = {1} ", "DocumentoId", DocumentoId))
            ' The status is compared directly, so a row with a NULL Estatus is not treated as
            ' Pendiente.
            query.AppendLine(String.Format("AND {0} ={1}", "Estatus", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next
            End If

            ' Unlike most list readers here, this one always returns a list object, so Count can
            ' be read without a Nothing check.
            Return listaDocumentosPendientesInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.ValidateDocumentPending2: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns the pending rows of this cycle for the document in PendienteInfo, joined with that
    ''' document's own row, and narrowed further by the caller's SQL condition in Filtro. The result
    ''' is an empty list when nothing matches.
    ''' </summary>
    Public Function ValidateRuleToDocument(CicloInfo As CLS_iCicloAutorizacionesInfo, PendienteInfo As CLS_iCicloDocumentosPendientesInfo, Filtro As String) As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim maestraDAL = New CLS_MAESTRA
            ' CicloInfo.DocumentoDigital names the document book. Its header table becomes the O
            ' side of the join, while the pending side is the instance's current HeaderTableName.
            Dim htmlDocumentoDigital As String = maestraDAL.GetHeaderTableName(CicloInfo.DocumentoDigital)
            Dim query As New StringBuilder
            Dim listaPendientes As New List(Of CLS_iCicloDocumentosPendientesInfo)
            query.AppendLine("SELECT T.*")
            query.AppendLine("FROM")
            query.AppendLine(String.Format("{0} O", htmlDocumentoDigital))
            ' Because the WHERE clause tests T columns, O rows with no pending match are dropped,
            ' and the outer join behaves as an inner join.
            query.AppendLine(String.Format("LEFT OUTER JOIN {0} T ON T.{1} = O.NUM_DOC", HeaderTableName, "DocumentoId"))
            query.AppendLine(String.Format("WHERE T.{0} ='{1}'", "ClaveCicloEstacion", EscapeSql(CicloInfo.Clave)))
            ' Filtro is appended as raw SQL after AND. It must be a non-empty boolean expression
            ' over O or T, such as "T.Firmado = 1", otherwise the statement is incomplete. The
            ' DocumentoId is formatted from a Double property.
            query.AppendLine(String.Format("AND T.NUM_DOC>0 AND T.{0} ={1} AND O.NUM_DOC ={2} AND  {3}", "DocumentoId", PendienteInfo.DocumentoId, PendienteInfo.DocumentoId, Filtro))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                ' The loop variable has no declared type, so each row reaches GetEntityObject
                ' through late binding and takes the DataRow overload at run time.
                For Each item In dt.Rows
                    listaPendientes.Add(GetEntityObject(item))
                Next
            End If

            Return listaPendientes
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.ValidateRuleToDocument: {0}", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Reports whether the book named BookCycle has at least one live row for the cycle key. It
    ''' reads through that book's own table rather than HeaderTableName.
    ''' </summary>
    Public Function ValidateActiveCycle(BookCycle As String, ClaveCiclo As String) As Boolean
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            ' This local variable hides the BookName property inside this method, and it holds a
            ' resolved table name rather than a book name.
            Dim BookName As String = maestraDAL.GetHeaderTableName(BookCycle)

            query.AppendLine("SELECT *")
            query.AppendLine("FROM")
            query.AppendLine(String.Format("{0}", BookName))
            query.AppendLine(String.Format("WHERE NUM_DOC > 0 AND {0}='{1}'", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))

            Dim dt As DataTable = SqlHelper.ExecuteDatatable(query.ToString(), ConnectionString)

            ' The whole matching set is fetched only to test Rows.Count; a single row is enough to
            ' return True.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.ValidateActiveCycle: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Lists the rows of a cycle, station and group whose Estatus is exactly 0. It returns an empty
    ''' list, never Nothing, when there are none.
    ''' </summary>
    Public Function GetEntityObject(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)

            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName))
            query.AppendLine(String.Format("AND {0} ='{1}' AND {2} = '{3}'", "ClaveCicloEstacion", EscapeSql(ClaveCiclo), "ClaveEstacion", EscapeSql(ClaveEstacion)))
            ' The literal 0 is compared without ISNULL, so rows with a NULL Estatus are not
            ' included.
            query.AppendLine(String.Format("AND {0} ='{1}' AND {2}={3}", "ClaveGrupo", EscapeSql(ClaveGrupo), "Estatus", 0))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString(), ConnectionString)
            Dim lista As New List(Of CLS_iCicloDocumentosPendientesInfo)
            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    lista.Add(GetEntityObject(Row))
                Next
            End If
            Return lista
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Produces, without running it, a T-SQL script that builds and executes the same kind of
    ''' pending-documents query as LoadDigitalDocumentsDP. The script resolves every table name on
    ''' the server at run time. The function has no declared return type, so the upper-cased text is
    ''' returned as Object.
    ''' </summary>
    Public Function ScriptsDocumentosPendientes(ClaveCiclo As String)
        Try
            Dim funcionesDal As New CLS_FuncionesDAL
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim bookUsuarios = maestraDAL.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
            Dim bookEstaciones As String = maestraDAL.GetHeaderTableName("iCicloConfigEstaciones")
            Dim bookGrupos As String = maestraDAL.GetHeaderTableName("iCicloConfigGruposFirmantes")
            Dim bookCamposDD = maestraDAL.GetHeaderTableName("iCicloFieldsBookDD")
            Dim bookAutorizaciones As String = maestraDAL.GetHeaderTableName("iCicloAutorizaciones")

            ' @INICIALES is referenced further down but not declared in this text, so the script
            ' runs only where that name already exists, for example as a parameter called
            ' @INICIALES, which both GetDocumentosPendientes overloads supply.
            query.AppendLine("DECLARE @CLAVE_CICLO NVARCHAR(50)")
            query.AppendLine("--DECLARE @INICIALES NVARCHAR(50)")
            query.AppendLine("DECLARE @NOMBRE_SUPERVISOR NVARCHAR(50)")
            query.AppendLine("DECLARE @SUPERVISOR BIT")
            query.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
            query.AppendLine("DECLARE @TITULO BIT")
            query.AppendLine("DECLARE @FILTRO AS NVARCHAR(200)")
            query.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
            query.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
            query.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
            query.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
            query.AppendLine("DECLARE @BOOKESTACIONES NVARCHAR(50)")
            query.AppendLine("DECLARE @BOOKGRUPOS NVARCHAR(50)")
            query.AppendLine("DECLARE @BOOKNAME_PENDIENTES NVARCHAR(50)")
            query.AppendLine("DECLARE @BOOKNAME_DD NVARCHAR(50)")
            query.AppendLine("")
            ' The cycle key is embedded as an escaped literal. The final ToUpper also upper-cases
            ' this value inside the returned script.
            query.AppendLine(String.Format("SET @CLAVE_CICLO='{0}'", EscapeSql(ClaveCiclo)))
            query.AppendLine("--SET @INICIALES ='LORVAVEX'")
            query.AppendLine("SET @SUPERVISOR =0")
            query.AppendLine("SET @NOMBRE =''")
            query.AppendLine("SET @DESCRIPCION =''")
            query.AppendLine("SET @LISTACAMPOS=''")
            query.AppendLine("SET @SQL =''")
            query.AppendLine("SET @BOOKDD=''")
            query.AppendLine("SET @BOOKNAME_PENDIENTES=''")
            query.AppendLine("SET @NOMBRE_SUPERVISOR =''")
            query.AppendLine("")

            ' From the authorizations book this reads the cycle's supervisor name and the name of
            ' its digital-document book, matching the cycle key against CLAVE.
            query.AppendLine(String.Format("SELECT @NOMBRE_SUPERVISOR= SUPERVISOR, @BOOKDD= DOCUMENTODIGITAL  FROM {0} WHERE NUM_DOC >0  AND CLAVE =@CLAVE_CICLO", bookAutorizaciones))
            query.AppendLine("")

            ' Each table name is resolved by looking up the first active (ESTATUS 'A') block whose
            ' description matches in DBCONF_BLOQ, then reading its TAB_ENC from DBMAESTRA.
            query.AppendLine("SET @BOOKNAME_DD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ = @BOOKDD AND ESTATUS='A' ))")
            query.AppendLine("SET @BOOKESTACIONES = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGESTACIONES' AND ESTATUS='A' ))")
            query.AppendLine("SET @BOOKGRUPOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGGRUPOSFIRMANTES' AND ESTATUS='A' ))")
            ' The pending book is prefix_ + cycle key, the same naming rule that
            ' LoadDigitalDocumentsDP applies on the client side.
            query.AppendLine(String.Format("SET @BOOKNAME_PENDIENTES = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='{0}_'+ @CLAVE_CICLO AND ESTATUS='A' ))", m_BookNamePrefix))
            query.AppendLine("")

            ' The caller counts as supervisor when the supplied initials equal the supervisor name
            ' read from the authorizations book.
            query.AppendLine("IF @INICIALES = @NOMBRE_SUPERVISOR BEGIN")
            query.AppendLine("	 SET @SUPERVISOR =1")
            query.AppendLine("END")
            query.AppendLine("")
            ' The cursor walks the cycle's field definitions to build the column list that
            ' LoadDigitalDocumentsDP builds in VB from ListFieldInfo.
            query.AppendLine("DECLARE #CAMPOS_CURSOR CURSOR FOR ")
            query.AppendLine("   SELECT NOMBREBD , DESCRIPCION, TITULO")
            query.AppendLine(String.Format("   FROM {0}", bookCamposDD))
            query.AppendLine("    WHERE NUM_DOC >0 AND CLAVECICLO = @CLAVE_CICLO")
            query.AppendLine("    OPEN #CAMPOS_CURSOR")
            query.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO @NOMBRE, @DESCRIPCION, @TITULO")
            query.AppendLine("")
            ' When the cursor returns no fields, the script prints a marker and leaves
            ' @LISTACAMPOS empty.
            query.AppendLine("    IF @@FETCH_STATUS <> 0")
            query.AppendLine("        PRINT '<<NONE>>'")
            query.AppendLine("    WHILE @@FETCH_STATUS = 0 ")
            query.AppendLine("    BEGIN ")
            ' Title fields are skipped as in LoadDigitalDocumentsDP. The first field is written
            ' without a leading comma and every later one is prefixed by a comma, so the list
            ' never starts with a separator.
            query.AppendLine("		IF ISNULL(@TITULO,0) =0 BEGIN")
            query.AppendLine("		    IF @LISTACAMPOS='' BEGIN")
            query.AppendLine("			    SET @LISTACAMPOS= 'T2.' +@NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
            query.AppendLine("		    END ELSE BEGIN")
            query.AppendLine("			    SET @LISTACAMPOS= @LISTACAMPOS + ',T2.'+ @NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
            query.AppendLine("		    END")
            query.AppendLine("		END")
            query.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO  @NOMBRE, @DESCRIPCION, @TITULO ")
            query.AppendLine("    END")
            query.AppendLine("CLOSE #CAMPOS_CURSOR")
            query.AppendLine("DEALLOCATE #CAMPOS_CURSOR")
            query.AppendLine("")
            ' @SQL is assembled piece by piece, and CHAR(13) puts each fragment on its own line in
            ' the generated statement.
            query.AppendLine("SET @SQL = 'SELECT T1.NUM_DOC AS FOLIO, T1.FECHAENTREGA,'+ CHAR(13)")
            ' Only for supervisors is the FIRMANTE column added, mirroring the Supervisor branch
            ' of LoadDigitalDocumentsDP.
            query.AppendLine("IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
            query.AppendLine("	SET @SQL = @SQL + 'T1.INICIALES AS FIRMANTE,'+ CHAR(13)")
            query.AppendLine("END")
            query.AppendLine("")
            query.AppendLine("SET @SQL = @SQL + 'T1.BOOKID, T1.DOCUMENTOID,T1.CLAVECICLOESTACION , T1.CLAVEESTACION,E.NOMBRE  AS ESTACION, T1.CLAVEGRUPO, G.NOMBRE AS GRUPO,'+ CHAR(13)")
            query.AppendLine("IF ISNULL(@LISTACAMPOS,'')<>'' BEGIN")
            ' The trailing comma joins the field list to the CASE column that follows, and UPPER
            ' makes the aliases upper case.
            query.AppendLine("	SET @SQL = @SQL + UPPER (@LISTACAMPOS +',')")
            query.AppendLine("END")

            ' Inside the outer string literal, doubled quotes produce single quotes in @SQL, so
            ' the label ends up quoted in the dynamic CASE.
            query.AppendLine(String.Format("SET @SQL = @SQL + 'CASE WHEN T1.ESTATUS= {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnProceso), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnProceso)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Firmado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Cancelado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Cancelado)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Transferido), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Transferido)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Recibido_Transferencia), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Recibido_Transferencia)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Escalado), funcionesDal.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
            ' Four quotes inside the literal yield '' in @SQL, which is the empty-string result
            ' for any status not listed.
            query.AppendLine("SET @SQL = @SQL + 'ELSE '''' END AS ESTATUS,'+ CHAR(13)")
            query.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0} , T1.{1},'+ CHAR(13)", "Visto", "FechaVista"))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0} , T1.{1}, T1.{2},'+ CHAR(13)", "Firmado", "FechaFirma", "ComentarioFirma"))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'ISNULL(T1.{0},0) AS {1}, ISNULL(T1.{2},0) AS {3},'+ CHAR(13)", "FirmaSuperior", "FirmaSuperior", "FirmaMancomunada", "FirmaMancomunada"))

            query.AppendLine(String.Format("SET @SQL = @SQL + 'ISNULL(T1.{0},0) AS {1},T1.{2},T1.{3},T1.{4},'+ CHAR(13)", "Transferido", "Transferido", "FechaTransferido", "TransferidoPor", "ComentarioTransferencia"))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'ISNULL(T1.{0},0) AS {1},T1.{2}, T1.{3} AS RECHAZADOPOR,T1.{4},'+ CHAR(13)", "Rechazado", "Rechazado", "FechaRechazado", "UsuarioRechazo", "ComentarioRechazo"))
            query.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0}'+ CHAR(13)", "FechaEscalacion"))
            query.AppendLine("")
            ' Table names are concatenated from the variables resolved above. If a lookup found no
            ' active block, its variable is NULL and concatenating it makes @SQL NULL.
            query.AppendLine("SET @SQL = @SQL + 'FROM '+@BOOKNAME_PENDIENTES+' T1 '+ CHAR(13)")
            query.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKNAME_DD+' T2 ON T2.CVE_BLOQ = T1.BOOKID AND T2.NUM_DOC = T1.DOCUMENTOID '+ CHAR(13)")
            query.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKESTACIONES+' E ON E.CLAVE COLLATE DATABASE_DEFAULT = T1.CLAVEESTACION COLLATE DATABASE_DEFAULT AND E.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT = T1.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT'+ CHAR(13)")
            query.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKGRUPOS+' G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE AND G.CLAVEGRUPO =T1.CLAVEGRUPO '+ CHAR(13)")
            ' As in LoadDigitalDocumentsDP, the NUM_DOC > 0 tests on T2, E and G drop unmatched
            ' rows, so the outer joins act as inner joins.
            query.AppendLine("SET @SQL = @SQL + 'WHERE T1.NUM_DOC >0  AND T2.NUM_DOC >0 AND E.NUM_DOC  >0 AND G.NUM_DOC >0'+ CHAR(13)")
            query.AppendLine("")
            ' REPLACE doubles any quote in @INICIALES before it is wrapped in quotes inside the
            ' dynamic filter.
            query.AppendLine("IF ISNULL(@SUPERVISOR,0)=0 BEGIN")
            query.AppendLine("	SET @SQL = @SQL + 'AND T1.INICIALES='''+REPLACE(@INICIALES,'''','''''')+''''+ CHAR(13)")
            query.AppendLine("END")
            query.AppendLine("SET @SQL = @SQL + 'ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)")
            query.AppendLine("")
            ' The assembled statement is executed as dynamic SQL, so its result set is what the
            ' script returns.
            query.AppendLine("EXECUTE SP_EXECUTESQL @SQL")
            query.AppendLine("")
            ' ToUpper is applied to the whole script, including the escaped cycle key and the
            ' status labels embedded above.
            Return query.ToString.ToUpper
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.ScriptsDocumentosPendientes : {0}", ex.Message))
        End Try
    End Function

    Public Function GetDocumentosPendientes(ClaveCiclo As String, StoredProcedure As String) As DataTable
        Try
            Dim h = New Hashtable
            ' The Hashtable keys are the parameter names the procedure must declare.
            h.Add("@INICIALES", gUsuario.Iniciales)

            Return SqlHelper.GetTableFromStoredProcedure(StoredProcedure, h, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetDocumentosPendientes: {0}", ex.Message))
        End Try
    End Function

    Public Function GetDocumentosPendientes(ClaveCiclo As String, StoredProcedure As String, Iniciales As String) As DataTable
        Try
            Dim h = New Hashtable
            h.Add("@CLAVE_CICLO", ClaveCiclo)
            h.Add("@INICIALES", Iniciales)
            Return SqlHelper.GetTableFromStoredProcedure(StoredProcedure, h, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetDocumentosPendientes: {0}", ex.Message))
        End Try
    End Function

    Public Function ExecuteSignDocument(Folio As String, Iniciales As String, Comentario As String, StoredProcedure As String)
        Try
            Dim h = New Hashtable
            h.Add("@FOLIO", Folio)
            h.Add("@INICIALES", Iniciales)
            h.Add("@COMENTARIOS", Comentario)
            Return SqlHelper.GetTableFromStoredProcedure(StoredProcedure, h, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.ExecuteSignDocument: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Cycle-wide variant of GetListEntityObjectDPByTranfer: it lists every Transfiriendo row of
    ''' the cycle across stations and groups, and returns Nothing when there are none.
    ''' </summary>
    Public Function GetListEntityObjectDPByTranfer(ClaveCiclo As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim query As New StringBuilder
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)


            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND ", HeaderTableName))
            query.AppendLine(String.Format("{0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            ' ISNULL makes a NULL Estatus count as 0, so a NULL row appears here only if
            ' Transfiriendo has the value 0.
            query.AppendLine(String.Format("AND ISNULL({0},0) = {1}", "Estatus", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next

                Return listaDocumentosPendientesInfo
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetListEntityObjectDPByTranfer: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns every Pendiente row for a document (BookId plus DocumentoId) in a cycle and station,
    ''' across groups. It builds the same query as ValidateDocumentPending2 and likewise gives an
    ''' empty list, not Nothing, when nothing matches.
    ''' </summary>
    Public Function GetDocumentPending(ByVal BookId As Integer, ByVal DocumentoId As Integer, ClaveCiclo As String, ClaveEstacion As String, Optional NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
        Try
            Dim maestraDAL = New CLS_MAESTRA
            Dim listaDocumentosPendientesInfo As New List(Of CLS_iCicloDocumentosPendientesInfo)
            Dim query As New StringBuilder

            If Not String.IsNullOrEmpty(NewBookName) Then HeaderTableName = maestraDAL.GetHeaderTableName(NewBookName)

            query.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName))
            query.AppendLine(String.Format("AND {0} ='{1}' ", "ClaveCicloEstacion", EscapeSql(ClaveCiclo)))
            query.AppendLine(String.Format("AND {0} ='{1}' ", "ClaveEstacion", EscapeSql(ClaveEstacion)))
            query.AppendLine(String.Format("AND {0} ={1} ", "BookId", BookId))
            query.AppendLine(String.Format("AND {0} = {1} ", "DocumentoId", DocumentoId))
            ' Estatus is compared without ISNULL, so a NULL status never counts as Pendiente.
            query.AppendLine(String.Format("AND Estatus ={0}", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)))

            Dim dtData As DataTable = SqlHelper.ExecuteDatatable(query.ToString, ConnectionString)

            If dtData IsNot Nothing AndAlso dtData.Rows.Count > 0 Then
                For Each Row As DataRow In dtData.Rows
                    listaDocumentosPendientesInfo.Add(GetEntityObject(Row))
                Next

            End If

            Return listaDocumentosPendientesInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesDAL.GetDocumentPending: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
