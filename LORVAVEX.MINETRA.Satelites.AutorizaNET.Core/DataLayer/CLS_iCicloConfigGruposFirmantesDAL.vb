' Reads and writes rows of the signatory-group configuration book, where each row ties a group key
' to a cycle key, a station key, a name, a description and a delivery order. The constructor takes
' the connection string from the global configuration and resolves the physical header table name.
' Most queries then put that table name into SQL text, while a few resolve it again on each call.
' Every read keeps only rows whose NUM_DOC is positive, because Delete marks a row as removed by
' negating its NUM_DOC. Row-to-object mapping lives in the DataRow overload of GetEntityObject,
' which the list and single-object readers call for each row.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports System.Text
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace DataLayer
''' <summary>
''' Clase que contiene la funcionalidad propia de la tabla 'iCicloConfigGruposFirmantes' 
''' </summary>
Public Class CLS_iCicloConfigGruposFirmantesDAL

    ''' <summary>
    ''' Logical book name passed to the book helpers to resolve the physical header table and to
    ''' insert or update rows.
    ''' </summary>
    Public Const BookName As String = "iCicloConfigGruposFirmantes"
    ''' <summary>
    ''' Physical table name resolved once in the constructor; it stays empty when no system
    ''' connection string is configured, and queries that format it in would then name no table.
    ''' </summary>
    Public HeaderTableName As String = String.Empty
    ''' <summary>
    ''' Backing field; the list and validation queries read it directly while the other methods go
    ''' through ConnectionString, so both see the same value.
    ''' </summary>
    Private m_ConnectionString As String
    Public Property ConnectionString As String
        Get
            Return m_ConnectionString
        End Get
        Set(value As String)
            m_ConnectionString = value
        End Set
    End Property
#Region " Constructor "
    ''' <summary>
    ''' Constructor de clase
    ''' </summary>
    ''' <remarks>
    ''' Parámetros que utiliza por configuración (CONFIG)
    ''' </remarks>
    Public Sub New()
        ' Both the configuration object and its connection string must be present; otherwise the
        ' instance keeps a Nothing connection string and an empty table name, and callers must set
        ' ConnectionString and HeaderTableName themselves before querying.
        If Not [GLOBAL].CONFIG Is Nothing AndAlso Not String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then

            ConnectionString = [GLOBAL].CONFIG.SystemConnectionString

            Dim iCicloConfigGruposFirmantesBook As New CLS_MAESTRA
            HeaderTableName = iCicloConfigGruposFirmantesBook.GetHeaderTableName(BookName)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Obtiene objeto datatable
    ''' </summary>
    ''' <returns>Datatable</returns>
    Public Function GetEntityObject() As DataTable
        Try
            ' Returns every active row, or Nothing when there are none, so callers must check for
            ' Nothing rather than an empty table.
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Only the message is carried over, prefixed with class and method name; the original
            ' exception is not attached as inner exception, so its stack trace is dropped. The
            ' other methods wrap errors the same way.
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Called with an Integer order, as in GetEntityObject("C1", "E1", 2), this overload is chosen
    ''' over the three-string one; passing the order as the string "2" would instead pick the
    ''' single-object lookup by group key.
    ''' </summary>
    Public Function GetEntityObject(ClaveCiclo As String, ClaveEstacion As String, Orden As Integer) As List(Of CLS_iCicloConfigGruposFirmantesInfo)
        Try
            Dim oLista As New List(Of CLS_iCicloConfigGruposFirmantesInfo)
            ' Key values are quote-escaped and quoted, while Orden is written unquoted, so
            ' OrdenEntrega is compared as a number.
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 
                                    AND {1} ='{2}' 
                                    AND {3} = '{4}' 
                                    AND {5} ={6}", HeaderTableName, "ClaveCiclo", EscapeSqlText(ClaveCiclo), "ClaveEstacion", EscapeSqlText(ClaveEstacion), "OrdenEntrega", Orden), ConnectionString)
            ' Each row goes through the DataRow overload; an empty result returns Nothing, not an
            ' empty list.
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                For Each oRow As DataRow In dt.Rows
                    oLista.Add(GetEntityObject(oRow))
                Next
                Return oLista
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    Public Function GetOrdenEntregaByCycleAndStation(ClaveCiclo As String, ClaveEstacion As String) As DataTable
        Try
            ' Returns the distinct delivery orders in use for a cycle and station in a single
            ' column named Orden; there is no ORDER BY, so row order is up to the database.
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT DISTINCT(OrdenEntrega) as Orden FROM {0} WHERE NUM_DOC >0 and ClaveCiclo ='{1}' and ClaveEstacion = '{2}'", HeaderTableName, EscapeSqlText(ClaveCiclo), EscapeSqlText(ClaveEstacion)), ConnectionString)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetOrdenEntregaByCycleAndStation: {0}", ex.Message))
        End Try
    End Function

    Public Function GetOrdenEntregaByCycleAndStation(ClaveCiclo As String, ClaveEstacion As String, Orden As Integer) As DataTable
        Try
            ' Strictly greater than: with Orden 2 and stored orders 1, 2, 3 and 4, only the rows
            ' with 3 and 4 come back, giving the groups after a given step.
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0 and ClaveCiclo ='{1}' and ClaveEstacion = '{2}' and OrdenEntrega>{3}", HeaderTableName, EscapeSqlText(ClaveCiclo), EscapeSqlText(ClaveEstacion), Orden), ConnectionString)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetOrdenEntregaByCycleAndStation: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Llena el objeto de negocio con los datos de la base de datos
    ''' </summary>
    ''' <param name="Row">Fila de la tabla que trae los datos para llenar el objeto de negocio</param>
    ''' <returns>CLS_iCicloConfigGruposFirmantesInfo</returns>
    Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloConfigGruposFirmantesInfo
        Try
            ' A Nothing row raises this message, which the catch below wraps with the method name.
            If Row Is Nothing Then
                Throw New Exception("No recibí los datos para llenar el objeto entidad.")
            End If

            Dim iConfigGruposFirmantesInfo As New CLS_iCicloConfigGruposFirmantesInfo

            If Not Row Is Nothing Then
                With iConfigGruposFirmantesInfo

                    ' Each column is copied only when not DBNull, so null columns leave the
                    ' property at its default; the row must still contain all seven columns,
                    ' because indexing a missing column throws. Rows from GetSignatoryGroups lack
                    ' ClaveCiclo and so cannot be mapped here.
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = CInt(Row("Num_Doc"))
                    If Not IsDBNull(Row("ClaveGrupo")) Then .ClaveGrupo = CStr(Row("ClaveGrupo"))
                    If Not IsDBNull(Row("ClaveCiclo")) Then .ClaveCiclo = CStr(Row("ClaveCiclo"))
                    If Not IsDBNull(Row("ClaveEstacion")) Then .ClaveEstacion = CStr(Row("ClaveEstacion"))
                    If Not IsDBNull(Row("Nombre")) Then .Nombre = CStr(Row("Nombre"))
                    If Not IsDBNull(Row("Descripcion")) Then .Descripcion = CStr(Row("Descripcion"))
                    ' Converted with CDbl, so a stored 2 becomes 2.0 on the object.
                    If Not IsDBNull(Row("OrdenEntrega")) Then .OrdenEntrega = CDbl(Row("OrdenEntrega"))

                End With
            End If

            Return iConfigGruposFirmantesInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Consulta una configuracion firmante por su identificador
    ''' </summary>
    ''' <param name="Id">Identificador del registro</param>
    ''' <returns>CLS_iCicloConfigGruposFirmantesInfo</returns>
    Public Function GetEntityObject(Id As Int32) As CLS_iCicloConfigGruposFirmantesInfo
        Try
            ' The extra NUM_DOC > 0 test means a deleted row, or a zero or negative Id, finds
            ' nothing.
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), ConnectionString)
            ' Starts from an empty object, so a missing row yields a default-filled object rather
            ' than Nothing; callers detect absence by inspecting its fields, unlike the list
            ' readers.
            Dim iConfigGruposFirmantesInfo As New CLS_iCicloConfigGruposFirmantesInfo
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                iConfigGruposFirmantesInfo = GetEntityObject(dt.Rows(0))
            End If
            Return iConfigGruposFirmantesInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    Public Function GetEntityObject(ClaveCiclo As String, CLaveEstacion As String, ClaveGrupo As String) As CLS_iCicloConfigGruposFirmantesInfo
        Try
            ' When several active rows share the cycle, station and group keys, only the first
            ' returned is mapped, and with no ORDER BY the database decides which row is first.
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 AND ClaveCiclo ='{1}' AND CLaveEstacion='{2}' AND ClaveGrupo ='{3}'", HeaderTableName, EscapeSqlText(ClaveCiclo), EscapeSqlText(CLaveEstacion), EscapeSqlText(ClaveGrupo)), ConnectionString)
            Dim iConfigGruposFirmantesInfo As New CLS_iCicloConfigGruposFirmantesInfo
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                iConfigGruposFirmantesInfo = GetEntityObject(dt.Rows(0))
            End If
            Return iConfigGruposFirmantesInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    Public Function GetEntityObjectDatatable(ClaveCiclo As String, CLaveEstacion As String, ClaveGrupo As String) As DataTable
        Try
            ' Same filter as the single-object overload, but hands back all matching rows, or
            ' Nothing when there are none.
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 AND ClaveCiclo ='{1}' AND CLaveEstacion='{2}' AND ClaveGrupo ='{3}'", HeaderTableName, EscapeSqlText(ClaveCiclo), EscapeSqlText(CLaveEstacion), EscapeSqlText(ClaveGrupo)), ConnectionString)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetEntityObjectDatatable: {0}", ex.Message))
        End Try
    End Function

    Public Function GetSignatoryGroups(TipoEstacion As CLS_EnumInfo.TiposEstacion, ClaveEstacion As String) As DataTable
        Try
            ' Filters by station only, across all cycles, and selects six columns; the result is
            ' returned as is, so it can be Nothing or empty rather than being turned into Nothing.
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT NUM_DOC,{0}, 
                                    {1},
                                    {2}, 
                                    {3},
                                    {4} FROM {5} WHERE NUM_DOC >0 
                                    AND {6}='{7}'", "ClaveEstacion", "ClaveGrupo", "Nombre", "Descripcion", "OrdenEntrega", HeaderTableName, "ClaveEstacion", EscapeSqlText(ClaveEstacion)), ConnectionString)
            Return dt
        Catch ex As Exception
            Dim Message As String = String.Format("CLS_iCicloConfigGruposFirmantesDAL.GetSignatoryGroups: {0}", ex.Message)
            ' The message is also written to the console before rethrowing.
            Console.WriteLine(Message)
            Throw New Exception(Message)
        End Try
    End Function

    ''' <summary>
    ''' Obtiene el listado de firmantes dada una estacion
    ''' </summary>
    Public Function ListGroupsSignatories(ClaveEstacion As String, ClaveCiclo As String) As List(Of CLS_iCicloConfigGruposFirmantesInfo)
        ' Parameters come as station then cycle, the reverse of ListGroupsSignatoriesTable;
        ' swapping the arguments matches nothing without raising an error.
        Dim dtHeader As DataTable = Nothing
        Dim GroupsList As New List(Of CLS_iCicloConfigGruposFirmantesInfo)

        Try
            ' Resolves the table name on each call from ConnectionString instead of using
            ' HeaderTableName, so this method does not depend on what the constructor found.
            Dim HeaderTable As String = Functions.GetHeaderTableName(BookName, ConnectionString)

            dtHeader = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0 AND ClaveEstacion ='{1}' AND ClaveCiclo='{2}'", HeaderTable, EscapeSqlText(ClaveEstacion), EscapeSqlText(ClaveCiclo)), m_ConnectionString)
            If Not dtHeader Is Nothing And dtHeader.Rows.Count > 0 Then
                For Each dr As DataRow In dtHeader.Rows
                    GroupsList.Add(GetEntityObject(dr))
                Next
                Return GroupsList
            End If
            Return Nothing

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.ListGroupsSignatories: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Obtiene un datatable con los firmantes por estacion y ciclo
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function ListGroupsSignatoriesTable(ClaveCiclo As String, ClaveEstacion As String) As DataTable
        Try
            Dim HeaderTable As String = Functions.GetHeaderTableName(BookName, ConnectionString)

            ' Returns the raw result with no Nothing conversion, so an empty table can come back
            ' where ListGroupsSignatories would return Nothing.
            Return SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0 AND ClaveEstacion ='{1}' AND ClaveCiclo='{2}'", HeaderTable, EscapeSqlText(ClaveEstacion), EscapeSqlText(ClaveCiclo)), m_ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.ListGroupsSignatoriesTable: {0}", ex.Message))
        End Try
    End Function

#Region "Metodos y funciones de escritura en la base de datos"
    ''' <summary>
    ''' Inserta un registro en la tabla de iCicloConfigGruposFirmantes
    ''' </summary>
    ''' <param name="iConfigGruposFirmantesInfo">Objeto de negocio a insertar en la tabla de iCicloConfigGruposFirmantes</param>
    ''' <returns>Identificador del registro que se ha insertado en la tabla de iCicloConfigGruposFirmantes</returns>
    Public Function Insert(ByVal iConfigGruposFirmantesInfo As CLS_iCicloConfigGruposFirmantesInfo) As Integer
        Try
            If Not iConfigGruposFirmantesInfo Is Nothing Then
                ' Crear la lista de valores del libro
                Dim fieldValuesList As New List(Of CLS_FieldValues)

                With iConfigGruposFirmantesInfo
                    ' ClaveGrupo is the only field marked as Key; the rest go to the book helper
                    ' as descriptive fields and the order as a numeric one.
                    fieldValuesList.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, ModEnums.FieldType.Key))
                    fieldValuesList.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, ModEnums.FieldType.Descriptive))
                    fieldValuesList.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.Descriptive))
                    fieldValuesList.Add(New CLS_FieldValues("Nombre", .Nombre, ModEnums.FieldType.Descriptive))
                    fieldValuesList.Add(New CLS_FieldValues("Descripcion", .Descripcion, ModEnums.FieldType.Descriptive))
                    ' The field list carries string values, so the order is turned into text here
                    ' and tagged Numeric.
                    fieldValuesList.Add(New CLS_FieldValues("OrdenEntrega", CStr(.OrdenEntrega), ModEnums.FieldType.Numeric))
                End With

                ' Passes Nothing as the third argument and returns the integer the book helper
                ' reports.
                Return Functions.InsertinBook(BookName, fieldValuesList, Nothing, ConnectionString)
            Else
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Actualiza un registro en la tabla de iCicloConfigGruposFirmantes
    ''' </summary>
    ''' <param name="iConfigGruposFirmantesInfo">Objeto de negocio a actualizar en la tabla de iCicloConfigGruposFirmantes</param>
    ''' <returns>Identificador del registro que se actualizó en la tabla de iCicloConfigGruposFirmantes</returns>
    Public Function Update(ByVal iConfigGruposFirmantesInfo As CLS_iCicloConfigGruposFirmantesInfo) As Integer
        Try
            If Not iConfigGruposFirmantesInfo Is Nothing Then
                ' Crear la lista de valores del libro
                Dim fieldValuesList As New List(Of CLS_FieldValues)

                With iConfigGruposFirmantesInfo
                    ' Builds the same field list as Insert, so a column added to one needs adding
                    ' to the other.
                    fieldValuesList.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, ModEnums.FieldType.Key))
                    fieldValuesList.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, ModEnums.FieldType.Descriptive))
                    fieldValuesList.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.Descriptive))
                    fieldValuesList.Add(New CLS_FieldValues("Nombre", .Nombre, ModEnums.FieldType.Descriptive))
                    fieldValuesList.Add(New CLS_FieldValues("Descripcion", .Descripcion, ModEnums.FieldType.Descriptive))
                    fieldValuesList.Add(New CLS_FieldValues("OrdenEntrega", CStr(.OrdenEntrega), ModEnums.FieldType.Numeric))
                End With

                ' The row to change is chosen by the object's Id, which must hold that row's
                ' NUM_DOC, as GetEntityObject fills it.
                Return Functions.UpdateinBook(BookName, fieldValuesList, Nothing, iConfigGruposFirmantesInfo.Id, ConnectionString)
            Else
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.Update: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Realiza un borrado lógico de un registro en la tabla
    ''' </summary>
    ''' <param name="Id">Identificador del registro a borrar</param>
    ''' <returns>Número de registros afectados</returns>
    Public Function Delete(Id As Int32) As Integer
        Try
            ' Soft delete: the row's NUM_DOC is negated, so every read, all of which filter on
            ' NUM_DOC > 0, skips it. For Id 12 the row becomes -12 and @@RowCount returns 1;
            ' calling again with 12 matches nothing and returns 0.
            Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString))
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.Delete: {0}", ex.Message))
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns True when the group key is still free for that cycle and station, and False when an
    ''' active linked combination already exists.
    ''' </summary>
    Public Function ValidateStationKey(ClaveGrupo As String, ClaveEstacion As String, ClaveCiclo As String) As Boolean
        Dim Table As DataTable = Nothing
        Dim Query As New StringBuilder

        Try
            Dim HeaderTable As String = Functions.GetHeaderTableName(BookName, ConnectionString)
            Dim iCicloAutorizaciones As String = Functions.GetHeaderTableName("iCicloAutorizaciones", ConnectionString)
            Dim iCicloConfigEstaciones As String = Functions.GetHeaderTableName("iCicloConfigEstaciones", ConnectionString)

            ' Joins cycle to station on the station's ClaveCicloEstacion, then to group on both
            ' the station and the cycle key.
            Query.AppendLine(String.Format("SELECT C.Clave,E.Clave , G.ClaveGrupo FROM {0} C", iCicloAutorizaciones))
            Query.AppendLine(String.Format("LEFT JOIN  {0} E on E.ClaveCicloEstacion = C.Clave ", iCicloConfigEstaciones))
            Query.AppendLine(String.Format("LEFT JOIN {0} G on G.ClaveEstacion  = E.Clave and G.ClaveCiclo = C.Clave ", HeaderTable))
            ' The tests on E and G in WHERE discard the rows the LEFT JOINs would leave unmatched,
            ' so a row comes back only when the cycle, station and group are all active and
            ' linked. With cycle C1, station E1 and group G1 all active, a row is found and the
            ' result is False.
            Query.AppendLine(String.Format("WHERE C.NUM_DOC >0 and E.NUM_DOC >0 and G.NUM_DOC >0  AND C.Clave ='{0}' AND E.Clave ='{1}' and G.ClaveGrupo ='{2}'", EscapeSqlText(ClaveCiclo), EscapeSqlText(ClaveEstacion), EscapeSqlText(ClaveGrupo)))

            Table = SqlHelper.ExecuteDatatable(Query.ToString, m_ConnectionString)

            If Not Table Is Nothing And Table.Rows.Count > 0 Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesDAL.ValidateStationKey: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes so values can sit inside quoted SQL literals: a'b becomes a''b.
    ''' Nothing is returned unchanged, and String.Format then writes it as nothing between the
    ''' quotes.
    ''' </summary>
    Private Shared Function EscapeSqlText(Value As String) As String
        If Value Is Nothing Then Return Value
        Return Value.Replace("'", "''")
    End Function

End Class
End Namespace
