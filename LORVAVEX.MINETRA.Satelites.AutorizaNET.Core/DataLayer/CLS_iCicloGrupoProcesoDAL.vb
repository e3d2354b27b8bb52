' Reads, soft-deletes and checks for duplicates among the process entries that belong to a cycle,
' station and signing group. Writes go through the book functions under the name held in BookName.
' Reads build SQL against the header table name that the constructor resolves. A deleted row keeps
' its data but gets a negative NUM_DOC, and every query here filters on NUM_DOC > 0, so deleted
' rows drop out of all reads. Every method wraps any failure in a plain Exception whose message is
' prefixed with the class and method name. Callers therefore see neither the original exception
' type nor its inner exception.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Text
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace DataLayer
''' <summary>
''' Holds the connection string and resolved table name as instance state, so one instance can serve
''' many calls once it has been constructed.
''' </summary>
Public Class CLS_iCicloGrupoProcesoDAL

#Region "Constants/Variables"
    ' Obtiene el Connection String

    Private m_ConnectionString As String
    ''' <summary>
    ''' Obtiene y/o establece la cadena de conexión que se utilizará para interactuar con la base
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            ' The SQL helper calls in this class receive this value, except ValidateKeyProcess,
            ' which reads the backing field directly; both paths give the same string.
            Return m_ConnectionString
        End Get
        Set(ByVal value As String)
            ' Setting this after construction does not re-resolve HeaderTableName, which the
            ' constructor looked up through the global configuration.
            m_ConnectionString = value
        End Set
    End Property
    ''' <summary>
    ''' Nombre del libro que maneja esta entidad
    ''' </summary>
    Public Const BookName As String = "iCicloGrupoProceso"
    ''' <summary>
    ''' Nombre de la tabla donde se almacenan los datos.
    ''' </summary>
    Public HeaderTableName As String
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Both the connection string and the table name are set only when the global configuration
    ''' exists and has a non-empty system connection string. Otherwise HeaderTableName stays empty
    ''' and ConnectionString stays unset, and every read built from them fails. Callers must load
    ''' that configuration before creating this object.
    ''' </summary>
    Public Sub New()
        HeaderTableName = String.Empty
        If LORVAVEX.PROCNASA.GLOBAL.CONFIG IsNot Nothing Then
            If Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                ' The physical header table name is looked up from the book name, so the SQL below
                ' never hard-codes a table.
                Dim Maestra As New CLS_MAESTRA
                HeaderTableName = Maestra.GetHeaderTableName(BookName)
            End If
        End If
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Retorna el objeto DataTable de la entidad
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function GetEntityObject() As DataTable
        ' Returns every active row as a raw DataTable, or Nothing when no active rows exist, so
        ' callers must test for Nothing rather than for an empty table.
        Try
            Dim DT As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), Me.ConnectionString)
            If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                Return DT
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Retorna el objeto entidad para un DataRow especificado
    ''' </summary>
    ''' <param name="Row">DataRow desde el cual se llenará el objeto</param>
    ''' <returns>CLS_iCicloGrupoProcesoInfo</returns>
    Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloGrupoProcesoInfo
        ' Maps one row onto a new info object, column by column. Row.Item throws if a named column
        ' is absent from the row's table, so any query that feeds this method must select all
        ' twenty columns read here.
        Try
            If Row Is Nothing Then
                Throw New Exception("No recibí los datos para llenar el objeto entidad.")
            End If

            Dim iGrupoProcesoInfo As New CLS_iCicloGrupoProcesoInfo

            If Row IsNot Nothing Then
                With iGrupoProcesoInfo
                    ' Each column is copied only when it is not DBNull, so a NULL in the database
                    ' leaves that property at whatever the info class gives it on construction.
                    ' NUM_DOC becomes Id, and a row read after deletion would carry a negative Id.
                    If Not IsDBNull(Row.Item("Num_Doc")) Then .Id = CType(Row.Item("Num_Doc"), Integer)
                    If Not IsDBNull(Row.Item("ClaveCiclo")) Then .ClaveCiclo = CType(Row.Item("ClaveCiclo"), String)
                    If Not IsDBNull(Row.Item("ClaveEstacion")) Then .ClaveEstacion = CType(Row.Item("ClaveEstacion"), String)
                    If Not IsDBNull(Row.Item("ClaveGrupo")) Then .ClaveGrupo = CType(Row.Item("ClaveGrupo"), String)
                    If Not IsDBNull(Row.Item("ClaveBotonProceso")) Then .ClaveBotonProceso = CType(Row.Item("ClaveBotonProceso"), String)
                    If Not IsDBNull(Row.Item("Nombre")) Then .Nombre = CType(Row.Item("Nombre"), String)
                    If Not IsDBNull(Row.Item("Descripcion")) Then .Descripcion = CType(Row.Item("Descripcion"), String)
                    If Not IsDBNull(Row.Item("Seccion")) Then .Seccion = CType(Row.Item("Seccion"), String)
                    If Not IsDBNull(Row.Item("ExeFullPath")) Then .ExeFullPath = CType(Row.Item("ExeFullPath"), String)
                    If Not IsDBNull(Row.Item("StoredProcedure")) Then .StoredProcedure = CType(Row.Item("StoredProcedure"), String)
                    If Not IsDBNull(Row.Item("eIconPath")) Then .eIconPath = CType(Row.Item("eIconPath"), String)
                    If Not IsDBNull(Row.Item("ExeParameters")) Then .ExeParameters = CType(Row.Item("ExeParameters"), String)
                    If Not IsDBNull(Row.Item("MinetraParameters")) Then .MinetraParameters = CType(Row.Item("MinetraParameters"), String)
                    ' These CType conversions to Integer and Boolean depend on the column's stored
                    ' value converting cleanly; a value that cannot convert throws, and the catch
                    ' below rewraps it.
                    If Not IsDBNull(Row.Item("eProcessType")) Then .eProcessType = CType(Row.Item("eProcessType"), Integer)
                    If Not IsDBNull(Row.Item("eOrder")) Then .eOrder = CType(Row.Item("eOrder"), Integer)
                    If Not IsDBNull(Row.Item("OptionType")) Then .OptionType = CType(Row.Item("OptionType"), Integer)
                    If Not IsDBNull(Row.Item("IdOptionType")) Then .IdOptionType = CType(Row.Item("IdOptionType"), Integer)
                    If Not IsDBNull(Row.Item("UpdateAfterExecution")) Then .UpdateAfterExecution = CType(Row.Item("UpdateAfterExecution"), Boolean)
                    If Not IsDBNull(Row.Item("Visible")) Then .Visible = CType(Row.Item("Visible"), Boolean)
                    If Not IsDBNull(Row.Item("GroupKey")) Then .GroupKey = CType(Row.Item("GroupKey"), String)
                End With
            End If
            Return iGrupoProcesoInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Retorna un objeto entidad CLS_iCicloGrupoProcesoInfo para un Id especificado
    ''' </summary>
    ''' <param name="Id">Id que se utilizará como criterio de búsqueda</param>
    ''' <returns>CLS_iCicloGrupoProcesoInfo</returns>
    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloGrupoProcesoInfo
        ' Id is an Integer, so formatting it straight into the SQL yields only digits. Adding
        ' NUM_DOC > 0 means a negative Id, such as that of a deleted row, never matches.
        Try

            Dim DT As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), Me.ConnectionString)
            ' When no row matches, the caller gets this freshly constructed object, not Nothing,
            ' and none of its properties come from a row. To tell "not found" from "found", a
            ' caller has to inspect the values themselves.
            Dim data As New CLS_iCicloGrupoProcesoInfo
            If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                ' Only the first row is mapped; NUM_DOC is the record number, so at most one row
                ' is expected.
                data = GetEntityObject(DT.Rows(0))
            End If
            Return data
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Retorna La lista de los procesos asignados a los grupos firmantes
    ''' </summary>
    Public Function GroupProcessesList(ByVal Grupos As List(Of CLS_iCicloConfigGruposFirmantesInfo)) As List(Of CLS_iCicloGrupoProcesoInfo)
        ' Runs one query per group passed in, and appends that group's active processes in group
        ' order and then in query order. Passing Nothing makes the For Each throw, and the catch
        ' rewraps it. An empty list, or groups with no processes, give an empty list rather than
        ' Nothing.
        Try
            Dim Result As New List(Of CLS_iCicloGrupoProcesoInfo)
            For Each Grupo As CLS_iCicloConfigGruposFirmantesInfo In Grupos
                ' Each key has its single quotes doubled before it is placed between quotes in the
                ' SQL text, so a key such as O'X is sent as 'O''X' and compared literally. A
                ' process row matches only when group, cycle and station all match the group
                ' entry.
                Dim DT As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE ClaveGrupo = '{1}' AND NUM_DOC > 0 AND ClaveCiclo='{2}' AND ClaveEstacion='{3}'", HeaderTableName, Replace(Grupo.ClaveGrupo, "'", "''"), Replace(Grupo.ClaveCiclo, "'", "''"), Replace(Grupo.ClaveEstacion, "'", "''")), Me.ConnectionString)
                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                    For Each dr As DataRow In DT.Rows
                        Dim Data As New CLS_iCicloGrupoProcesoInfo
                        Data = GetEntityObject(dr)
                        If Data IsNot Nothing Then Result.Add(Data)
                    Next
                End If
            Next
            Return Result
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.GroupProcessesList: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds a field/value list from the info object and hands it to the book insert routine with
    ''' no detail rows. The method returns whatever Integer that routine returns. Id is not sent,
    ''' because the book routine is responsible for the new record's number.
    ''' </summary>
    Public Function Insert(ByVal iGrupoProcesoInfo As CLS_iCicloGrupoProcesoInfo) As Integer
        Try
            If iGrupoProcesoInfo IsNot Nothing Then
                Dim Data As List(Of CLS_FieldValues) = New List(Of CLS_FieldValues)
                Dim Detail As List(Of List(Of CLS_FieldValues)) = Nothing
                With iGrupoProcesoInfo
                    ' The column names here must match those read in GetEntityObject(Row) and
                    ' those sent in Update, or a saved value would not be read back.
                    Data.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ClaveBotonProceso", .ClaveBotonProceso, FieldType.MultiLine))
                    Data.Add(New CLS_FieldValues("Nombre", .Nombre, FieldType.Text))
                    Data.Add(New CLS_FieldValues("Descripcion", .Descripcion, FieldType.Text))
                    Data.Add(New CLS_FieldValues("Seccion", .Seccion, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ExeFullPath", .ExeFullPath, FieldType.Text))
                    Data.Add(New CLS_FieldValues("StoredProcedure", .StoredProcedure, FieldType.Text))
                    Data.Add(New CLS_FieldValues("eIconPath", .eIconPath, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ExeParameters", .ExeParameters, FieldType.Text))
                    Data.Add(New CLS_FieldValues("MinetraParameters", .MinetraParameters, FieldType.Text))

                    ' Numeric and Boolean properties are passed as their string forms, and the
                    ' FieldType tells the book routine how to store them. A True Boolean, for
                    ' example, becomes the text "True" tagged as YesNo.
                    Data.Add(New CLS_FieldValues("eProcessType", CType(.eProcessType, String), FieldType.NumericInt))
                    Data.Add(New CLS_FieldValues("eOrder", CType(.eOrder, String), FieldType.NumericInt))
                    Data.Add(New CLS_FieldValues("OptionType", CType(.OptionType, String), FieldType.NumericInt))
                    Data.Add(New CLS_FieldValues("IdOptionType", CType(.IdOptionType, String), FieldType.NumericInt))

                    Data.Add(New CLS_FieldValues("UpdateAfterExecution", CType(.UpdateAfterExecution, String), FieldType.YesNo))
                    Data.Add(New CLS_FieldValues("Visible", CType(.Visible, String), FieldType.YesNo))
                    Data.Add(New CLS_FieldValues("GroupKey", .GroupKey, FieldType.Text))

                End With
                Return CoreFoundation.eBOOK.DataLayer.Functions.InsertinBook(BookName, Data, Detail, Me.ConnectionString)
            Else
                ' A Nothing argument is rejected here, and the catch below adds the method-name
                ' prefix to the message.
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Sends the same field list as Insert, in the same order, but targets the existing record by
    ''' iGrupoProcesoInfo.Id. Changes to the column set must be made in both methods.
    ''' </summary>
    Public Function Update(ByVal iGrupoProcesoInfo As CLS_iCicloGrupoProcesoInfo) As Integer
        Try
            If iGrupoProcesoInfo IsNot Nothing Then
                Dim Data As List(Of CLS_FieldValues) = New List(Of CLS_FieldValues)
                Dim Detail As List(Of List(Of CLS_FieldValues)) = Nothing
                With iGrupoProcesoInfo
                    Data.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ClaveBotonProceso", .ClaveBotonProceso, FieldType.MultiLine))
                    Data.Add(New CLS_FieldValues("Nombre", .Nombre, FieldType.Text))
                    Data.Add(New CLS_FieldValues("Descripcion", .Descripcion, FieldType.Text))
                    Data.Add(New CLS_FieldValues("Seccion", .Seccion, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ExeFullPath", .ExeFullPath, FieldType.Text))
                    Data.Add(New CLS_FieldValues("StoredProcedure", .StoredProcedure, FieldType.Text))
                    Data.Add(New CLS_FieldValues("eIconPath", .eIconPath, FieldType.Text))
                    Data.Add(New CLS_FieldValues("ExeParameters", .ExeParameters, FieldType.Text))
                    Data.Add(New CLS_FieldValues("MinetraParameters", .MinetraParameters, FieldType.Text))

                    Data.Add(New CLS_FieldValues("eProcessType", CType(.eProcessType, String), FieldType.NumericInt))
                    Data.Add(New CLS_FieldValues("eOrder", CType(.eOrder, String), FieldType.NumericInt))
                    Data.Add(New CLS_FieldValues("OptionType", CType(.OptionType, String), FieldType.NumericInt))
                    Data.Add(New CLS_FieldValues("IdOptionType", CType(.IdOptionType, String), FieldType.NumericInt))

                    Data.Add(New CLS_FieldValues("UpdateAfterExecution", CType(.UpdateAfterExecution, String), FieldType.YesNo))
                    Data.Add(New CLS_FieldValues("Visible", CType(.Visible, String), FieldType.YesNo))
                    Data.Add(New CLS_FieldValues("GroupKey", .GroupKey, FieldType.Text))

                End With
                Return CoreFoundation.eBOOK.DataLayer.Functions.UpdateinBook(BookName, Data, Detail, iGrupoProcesoInfo.Id, Me.ConnectionString)
            Else
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.Update: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Elimina un objeto entidad de la base de datos
    ''' </summary>
    ''' <param name="Id">Id del objeto</param>
    ''' <returns>Integer</returns>
    Public Function Delete(ByVal Id As Integer) As Integer
        ' Deletes logically by negating NUM_DOC in place; record 15 becomes -15, and every
        ' active-row filter then skips it. The trailing SELECT @@RowCount returns the number of
        ' rows updated, so 1 means deleted and 0 means no row had that number. Calling it again on
        ' the same Id therefore returns 0. A negative Id would flip a deleted row back to
        ' positive.
        Try
            Return CType(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString), Integer)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.Delete: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Verifica que existe una clave primaria en la base de datos
    ''' </summary>
    Public Function ValidateKeyProcess(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal ClaveProceso As String, Id As Integer) As Boolean
        ' Returns True when the cycle, station, group and process-key combination is free, and
        ' False when an active process already uses it.
        Try
            Dim DT As DataTable = Nothing
            Dim Query As StringBuilder = New StringBuilder
            Dim SqlWhere As String = ""
            ' When an existing record is being edited (Id > 0), that record is excluded so it does
            ' not count as its own duplicate. For Id 7 the clause is " AND P.NUM_DOC<>7"; new
            ' records pass 0 and nothing is excluded.
            If Id > 0 Then SqlWhere = String.Format(" AND P.NUM_DOC<>{0}", Id)
            ' The four header table names are resolved on each call through the book functions, so
            ' this check does not depend on the HeaderTableName field set by the constructor.
            Dim CiclosEncabezado As String = CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloAutorizaciones", ConnectionString)
            Dim EstacionesEncabezado As String = CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloConfigEstaciones", ConnectionString)
            Dim GruposFirmantesEncabezado As String = CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloConfigGruposFirmantes", ConnectionString)
            Dim GrupoProcesoEncabezado As String = CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName(BookName, ConnectionString)

            ' The joins chain cycle to station to signing group to process. Because the WHERE
            ' clause requires NUM_DOC > 0 on all four aliases, only chains where every level
            ' exists and is active produce a row, which makes the LEFT JOINs act like inner joins.
            Query.AppendLine(String.Format("SELECT C.Clave, E.Clave, G.ClaveGrupo,P.ClaveBotonProceso FROM {0} C", CiclosEncabezado))
            Query.AppendLine(String.Format("LEFT JOIN  {0} E on E.ClaveCicloEstacion = C.Clave ", EstacionesEncabezado))
            Query.AppendLine(String.Format("LEFT JOIN {0} G on G.ClaveEstacion  = E.Clave and G.ClaveCiclo = C.Clave ", GruposFirmantesEncabezado))
            Query.AppendLine(String.Format("LEFT JOIN {0} P on P.ClaveGrupo= G.ClaveGrupo and P.ClaveCiclo = C.Clave and P.ClaveEstacion = E.Clave ", GrupoProcesoEncabezado))
            Query.AppendLine(String.Format("WHERE C.NUM_DOC >0 and E.NUM_DOC >0 and G.NUM_DOC >0 and P.NUM_DOC>0 AND C.Clave ='{0}' AND E.Clave ='{1}' and G.ClaveGrupo ='{2}' AND P.ClaveBotonProceso ='{3}' {4}", Replace(ClaveCiclo, "'", "''"), Replace(ClaveEstacion, "'", "''"), Replace(ClaveGrupo, "'", "''"), Replace(ClaveProceso, "'", "''"), SqlWhere))

            DT = SqlHelper.ExecuteDatatable(Query.ToString, Me.m_ConnectionString)
            ' Any returned row means the combination is already taken.
            If DT IsNot Nothing And DT.Rows.Count > 0 Then Return False
            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.ValidateKeyProcess: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Retorna una lista de procesos dependiendo de Clave de Ciclo, Estación y Grupo
    ''' </summary>
    Public Function GetListProcessByCodes(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String) As List(Of CLS_iCicloGrupoProcesoInfo)
        ' Returns the active processes for one cycle/station/group combination, or Nothing when
        ' there are none. GroupProcessesList instead returns an empty list, so callers of the two
        ' methods must handle the empty case differently.
        Try
            Dim Result As New List(Of CLS_iCicloGrupoProcesoInfo)
            ' The column names are fixed literals passed as format arguments. Only the three key
            ' values come from the caller, and they have their single quotes doubled before
            ' quoting.
            Dim Query As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 AND {1} ='{2}' AND {3} = '{4}' AND {5} ='{6}'", HeaderTableName, "ClaveCiclo", Replace(ClaveCiclo, "'", "''"), "ClaveEstacion", Replace(ClaveEstacion, "'", "''"), "ClaveGrupo", Replace(ClaveGrupo, "'", "''"))
            Dim DT As DataTable = SqlHelper.ExecuteDatatable(Query, Me.ConnectionString)
            If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                For Each dr As DataRow In DT.Rows
                    Result.Add(GetEntityObject(dr))
                Next
                Return Result
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.GetListProcessByCodes: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' No return type is declared, so callers receive Object and must cast it. It holds the list of
    ''' active processes for the cycle across all stations and groups, or Nothing when there are
    ''' none.
    ''' </summary>
    Public Function GetListProcessByCodeCycle(ClaveCiclo As String)
        Try
            Dim Result As New List(Of CLS_iCicloGrupoProcesoInfo)
            ' Filters by cycle key alone, so rows from every station and group in that cycle are
            ' returned together in the order the database yields them.
            Dim Query As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 AND {1} ='{2}'", HeaderTableName, "ClaveCiclo", Replace(ClaveCiclo, "'", "''"))
            Dim DT As DataTable = SqlHelper.ExecuteDatatable(Query, Me.ConnectionString)
            If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                For Each dr As DataRow In DT.Rows
                    Result.Add(GetEntityObject(dr))
                Next
                Return Result
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoDAL.GetListProcessByCodeCycle: {0}", ex.Message))
        End Try
    End Function

#End Region

End Class
End Namespace
