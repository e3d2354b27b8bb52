' Reads and writes the station configuration records of signature cycles, which are stored in the
' header table of the iCicloConfigEstaciones book, and maps their rows to
' CLS_iCicloConfigEstacionesInfo objects. The constructor gets the header table name and
' connection string from the global configuration. Every later query builds its SQL text with
' String.Format against that table, and quoted string inputs first pass through EscapeSql. Rows
' with NUM_DOC at or below zero count as deleted: each select on the station header table filters
' on NUM_DOC > 0, and Delete negates NUM_DOC instead of removing the row. Inserts and updates go
' through the book helpers in Functions, while the filter lookups use the TemplateFilters_Sist
' book via the dbCONF_BLOQ table.
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.Logic.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.CLS_EnumInfo

Namespace DataLayer
    ''' <summary>
    ''' Each instance holds only the table name and connection string between calls. Both are public
    ''' and can be changed after construction.
    ''' </summary>
    Public Class CLS_iCicloConfigEstacionesDAL
        ''' <summary>
        ''' Book name used to find the header table and passed to the generic insert and update
        ''' helpers.
        ''' </summary>
        Public Const BookName As String = "iCicloConfigEstaciones"
        Public Const BookName2 As String = "ProceduresDb"

        ''' <summary>
        ''' Stays empty when the global configuration is missing. In that case the
        ''' GetStationListforChange overloads return Nothing instead of querying.
        ''' </summary>
        Public HeaderTableName As String = String.Empty
        Private m_ConnectionString As String
        Public Property ConnectionString As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                m_ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' The connection string and header table name are filled only when the global
        ''' configuration object exists and has a non-empty system connection string. Otherwise the
        ''' table name stays empty, the connection string stays Nothing, and the caller has to set
        ''' both before querying.
        ''' </summary>
        Public Sub New()
            If Not LORVAVEX.PROCNASA.[GLOBAL].CONFIG Is Nothing AndAlso Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString) Then
                ConnectionString = LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString

                ' CLS_MAESTRA maps the book name to its physical header table.
                Dim dal As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
                HeaderTableName = dal.GetHeaderTableName(BookName)
            End If
        End Sub

        ''' <summary>
        ''' Returns every active station row, or Nothing rather than an empty table when there are
        ''' none, so callers must test for Nothing.
        ''' </summary>
        Public Function GetEntityObject() As DataTable
            Try
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    Return dt
                End If
                Return Nothing
            Catch ex As Exception
                ' Rewraps any failure with the class and method name added before the message.
                ' Only the message text is carried over, not the original exception object.
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Copies one row into a new info object, column by column. A DBNull column leaves the
        ''' property at whatever default the info class gives it. The row must contain all fifteen
        ''' named columns; a missing column raises an error that is rewrapped below.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloConfigEstacionesInfo
            Try
                ' A null row throws here, so this overload never returns Nothing.
                If Row Is Nothing Then
                    Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                End If

                Dim InfoObject As New CLS_iCicloConfigEstacionesInfo
                If Not Row Is Nothing Then
                    With InfoObject
                        ' Num_Doc becomes Id, the key that Update and Delete use later.
                        If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                        If Not IsDBNull(Row("Clave")) Then .Clave = Row("Clave")
                        If Not IsDBNull(Row("Nombre")) Then .Nombre = Row("Nombre")
                        If Not IsDBNull(Row("Descripcion")) Then .Descripcion = Row("Descripcion")
                        If Not IsDBNull(Row("BookId")) Then .BookId = Row("BookId")
                        If Not IsDBNull(Row("FirmasMinimas")) Then .FirmasMinimas = Row("FirmasMinimas")
                        If Not IsDBNull(Row("TiempoLimite")) Then .TiempoLimite = Row("TiempoLimite")
                        If Not IsDBNull(Row("ClaveCicloEstacion")) Then .ClaveCicloEstacion = Row("ClaveCicloEstacion")
                        If Not IsDBNull(Row("OrdenEstacion")) Then .OrdenEstacion = Row("OrdenEstacion")
                        If Not IsDBNull(Row("SeguirOrden")) Then .SeguirOrden = Row("SeguirOrden")
                        If Not IsDBNull(Row("EstacionInicio")) Then .EstacionInicio = Row("EstacionInicio")
                        If Not IsDBNull(Row("EstacionFinal")) Then .EstacionFinal = Row("EstacionFinal")
                        If Not IsDBNull(Row("CambiarOrden")) Then .CambiarOrden = Row("CambiarOrden")
                        If Not IsDBNull(Row("SiguienteEstacion")) Then .SiguienteEstacion = Row("SiguienteEstacion")
                        If Not IsDBNull(Row("EjecProcxTrans")) Then .EjecProcxTrans = Row("EjecProcxTrans")
                    End With
                End If

                Return InfoObject
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Looks up one active record by key. When nothing matches, including for any Id of zero or
        ''' below, the result is a new empty info object rather than Nothing.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloConfigEstacionesInfo
            Try
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), ConnectionString)
                Dim InfoObject As New CLS_iCicloConfigEstacionesInfo
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    InfoObject = GetEntityObject(dt.Rows(0))
                End If

                Return InfoObject
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Finds the active station whose Clave matches within the given cycle key. If several rows
        ''' match, only the first is used; a miss gives a new empty info object. Failures are
        ''' reported under the GetEntityObject label.
        ''' </summary>
        Public Function GetEntityObjectByCodeCycleAndCodeStation(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String) As CLS_iCicloConfigEstacionesInfo
            Try
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 AND {1}='{2}' AND {3}='{4}'", HeaderTableName, "ClaveCicloEstacion", EscapeSql(ClaveCiclo), "Clave", EscapeSql(ClaveEstacion)), ConnectionString)
                Dim InfoObject As New CLS_iCicloConfigEstacionesInfo
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    InfoObject = GetEntityObject(dt.Rows(0))
                End If

                Return InfoObject
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Lists the stations whose TipoDeCiclo equals the integer value of the enum, optionally
        ''' narrowed to one cycle key. TipoDeCiclo comes back as text: 0 as 'Jerarquica', 1 as
        ''' 'Mancomunada', and anything else as an empty string. A NULL ClaveCicloEstacion comes
        ''' back as an empty string.
        ''' </summary>
        Public Function GetStationsList(ByVal TipoEstacion As TiposEstacion, ByVal ClaveCicloEstacion As String) As DataTable
            Try
                Dim ClaveCiclo As String = String.Empty
                ' An empty or Nothing cycle key drops the cycle filter, so stations from every
                ' cycle of that type are returned.
                If Not String.IsNullOrEmpty(ClaveCicloEstacion) Then
                    ClaveCiclo = String.Format(" and ClaveCicloEstacion='{0}'", EscapeSql(ClaveCicloEstacion))
                End If
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT NUM_DOC,Clave,ISNULL(ClaveCicloEstacion,'') AS ClaveCicloEstacion,Nombre ,Descripcion , BookId , case when TipoDeCiclo= 0 then 'Jerarquica' when TipoDeCiclo =1 then 'Mancomunada' else '' end as TipoDeCiclo  FROM {0} WHERE NUM_DOC > 0 and TipoDeCiclo ={1} {2}", HeaderTableName, CInt(TipoEstacion), ClaveCiclo), ConnectionString)
                ' GetBookName adds the Catalogo column, or returns Nothing when the query found no
                ' rows.
                Return GetBookName(dt)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetStationsList: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the filter row whose NUM_DOC equals FilterId, but only if it belongs to the
        ''' template linked to BookId. That template is the cve_doc of the dbCONF_BLOQ row whose
        ''' cve_bloq is BookId. Example: BookId 7 with cve_doc 3 and FilterId 12 gives filter 12 of
        ''' template 3, or an empty table if filter 12 belongs to another template.
        ''' </summary>
        Public Function GetFilterByID(BookId As Integer, ByRef FilterId As Integer) As DataTable
            Try
                Dim FilterHeader As String = Functions.GetHeaderTableName("TemplateFilters_Sist", ConnectionString)
                Dim templateId As Integer = CInt(LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteScalar(String.Format("select cve_doc from dbCONF_BLOQ where cve_bloq = {0}", BookId), Me.m_ConnectionString))
                Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT TFS.NUM_DOC, TFS.FilterString, TFS.FilterDescrip from {0}  As [TFS]  where TFS.TemplateId ={1} AND TFS.NUM_DOC = {2};", FilterHeader, templateId, FilterId), Me.m_ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetFilterByID: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Returns all filters of the template linked to BookId, found through dbCONF_BLOQ as in
        ''' GetFilterByID. The value read into filterId is used as the TemplateId.
        ''' </summary>
        Public Function GetFilterSimpleHelpTable(BookId As Integer) As DataTable
            Try
                Dim FilterHeader As String = Functions.GetHeaderTableName("TemplateFilters_Sist", ConnectionString)
                Dim filterId As Integer = CInt(LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteScalar(String.Format("select cve_doc from dbCONF_BLOQ where cve_bloq = {0}", BookId), ConnectionString))
                Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT TFS.NUM_DOC, TFS.FilterString, TFS.FilterDescrip from {0}  As [TFS]  where TFS.TemplateId ={1};", FilterHeader, filterId), ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetSimpleHelpTable: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Loads every active station of one cycle as info objects sorted by OrdenEstacion. Returns
        ''' an empty list, never Nothing, when the cycle has no stations.
        ''' </summary>
        Public Function GetStationsList(ByVal ClaveCiclo As String) As List(Of CLS_iCicloConfigEstacionesInfo)
            Try
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE {1} = '{2}' AND NUM_DOC > 0 ORDER BY {3}", HeaderTableName, "ClaveCicloEstacion", EscapeSql(ClaveCiclo), "OrdenEstacion"), ConnectionString)
                Dim InfoList As New List(Of CLS_iCicloConfigEstacionesInfo)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    For Each row As DataRow In dt.Rows
                        Dim InfoObject As CLS_iCicloConfigEstacionesInfo = GetEntityObject(row)
                        If Not InfoObject Is Nothing Then
                            InfoList.Add(InfoObject)
                        End If
                    Next
                End If

                Return InfoList
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetStationsList: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Same selection as the list overload of GetStationsList, but as a raw table with no ORDER
        ''' BY, so row order is whatever the database returns.
        ''' </summary>
        Public Function GetStationsListTable(ByVal ClaveCiclo As String) As DataTable
            Try
                Return SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE {1} = '{2}' AND NUM_DOC > 0", HeaderTableName, "ClaveCicloEstacion", EscapeSql(ClaveCiclo)), ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetStationsListTable: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Reads the FilterString of one filter by NUM_DOC, whatever its template. A missing filter
        ''' gives an empty string, and a NULL FilterString also becomes an empty string through
        ''' DBNull.ToString.
        ''' </summary>
        Public Function FilterString(IdFiltro As Integer) As String
            Try
                Dim FilterHeader As String = Functions.GetHeaderTableName("TemplateFilters_Sist", ConnectionString)

                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT FilterString from {0} where NUM_DOC={1};", FilterHeader, IdFiltro), ConnectionString)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    Return dt.Rows(0)("FilterString").ToString()
                End If
                Return ""
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.FilterString: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Writes a new station record through the book insert helper and returns that helper's
        ''' result. Id is not sent, so NUM_DOC is left to the book layer. The field names and types
        ''' here must stay in step with Update and with the columns read by GetEntityObject.
        ''' </summary>
        Public Function Insert(iConfigCicloFirmasInfo As CLS_iCicloConfigEstacionesInfo) As Integer
            Try
                If Not iConfigCicloFirmasInfo Is Nothing Then
                    Dim Fields As List(Of CLS_FieldValues) = New List(Of CLS_FieldValues)
                    With iConfigCicloFirmasInfo
                        Fields.Add(New CLS_FieldValues("Clave", .Clave, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Texto))
                        Fields.Add(New CLS_FieldValues("Nombre", .Nombre, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Char))
                        Fields.Add(New CLS_FieldValues("Descripcion", .Descripcion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Char))
                        Fields.Add(New CLS_FieldValues("BookId", .BookId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numerico))
                        Fields.Add(New CLS_FieldValues("FirmasMinimas", .FirmasMinimas, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numerico))
                        Fields.Add(New CLS_FieldValues("TiempoLimite", .TiempoLimite, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numerico))
                        Fields.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Char))
                        Fields.Add(New CLS_FieldValues("OrdenEstacion", .OrdenEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numerico))
                        Fields.Add(New CLS_FieldValues("SeguirOrden", .SeguirOrden, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                        Fields.Add(New CLS_FieldValues("EstacionInicio", .EstacionInicio, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                        Fields.Add(New CLS_FieldValues("EstacionFinal", .EstacionFinal, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                        ' The conditional passes True only when CambiarOrden is true and False in
                        ' every other case; EjecProcxTrans below works the same way.
                        Fields.Add(New CLS_FieldValues("CambiarOrden", If(.CambiarOrden, .CambiarOrden, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                        Fields.Add(New CLS_FieldValues("SiguienteEstacion", .SiguienteEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Char))
                        Fields.Add(New CLS_FieldValues("EjecProcxTrans", If(.EjecProcxTrans, .EjecProcxTrans, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                    End With
                    Return Functions.InsertinBook(BookName, Fields, Nothing, ConnectionString)
                End If
                ' A Nothing argument ends here. The Catch below rewraps it, so the caller sees
                ' this message with the method name added in front.
                Throw New Exception("No recibí el parámetro correcto.")
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Sends the same fourteen fields as Insert and identifies the record by the Id of the info
        ''' object, which GetEntityObject fills from Num_Doc.
        ''' </summary>
        Public Function Update(iConfigCicloFirmasInfo As CLS_iCicloConfigEstacionesInfo) As Integer
            Try
                If Not iConfigCicloFirmasInfo Is Nothing Then
                    Dim Fields As List(Of CLS_FieldValues) = New List(Of CLS_FieldValues)
                    With iConfigCicloFirmasInfo
                        Fields.Add(New CLS_FieldValues("Clave", .Clave, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Texto))
                        Fields.Add(New CLS_FieldValues("Nombre", .Nombre, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Char))
                        Fields.Add(New CLS_FieldValues("Descripcion", .Descripcion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Char))
                        Fields.Add(New CLS_FieldValues("BookId", .BookId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numerico))
                        Fields.Add(New CLS_FieldValues("FirmasMinimas", .FirmasMinimas, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numerico))
                        Fields.Add(New CLS_FieldValues("TiempoLimite", .TiempoLimite, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numerico))
                        Fields.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Char))
                        Fields.Add(New CLS_FieldValues("OrdenEstacion", .OrdenEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numerico))
                        Fields.Add(New CLS_FieldValues("SeguirOrden", .SeguirOrden, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                        Fields.Add(New CLS_FieldValues("EstacionInicio", .EstacionInicio, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                        Fields.Add(New CLS_FieldValues("EstacionFinal", .EstacionFinal, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                        Fields.Add(New CLS_FieldValues("CambiarOrden", If(.CambiarOrden, .CambiarOrden, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                        Fields.Add(New CLS_FieldValues("SiguienteEstacion", .SiguienteEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Char))
                        Fields.Add(New CLS_FieldValues("EjecProcxTrans", If(.EjecProcxTrans, .EjecProcxTrans, False), CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Logico))
                    End With
                    Return Functions.UpdateinBook(BookName, Fields, Nothing, iConfigCicloFirmasInfo.Id, ConnectionString)
                End If
                Throw New Exception("No recibí el parámetro correcto.")
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.Update: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Id As Integer) As Integer
            Try
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.Delete: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Adds a string Catalogo column and fills it for each row with the name of the book given
        ''' by BookId, looked up through CLS_Book. Rows with a BookId of zero or less keep Catalogo
        ''' as DBNull; a positive id with no book gets 'BOOK NO ENCONTRADO.'. An empty table returns
        ''' Nothing. The table is changed in place, and each positive id costs one book lookup.
        ''' </summary>
        Private Function GetBookName(dt As DataTable) As DataTable
            Try
                If Not dt.Rows.Count = 0 Then
                    Dim Catalogo As DataColumn = New DataColumn("Catalogo", System.Type.GetType("System.String"))
                    dt.Columns.Add(Catalogo)

                    For Each row As DataRow In dt.Rows
                        Dim BusinessObject As New CLS_Book
                        Dim InfoObject As New CLS_BookInfo
                        Dim BookId As Integer = row("BookId")
                        If BookId > 0 Then
                            InfoObject = BusinessObject.GetBook(BookId)
                            row("Catalogo") = If(Not InfoObject Is Nothing, InfoObject.Name, "BOOK NO ENCONTRADO.")
                        End If
                    Next

                    Return dt
                End If

                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetBookName: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Returns True when no other active station, in any cycle, has the same Clave. Id leaves
        ''' the record being edited out of the check, so saving a station under its own unchanged
        ''' key passes; for a new record, an Id of 0 leaves out nothing active. Example: an active
        ''' row 5 with Clave 'A' makes ('A', 5) valid and ('A', 0) invalid.
        ''' </summary>
        Public Function ValidateStationKey(ByVal ClaveEstacion As String, ByVal Id As Integer) As Boolean
            Dim dt As DataTable = Nothing
            Try
                ' The table name is looked up again here through Functions instead of being taken
                ' from HeaderTableName, so this check does not depend on that field.
                Dim TableName As String = Functions.GetHeaderTableName(BookName, ConnectionString)
                dt = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0 AND {1}='{2}' and NUM_DOC<>{3}", TableName, "Clave", EscapeSql(ClaveEstacion), Id), m_ConnectionString)
                If Not dt Is Nothing And dt.Rows.Count > 0 Then
                    Return False
                End If
                Return True
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.ValidateStationKey: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Same check, but limited to one cycle: the key only has to be unique among the active
        ''' stations of ClaveCiclo, leaving out NUM_DOC.
        ''' </summary>
        Public Function ValidateStationKey(ByVal ClaveEstacion As String, ByVal ClaveCiclo As String, ByVal NUM_DOC As Integer) As Boolean
            Dim dt As DataTable = Nothing
            Try
                Dim TableName As String = Functions.GetHeaderTableName(BookName, ConnectionString)
                dt = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0 AND {1}='{2}' and {3}='{4}'  AND NUM_DOC <>{5}", TableName, "Clave", EscapeSql(ClaveEstacion), "ClaveCicloEstacion", EscapeSql(ClaveCiclo), NUM_DOC), m_ConnectionString)
                If Not dt Is Nothing And dt.Rows.Count > 0 Then
                    Return False
                End If
                Return True
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.ValidateStationKey: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Lists the stations of a cycle that are neither start nor end stations. It leaves out the
        ''' keys named in ListaClavesEstaciones and, when OrdenEstacion is positive, the stations at
        ''' or before that order. Example: ClaveCiclo 'C1', the list 'E1','E2' and order 3 add AND
        ''' CLAVE NOT IN ('E1','E2') AND ORDENESTACION&gt;3; order 0 drops the order filter.
        ''' </summary>
        Public Function GetStationListforChange(ClaveCiclo As String, ListaClavesEstaciones As String, OrdenEstacion As Integer) As DataTable
            Try
                Dim QueryOrder As String = String.Empty
                If OrdenEstacion > 0 Then
                    QueryOrder = String.Format("AND ORDENESTACION>{0}", OrdenEstacion)
                End If
                ' Returns Nothing when the constructor could not find the table name.
                If String.IsNullOrEmpty(HeaderTableName) Then
                    Return Nothing
                End If
                ' The key list is parsed and rebuilt, not inserted as given. A malformed list
                ' raises ArgumentException, which the Catch rewraps. A Nothing, empty or blank
                ' list leaves out the NOT IN clause.
                Dim ListaClaves As String = BuildSqlValueList(ListaClavesEstaciones)
                Dim QueryClaves As String = If(String.IsNullOrEmpty(ListaClaves), String.Empty, String.Format("AND CLAVE NOT IN ({0})", ListaClaves))
                Return SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0 AND CLAVECICLOESTACION ='{1}' AND ESTACIONFINAL =0 AND ESTACIONINICIO =0 {2} {3}", HeaderTableName, EscapeSql(ClaveCiclo), QueryClaves, QueryOrder), ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetStationListforChange: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Like the overload above but with no key exclusions, and the order bound is inclusive:
        ''' OrdenEstacion 3 keeps stations with order 3 and higher.
        ''' </summary>
        Public Function GetStationListforChange(ClaveCiclo As String, OrdenEstacion As Integer) As DataTable
            Try
                If String.IsNullOrEmpty(HeaderTableName) Then
                    Return Nothing
                End If
                Return SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0 AND CLAVECICLOESTACION ='{1}' AND ESTACIONFINAL =0 AND ESTACIONINICIO =0 AND OrdenEstacion>={2}", HeaderTableName, EscapeSql(ClaveCiclo), OrdenEstacion), ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetStationListforChange: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the stations strictly between two orders, in ascending order, skipping any whose
        ''' CambiarOrden is true. Example: OrdenInicio 2 and OrdenFin 6 select orders 3, 4 and 5. A
        ''' missing table name gives Nothing, while no matches give an empty list.
        ''' </summary>
        Public Function GetStationListforChange(ByVal ClaveCiclo As String, ByVal OrdenInicio As Integer, ByVal OrdenFin As Integer) As List(Of CLS_iCicloConfigEstacionesInfo)
            Try
                Dim InfoList As New List(Of CLS_iCicloConfigEstacionesInfo)
                If String.IsNullOrEmpty(HeaderTableName) Then
                    Return Nothing
                End If
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0 AND CLAVECICLOESTACION ='{1}' AND ESTACIONFINAL =0 AND ESTACIONINICIO =0 AND ORDENESTACION>{2} AND ORDENESTACION<{3} ORDER BY ORDENESTACION ASC", HeaderTableName, EscapeSql(ClaveCiclo), OrdenInicio, OrdenFin), ConnectionString)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    For Each row As DataRow In dt.Rows
                        Dim InfoObject As CLS_iCicloConfigEstacionesInfo = GetEntityObject(row)
                        If Not InfoObject Is Nothing AndAlso Not InfoObject.CambiarOrden Then
                            InfoList.Add(InfoObject)
                        End If
                    Next
                End If

                Return InfoList
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigEstacionesDAL.GetStationListforChange: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Doubles each single quote so a value can sit inside a '...' literal: A'B becomes A''B.
        ''' Nothing stays Nothing, which String.Format renders as an empty literal.
        ''' </summary>
        Private Shared Function EscapeSql(ByVal value As String) As String
            If value Is Nothing Then
                Return Nothing
            End If
            Return value.Replace("'", "''")
        End Function

        ''' <summary>
        ''' Checks and rebuilds a comma-separated list of SQL literals for the NOT IN clause. Each
        ''' item must be either a quoted string, optionally prefixed by N or n and with '' standing
        ''' for an embedded quote, or an unquoted decimal number. Example: the input 'A''B' , n'C',
        ''' -1.5 becomes 'A''B',N'C',-1.5. Blank input gives an empty string, and Nothing gives
        ''' Nothing.
        ''' </summary>
        Private Shared Function BuildSqlValueList(ByVal value As String) As String
            If value Is Nothing Then
                Return Nothing
            End If
            Dim items As New List(Of String)
            Dim i As Integer = 0
            Do
                ' Skips blanks before each item. Reaching the end here, including right after a
                ' trailing comma, ends the loop, so 1, is accepted as 1.
                While i < value.Length AndAlso Char.IsWhiteSpace(value(i))
                    i += 1
                End While
                If i >= value.Length Then
                    Exit Do
                End If
                Dim prefix As String = String.Empty
                ' An N directly followed by a quote marks a Unicode literal. The prefix is always
                ' written back as uppercase N, and the index moves onto the quote.
                If (value(i) = "N"c OrElse value(i) = "n"c) AndAlso i + 1 < value.Length AndAlso value(i + 1) = "'"c Then
                    prefix = "N"
                    i += 1
                End If
                If value(i) = "'"c Then
                    Dim text As New System.Text.StringBuilder()
                    Dim closed As Boolean = False
                    ' Reads the literal's text: a doubled quote adds one quote and reading
                    ' continues, while a single quote closes the literal.
                    i += 1
                    While i < value.Length
                        If value(i) = "'"c Then
                            If i + 1 < value.Length AndAlso value(i + 1) = "'"c Then
                                text.Append("'"c)
                                i += 2
                            Else
                                i += 1
                                closed = True
                                Exit While
                            End If
                        Else
                            text.Append(value(i))
                            i += 1
                        End If
                    End While
                    ' Reaching the end of the input before a closing quote means the list is
                    ' malformed.
                    If Not closed Then
                        Throw New ArgumentException("La lista de claves de estaciones no tiene un formato válido.")
                    End If
                    ' The unescaped text is escaped again, so the output literal always has its
                    ' quotes doubled, whatever spacing surrounded it in the input.
                    items.Add(prefix & "'" & EscapeSql(text.ToString()) & "'")
                Else
                    ' An unquoted item runs up to the next comma or to the end. The trimmed token
                    ' must parse as a decimal with only an optional sign and decimal point, in
                    ' invariant culture, so 1e5, 12 34, an empty item as in 1,,2, or a leading
                    ' comma is rejected.
                    Dim endIndex As Integer = value.IndexOf(","c, i)
                    If endIndex < 0 Then
                        endIndex = value.Length
                    End If
                    Dim token As String = value.Substring(i, endIndex - i).Trim()
                    Dim number As Decimal
                    If Not Decimal.TryParse(token, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, number) Then
                        Throw New ArgumentException("La lista de claves de estaciones no tiene un formato válido.")
                    End If
                    ' The token is kept as written, not as the parsed value, so 007 stays 007.
                    items.Add(token)
                    i = endIndex
                End If
                ' After an item, only blanks and then a comma or the end may follow. Anything
                ' else, such as 'A' 'B' with no comma between them, is rejected.
                While i < value.Length AndAlso Char.IsWhiteSpace(value(i))
                    i += 1
                End While
                If i < value.Length Then
                    If value(i) <> ","c Then
                        Throw New ArgumentException("La lista de claves de estaciones no tiene un formato válido.")
                    End If
                    i += 1
                End If
            Loop
            ' Items are joined with commas and no spaces; no items gives an empty string.
            Return String.Join(",", items)
        End Function
    End Class
End Namespace
