' Reads and writes the process records of an approval cycle, kept as a header table and a detail
' table of a book whose physical table names the constructor looks up by book name. The readers
' build SQL text against those tables and turn each DataRow into a process entity through
' GetEntityObject(Row), which also loads that process's detail rows through GetDetalle when its Id
' is positive. Writes pass typed field lists to the book's InsertinBook and UpdateinBook helpers.
' Deletes turn NUM_DOC negative in place, and the header readers keep only NUM_DOC > 0, so deleted
' rows drop out of every list.
Namespace DataLayer
Public Class CLS_iCicloProcesosDAL
#Region "Propiedades"

    ''' <summary>
    ''' Key for the book's table lookups in the constructor and the book name passed to InsertinBook
    ''' and UpdateinBook.
    ''' </summary>
    Public Const BookName As String = "iCicloProcesos"
    ''' <summary>
    ''' These stay empty until the constructor resolves them, and they stay empty if it exits early,
    ''' so the SQL built from them then has no table name.
    ''' </summary>
    Public HeaderTableName As String = String.Empty
    Public DetailTableName As String = String.Empty

    ''' <summary>
    ''' Backing field for ConnectionString; ValidateProcessKey reads it directly, and it holds the
    ''' same value as the property.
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

#End Region

#Region "Constructores"
    Sub New()
        ' With no global configuration or an empty system connection string, the instance keeps a
        ' Nothing connection string and empty table names, and no lookup is made.
        If LORVAVEX.PROCNASA.GLOBAL.CONFIG Is Nothing OrElse String.IsNullOrEmpty(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then Exit Sub
        Me.ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString

        ' CLS_MAESTRA maps the book name to the header and detail table names that every query in
        ' this class interpolates.
        Dim bkm As New MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
        Me.HeaderTableName = bkm.GetHeaderTableName(BookName)
        Me.DetailTableName = bkm.GetDetailTableName(BookName)
    End Sub
#End Region

#Region "Funciones"
    ''' <summary>
    ''' Returns every active header row, or Nothing rather than an empty table when there are none,
    ''' so callers must check for Nothing.
    ''' </summary>
    Public Function GetEntityObject() As DataTable
        Try
            Dim Dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable($"SELECT * FROM {Me.HeaderTableName} WHERE NUM_DOC > 0", Me.ConnectionString)

            If (Not Dt Is Nothing AndAlso Dt.Rows.Count > 0) Then
                Return Dt
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception($"{ NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetEntityObject)}: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Maps one header row to an entity. Each column is copied only when not DBNull, so a null
    ''' column leaves the entity's default value. Row columns are found by name case-insensitively,
    ''' so "NUM_DOC" from a query matches "Num_Doc" here. A missing column throws, and the error is
    ''' wrapped.
    ''' </summary>
    Public Function GetEntityObject(Row As DataRow) As EntityObjects.CLS_iCicloProcesosInfo
        Try
            If Row Is Nothing Then
                Throw New Exception($"No recibí los datos para llenar el objeto entidad.")
            End If

            Dim BizObj As New EntityObjects.CLS_iCicloProcesosInfo
            With BizObj

                If Row IsNot Nothing Then
                    With DirectCast(BizObj, EntityObjects.CLS_iCicloProcesosInfo)
                        ' Values are assigned from Object and converted implicitly to each
                        ' property's type, so a column whose type does not fit throws and the
                        ' error surfaces as the wrapped exception.
                        If Not IsDBNull(Row("Num_Doc")) Then
                            .Id = Row("Num_Doc")
                        End If
                        If Not IsDBNull(Row("ClaveProceso")) Then
                            .ClaveProceso = Row("ClaveProceso")
                        End If
                        If Not IsDBNull(Row("ClaveCiclo")) Then
                            .ClaveCiclo = Row("ClaveCiclo")
                        End If
                        If Not IsDBNull(Row("Nombre")) Then
                            .Nombre = Row("Nombre")
                        End If
                        If Not IsDBNull(Row("Autorizar")) Then
                            .Autorizar = Row("Autorizar")
                        End If
                        If Not IsDBNull(Row("ProcesoAutorizar")) Then
                            .ProcesoAutorizar = Row("ProcesoAutorizar")
                        End If
                        If Not IsDBNull(Row("Rechazar")) Then
                            .Rechazar = Row("Rechazar")
                        End If
                        If Not IsDBNull(Row("ProcesoRechazar")) Then
                            .ProcesoRechazar = Row("ProcesoRechazar")
                        End If
                        If Not IsDBNull(Row("TipoProceso")) Then
                            .TipoProceso = Row("TipoProceso")
                        End If

                        If Not IsDBNull(Row("ParametrosAutorizar")) Then
                            .ParametrosAutorizar = Row("ParametrosAutorizar")
                        End If
                        If Not IsDBNull(Row("ParametrosRechazado")) Then
                            .ParametrosRechazado = Row("ParametrosRechazado")
                        End If


                        ' Detail rows load only for a positive Id. A row without Num_Doc keeps Id
                        ' 0 and gets no detail. GetDetalle may return Nothing, so Detalle can be
                        ' Nothing even when the Id is valid.
                        If .Id > 0 Then
                            .Detalle = GetDetalle(.Id)
                        End If

                    End With
                End If

            End With
            Return BizObj
        Catch ex As Exception
            Throw New Exception($"{ NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetEntityObject)}: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Unlike the parameterless overload, this never returns Nothing: when no active row has the
    ''' Id, it returns a new, unfilled entity whose Id keeps its default.
    ''' </summary>
    Public Function GetEntityObject(Id As Integer) As EntityObjects.CLS_iCicloProcesosInfo
        Try
            ' Id is an Integer, so it is interpolated unquoted. A zero or negative Id matches
            ' nothing because of the NUM_DOC > 0 term.
            Dim Dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable($"SELECT * FROM {Me.HeaderTableName} WHERE NUM_DOC = {Id} AND NUM_DOC > 0", Me.ConnectionString)
            Dim obj As New EntityObjects.CLS_iCicloProcesosInfo

            If (Not Dt Is Nothing AndAlso Dt.Rows.Count > 0) Then
                obj = GetEntityObject(Dt.Rows(0))
            End If

            Return obj
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetEntityObject)}: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Lists the active processes for a set of stations within the cycle of the first station,
    ''' returning entities with their detail loaded. Station keys go into an IN list. The cycle key
    ''' is read from EstacionesInfo(0), so the list needs at least one item; an empty list throws
    ''' there and the failure is wrapped.
    ''' </summary>
    Public Function GetListProcessObject(EstacionesInfo As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo)) As List(Of EntityObjects.CLS_iCicloProcesosInfo)
        Try

            Dim BKMDAL As New MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
            Dim HeaderTableName As String = MINETRA.CoreFoundation.eBOOK.DataLayer.GetHeaderTableName("ProceduresDb")
            Dim estaciones As String = String.Empty
            Dim listadoInfo = New List(Of EntityObjects.CLS_iCicloProcesosInfo)
            ' Builds a quoted, comma-separated key list. For example, stations E1 and E2 give
            ' 'E1','E2', each key passed through SqlText first.
            For Each Item In EstacionesInfo
                If String.IsNullOrEmpty(estaciones) Then
                    estaciones = $"'{SqlText(Item.Clave)}'"
                Else
                    estaciones = $"{estaciones},'{SqlText(Item.Clave)}'"
                End If
            Next

            ' An empty list becomes '' so that IN ('') is still valid SQL and matches only rows
            ' with an empty station key.
            If String.IsNullOrEmpty(estaciones) Then
                estaciones = "''"
            End If

            Dim SQL As New System.Text.StringBuilder
            ' Selects exactly the columns GetEntityObject(Row) reads. TipoProceso is forced to 0
            ' when null, so it always reaches the entity.
            SQL.AppendLine("SELECT CP.NUM_DOC, CP.ClaveProceso, CP.ClaveCiclo,isnull(CP.TipoProceso,0) as TipoProceso, CP.Nombre, CP.Autorizar, CP.ProcesoAutorizar, CP.Rechazar, CP.ProcesoRechazar, CP.ParametrosAutorizar, CP.ParametrosRechazado")

            ' Every station is assumed to share one cycle: only the first station's
            ' ClaveCicloEstacion filters the rows.
            SQL.AppendLine($"FROM {Me.HeaderTableName} CP WHERE ClaveEstacion in ({estaciones}) AND ClaveCiclo='{SqlText(EstacionesInfo(0).ClaveCicloEstacion)}' AND CP.NUM_DOC > 0")

            Dim Dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(SQL.ToString, Me.ConnectionString)

            If (Not Dt Is Nothing AndAlso Dt.Rows.Count > 0) Then
                ' Each mapped row runs its own detail query through GetDetalle, so N processes
                ' cost N+1 round trips.
                For Each Row As DataRow In Dt.Rows
                    Dim obj = GetEntityObject(Row)
                    If Not obj Is Nothing Then
                        listadoInfo.Add(obj)
                    End If
                Next
            End If

            Return listadoInfo
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetListProcessObject)}: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Returns a flat table of active processes for the given stations, with no cycle filter, and
    ''' adds the names of the processes linked for approval and rejection. The result has the temp
    ''' table's columns, not entity objects.
    ''' </summary>
    Public Function GetListProcess(EstacionesInfo As List(Of EntityObjects.CLS_iCicloConfigEstacionesInfo)) As DataTable
        Try

            Dim BKMDAL As New MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
            ' This local table name, for the "ProceduresDb" book, shadows the field. The two joins
            ' below use it to look up linked process names, while the FROM clause uses
            ' Me.HeaderTableName.
            Dim HeaderTableName As String = MINETRA.CoreFoundation.eBOOK.DataLayer.GetHeaderTableName("ProceduresDb")
            Dim estaciones As String = String.Empty

            For Each Item In EstacionesInfo
                If String.IsNullOrEmpty(estaciones) Then
                    estaciones = $"'{SqlText(Item.Clave)}'"
                Else
                    estaciones = $"{estaciones},'{SqlText(Item.Clave)}'"
                End If
            Next

            If String.IsNullOrEmpty(estaciones) Then
                estaciones = "''"
            End If

            Dim SQL As New System.Text.StringBuilder
            ' The temp table holds the selected processes plus two name columns that start empty
            ' and are filled by the updates. ProcesoAutorizar and ProcesoRechazar are float so
            ' they can be compared with the looked-up NUM_DOC.
            SQL.AppendLine("CREATE TABLE #TMP(NUM_DOC numeric(9, 0), ClaveProceso nvarchar (50), ClaveEstacion nvarchar (50), Nombre nvarchar (1000), Autorizar bit, ProcesoAutorizar float, NombreProcesoAutorizar nvarchar(max), Rechazar bit,  ProcesoRechazar float, NombreProcesoRechazar nvarchar(max))")
            SQL.AppendLine("")
            SQL.AppendLine("INSERT INTO #TMP")
            ' The two '' literals fill NombreProcesoAutorizar and NombreProcesoRechazar by
            ' position, so the column order here must match the CREATE TABLE list.
            SQL.AppendLine("SELECT CP.NUM_DOC, CP.ClaveProceso, CP.ClaveEstacion, CP.Nombre, CP.Autorizar, CP.ProcesoAutorizar,'', CP.Rechazar, CP.ProcesoRechazar ,''")
            SQL.AppendLine($"FROM {Me.HeaderTableName} CP WHERE ClaveEstacion in ({estaciones}) AND CP.NUM_DOC > 0")
            SQL.AppendLine("")
            ' The WHERE repeats the join condition, so only rows with a matching linked process
            ' are updated. A row with no match keeps the empty string, not NULL.
            SQL.AppendLine("UPDATE P SET P.NombreProcesoAutorizar= A.Name  FROM #TMP P")
            SQL.AppendLine($"LEFT OUTER JOIN {HeaderTableName} A ON A.NUM_DOC  = P.ProcesoAutorizar ")
            SQL.AppendLine("WHERE A.NUM_DOC = P.ProcesoAutorizar")
            SQL.AppendLine("")
            SQL.AppendLine("UPDATE P SET P.NombreProcesoRechazar= A.Name  FROM #TMP P")
            SQL.AppendLine($"LEFT OUTER JOIN {HeaderTableName} A ON A.NUM_DOC  = P.ProcesoRechazar ")
            SQL.AppendLine("WHERE A.NUM_DOC = P.ProcesoRechazar")
            SQL.AppendLine("")
            ' The final SELECT is the only statement that returns rows, and its result is what the
            ' helper hands back. The temp table is dropped in the same batch.
            SQL.AppendLine("SELECT * FROM #TMP")
            SQL.AppendLine("DROP TABLE #TMP")

            Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(SQL.ToString, Me.ConnectionString)

        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetListProcess)}: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Builds the header field list and one field list per detail row, then passes them with
    ''' BookName to InsertinBook and returns its Integer result. A Nothing entity throws before any
    ''' work is done.
    ''' </summary>
    Public Function Insert(iCicloProcesosInfo As EntityObjects.CLS_iCicloProcesosInfo) As Integer
        Try
            If iCicloProcesosInfo Is Nothing Then
                Throw New Exception("No recibí el parámetro correcto.")
            End If

            Dim HeaderFields As New List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)

            With iCicloProcesosInfo
                ' Each field pairs a column name with the entity value and a FieldType that the
                ' book layer uses to handle it. Update sends the same columns with the same types.
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveProceso", .ClaveProceso, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.SName))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCiclo", .ClaveCiclo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Nombre", .Nombre, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Autorizar", .Autorizar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ProcesoAutorizar", .ProcesoAutorizar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Reference))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Rechazar", .Rechazar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ProcesoRechazar", .ProcesoRechazar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Reference))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("TipoProceso", .TipoProceso, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Reference))

                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ParametrosAutorizar", .ParametrosAutorizar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ParametrosRechazado", .ParametrosRechazado, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))


            End With

            ' Each inner list is one detail row holding Campo, Parametro, Autorizacion and
            ' Rechazo, in the same order that Update uses.
            Dim DetailFields As New List(Of List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues))
            Dim RowFields As List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)
            ' A Nothing Detalle, like an empty list, passes no detail rows.
            For Each Tmp As EntityObjects.CLS_iCicloProcesosDETInfo In If(iCicloProcesosInfo.Detalle, New List(Of EntityObjects.CLS_iCicloProcesosDETInfo))
                RowFields = New List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)
                With Tmp
                    RowFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Campo", .Campo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                    RowFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Parametro", .Parametro, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                    RowFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Autorizacion", .Autorizacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                    RowFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Rechazo", .Rechazo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))

                End With
                DetailFields.Add(RowFields)

            Next

            Return MINETRA.CoreFoundation.eBOOK.DataLayer.InsertinBook(BookName, HeaderFields, DetailFields, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(Insert)}: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Sends the same header and detail field lists as Insert, plus the entity's Id to identify the
    ''' record, to UpdateinBook and returns its Integer result.
    ''' </summary>
    Public Function Update(iCicloProcesosInfo As EntityObjects.CLS_iCicloProcesosInfo) As Integer
        Try
            If iCicloProcesosInfo Is Nothing Then
                Throw New Exception("No recibí el parámetro correcto.")
            End If

            Dim HeaderFields As New List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)

            With iCicloProcesosInfo
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveProceso", .ClaveProceso, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.SName))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCiclo", .ClaveCiclo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Nombre", .Nombre, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Autorizar", .Autorizar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ProcesoAutorizar", .ProcesoAutorizar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Reference))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Rechazar", .Rechazar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ProcesoRechazar", .ProcesoRechazar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Reference))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("TipoProceso", .TipoProceso, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Reference))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ParametrosAutorizar", .ParametrosAutorizar, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                HeaderFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ParametrosRechazado", .ParametrosRechazado, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))


            End With

            Dim DetailFields As New List(Of List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues))
            Dim RowFields As List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)
            ' Detail rows are rebuilt from the entity's current Detalle, so the rows passed are
            ' exactly those the entity holds now.
            For Each Tmp As EntityObjects.CLS_iCicloProcesosDETInfo In If(iCicloProcesosInfo.Detalle, New List(Of EntityObjects.CLS_iCicloProcesosDETInfo))
                RowFields = New List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)
                With Tmp
                    RowFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Campo", .Campo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                    RowFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Parametro", .Parametro, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                    RowFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Autorizacion", .Autorizacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                    RowFields.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Rechazo", .Rechazo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                End With
                DetailFields.Add(RowFields)
            Next

            ' iCicloProcesosInfo.Id picks the record. An entity from GetEntityObject(Id) that
            ' found no row still has its default Id.
            Return MINETRA.CoreFoundation.eBOOK.DataLayer.UpdateinBook(BookName, HeaderFields, DetailFields, iCicloProcesosInfo.Id, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(Update)}: {ex.Message}")
        End Try
    End Function
    Public Function Delete(Id As Integer) As Integer
        Try
            Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteScalar($"UPDATE {Me.HeaderTableName} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {Id}; SELECT @@RowCount ", Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(Delete)}: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no active process already uses this cycle and process key pair, and False
    ''' when one does. Soft-deleted rows have negative NUM_DOC and do not block the pair.
    ''' </summary>
    Public Function ValidateProcessKey(ClaveCiclo As String, ClaveProceso As String) As Boolean
        Dim DT As DataTable = Nothing
        Dim SQLBuilder As New System.Text.StringBuilder

        Try
            SQLBuilder.AppendLine($"select * from {Me.HeaderTableName} where NUM_DOC >0 and ClaveCiclo ='{SqlText(ClaveCiclo)}' and ClaveProceso ='{SqlText(ClaveProceso)}'")

            DT = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(SQLBuilder.ToString(), Me.m_ConnectionString)

            ' The result is inverted on purpose: finding a row means the key is taken, so the
            ' method returns False.
            If Not DT Is Nothing And DT.Rows.Count > 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("{0}.{1}: {2}", "CLS_iCicloProcesosDAL", "ValidateStationKey", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Same temp-table query as GetListProcess, but it selects the processes of one cycle instead
    ''' of a station list. ClaveCiclo is untyped and passes through SqlText, which turns any value
    ''' into text.
    ''' </summary>
    Public Function GetListProcess2(ClaveCiclo) As DataTable
        Try

            Dim BKMDAL As New MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
            Dim HeaderTableName As String = MINETRA.CoreFoundation.eBOOK.DataLayer.GetHeaderTableName("ProceduresDb")
            Dim estaciones As String = String.Empty


            Dim SQL As New System.Text.StringBuilder
            SQL.AppendLine("CREATE TABLE #TMP(NUM_DOC numeric(9, 0), ClaveProceso nvarchar (50), ClaveEstacion nvarchar (50), Nombre nvarchar (1000), Autorizar bit, ProcesoAutorizar float, NombreProcesoAutorizar nvarchar(max), Rechazar bit,  ProcesoRechazar float, NombreProcesoRechazar nvarchar(max))")
            SQL.AppendLine("")
            SQL.AppendLine("INSERT INTO #TMP")
            SQL.AppendLine("SELECT CP.NUM_DOC, CP.ClaveProceso, CP.ClaveEstacion, CP.Nombre, CP.Autorizar, CP.ProcesoAutorizar,'', CP.Rechazar, CP.ProcesoRechazar ,''")
            ' Only the cycle filters the rows. The linked-name updates that follow are the same as
            ' in GetListProcess.
            SQL.AppendLine($"FROM {Me.HeaderTableName} CP WHERE ClaveCiclo ='{SqlText(ClaveCiclo)}' AND CP.NUM_DOC > 0")
            SQL.AppendLine("")
            SQL.AppendLine("UPDATE P SET P.NombreProcesoAutorizar= A.Name  FROM #TMP P")
            SQL.AppendLine($"LEFT OUTER JOIN {HeaderTableName} A ON A.NUM_DOC  = P.ProcesoAutorizar ")
            SQL.AppendLine("WHERE A.NUM_DOC = P.ProcesoAutorizar")
            SQL.AppendLine("")
            SQL.AppendLine("UPDATE P SET P.NombreProcesoRechazar= A.Name  FROM #TMP P")
            SQL.AppendLine($"LEFT OUTER JOIN {HeaderTableName} A ON A.NUM_DOC  = P.ProcesoRechazar ")
            SQL.AppendLine("WHERE A.NUM_DOC = P.ProcesoRechazar")
            SQL.AppendLine("")
            SQL.AppendLine("SELECT * FROM #TMP")
            SQL.AppendLine("DROP TABLE #TMP")

            Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(SQL.ToString, Me.ConnectionString)

        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetListProcess)}: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Returns entities for every active process of one cycle. SELECT * supplies every column the
    ''' row mapper reads, and each entity runs its own detail query.
    ''' </summary>
    Public Function GetListProcessObject2(claveCiclo As String) As List(Of EntityObjects.CLS_iCicloProcesosInfo)
        Try

            Dim BKMDAL As New MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
            Dim HeaderTableName As String = MINETRA.CoreFoundation.eBOOK.DataLayer.GetHeaderTableName("ProceduresDb")
            Dim estaciones As String = String.Empty
            Dim listadoInfo = New List(Of EntityObjects.CLS_iCicloProcesosInfo)

            Dim SQL As New System.Text.StringBuilder
            SQL.AppendLine("SELECT *")
            SQL.AppendLine($"FROM {Me.HeaderTableName} CP WHERE ClaveCiclo='{SqlText(claveCiclo)}' AND NUM_DOC>0")

            Dim Dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(SQL.ToString, Me.ConnectionString)

            If (Not Dt Is Nothing AndAlso Dt.Rows.Count > 0) Then
                For Each Row As DataRow In Dt.Rows
                    Dim obj = GetEntityObject(Row)
                    If Not obj Is Nothing Then
                        listadoInfo.Add(obj)
                    End If
                Next
            End If

            Return listadoInfo
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetListProcessObject)}: {ex.Message}")
        End Try
    End Function


#Region "Detalle"

    ''' <summary>
    ''' Returns the detail rows stored under the header Id, or Nothing when none are found. Callers
    ''' must handle Nothing, as Insert and Update do with If(Detalle, new list).
    ''' </summary>
    Public Function GetDetalle(Id As Integer) As List(Of EntityObjects.CLS_iCicloProcesosDETInfo)
        Dim SQL As String = String.Empty

        Try
            ' The query is built only when a detail table name was resolved, and the Id is
            ' interpolated unquoted because it is an Integer.
            If Not String.IsNullOrEmpty(Me.DetailTableName) Then
                SQL = $"SELECT * FROM {Me.DetailTableName} WHERE NUM_DOC={Id}"

            End If

            ' Detail rows are matched on NUM_DOC = Id alone, so rows negated by DeleteDetail are
            ' excluded whenever Id is positive.
            Dim Dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(SQL, Me.ConnectionString)

            If (Not Dt Is Nothing AndAlso Dt.Rows.Count > 0) Then
                Dim lst As New List(Of EntityObjects.CLS_iCicloProcesosDETInfo)
                For Each row As DataRow In Dt.Rows
                    lst.Add(GetDetailEntityObject(row))
                Next

                Return lst
            End If
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetDetalle)}: {ex.Message}")
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Maps one detail row. It follows the same rules as the header mapper: columns that are DBNull
    ''' keep their defaults, and a missing column throws and is wrapped.
    ''' </summary>
    Public Function GetDetailEntityObject(Row As DataRow) As EntityObjects.CLS_iCicloProcesosDETInfo
        Try
            Dim obj As New EntityObjects.CLS_iCicloProcesosDETInfo()
            With obj
                If Not IsDBNull(Row("Num_Doc")) Then
                    .Id = Row("Num_Doc")
                End If

                If Not IsDBNull(Row("Campo")) Then
                    .Campo = Row("Campo")
                End If
                If Not IsDBNull(Row("Parametro")) Then
                    .Parametro = Row("Parametro")
                End If
                If Not IsDBNull(Row("Autorizacion")) Then
                    .Autorizacion = Row("Autorizacion")
                End If
                If Not IsDBNull(Row("Rechazo")) Then
                    .Rechazo = Row("Rechazo")
                End If

            End With


            Return obj
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(GetDetailEntityObject)}: {ex.Message}")
        End Try
    End Function


    ''' <summary>
    ''' Soft-deletes every detail row of header Id by negating its NUM_DOC and returns how many rows
    ''' changed. For example, three rows under 12 become -12 and the method returns 3.
    ''' </summary>
    Public Function DeleteDetail(Id As Integer) As Integer
        Try
            Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteScalar($"UPDATE {Me.DetailTableName} SET NUM_DOC = NUM_DOC * -1  WHERE NUM_DOC ={Id}; SELECT @@RowCount ", Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception($"{NameOf(CLS_iCicloProcesosDAL)}.{NameOf(DeleteDetail)}: {ex.Message}")
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Doubles each single quote so that a value can sit inside a quoted SQL literal. For example,
    ''' a'b becomes a''b. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Shared Function SqlText(Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

#End Region

End Class
End Namespace
