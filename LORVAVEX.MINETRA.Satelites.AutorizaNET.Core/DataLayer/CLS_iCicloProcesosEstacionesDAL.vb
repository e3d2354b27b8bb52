' Reads, writes and soft-deletes records of the iCicloProcesosEstaciones book: each record is a
' header row with process settings for a cycle and station, plus a list of detail rows that share
' its NUM_DOC. The constructor resolves the connection string and the physical header and detail
' table names, and every query in the class depends on those three values. Reads return raw
' DataTables, and GetEntityObject(Row) turns a row into an entity and then calls GetDetalle to
' attach the detail rows. Writes hand ordered field lists to InsertinBook and UpdateinBook.
' Deletes negate NUM_DOC, and that is why reads filter on NUM_DOC > 0.
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer


Namespace DataLayer
	''' <summary>
	''' El objetivo de esta clase es interactuar con el DataBase para las operaciones básicas 
	''' ABC (Alta/Baja/Consulta), consulta, etc.
	''' </summary>

    Public Class CLS_iCicloProcesosEstacionesDAL

        ''' <summary>
        ''' Book key passed to CLS_MAESTRA to resolve table names and to InsertinBook and
        ''' UpdateinBook to pick the target book.
        ''' </summary>
        Public Const BookName As String = "iCicloProcesosEstaciones"
        ''' <summary>
        ''' Stays String.Empty unless the constructor finds a configured connection string; with an
        ''' empty name every header query below is built with no table after FROM or UPDATE.
        ''' </summary>
        Public HeaderTableName As String = String.Empty
        ''' <summary>
        ''' Same rule as HeaderTableName; GetDetalle checks for the empty value, but
        ''' GetEntityObjectDet and DeleteDetail do not.
        ''' </summary>
        Public DetailTableName As String = String.Empty

        ''' <summary>
        ''' Left as Nothing when the global configuration is missing or its connection string is
        ''' empty.
        ''' </summary>
        Private m_ConnectionString As String


        Public Sub New()

            ' Both conditions must hold before anything is resolved, so a missing CONFIG leaves
            ' the object with no connection and empty table names instead of throwing.
            If LORVAVEX.EVRERA.GLOBAL.CONFIG IsNot Nothing AndAlso _
                Not String.IsNullOrEmpty(LORVAVEX.EVRERA.GLOBAL.CONFIG.SystemConnectionString) Then
                ' The connection is set before the name lookups.
                Me.ConnectionString = LORVAVEX.EVRERA.GLOBAL.CONFIG.SystemConnectionString
                ' Obtenemos el Nombre de la Tabla del Libro
                Dim objMaestra As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
                Me.HeaderTableName = objMaestra.GetHeaderTableName(CLS_iCicloProcesosEstacionesDAL.BookName)
                Me.DetailTableName = objMaestra.GetDetailTableName(CLS_iCicloProcesosEstacionesDAL.BookName)
            End If

        End Sub

        Public Property ConnectionString As String
            Get
                Return m_ConnectionString
            End Get
            Set(value As String)
                m_ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Doubles every single quote so the value stays inside the quoted SQL literal it is placed
        ''' in, e.g. O'Hara becomes O''Hara; Nothing is returned unchanged and formats as an empty
        ''' literal ''.
        ''' </summary>
        Private Shared Function EscapeSqlText(value As String) As String
            If value Is Nothing Then Return Nothing
            Return value.Replace("'", "''")
        End Function


        Public Function GetEntityObject() As DataTable
            Try
                ' NUM_DOC > 0 keeps only rows not soft-deleted by Delete, which negates NUM_DOC.
                Dim dataTable As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", Me.HeaderTableName), ConnectionString)
                If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then

                    Return dataTable
                Else
                    ' An empty result gives Nothing, not an empty table, so callers must check for
                    ' Nothing before reading Rows.
                    Return Nothing
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Maps one header row to an entity and also loads its detail through GetDetalle, so every
        ''' call costs one extra query.
        ''' </summary>
        Public Function GetEntityObject(Row As DataRow) As CLS_iCicloProcesosEstacionesInfo
            Try
                If Row Is Nothing Then
                    Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                End If
                Dim iCicloProcesosEstacionesInfo As New CLS_iCicloProcesosEstacionesInfo
                If Row IsNot Nothing Then
                    With iCicloProcesosEstacionesInfo
                        ' Each column is copied only when not DBNull; a NULL column leaves the
                        ' property at its type default, e.g. Id stays 0.
                        If Not IsDBNull(Row("Num_Doc")) Then : .Id = Row("Num_Doc") : End If

                        If Not IsDBNull(Row("ClaveCiclo")) Then : .ClaveCiclo = Row("ClaveCiclo") : End If
                        If Not IsDBNull(Row("ClaveEstacion")) Then : .ClaveEstacion = Row("ClaveEstacion") : End If
                        If Not IsDBNull(Row("ClaveProceso")) Then : .ClaveProceso = Row("ClaveProceso") : End If
                        If Not IsDBNull(Row("Nombre")) Then : .Nombre = Row("Nombre") : End If
                        If Not IsDBNull(Row("Autorizar")) Then : .Autorizar = Row("Autorizar") : End If
                        If Not IsDBNull(Row("ProcesoAutorizar")) Then : .ProcesoAutorizar = Row("ProcesoAutorizar") : End If
                        If Not IsDBNull(Row("ParametrosAutorizar")) Then : .ParametrosAutorizar = Row("ParametrosAutorizar") : End If
                        If Not IsDBNull(Row("Rechazar")) Then : .Rechazar = Row("Rechazar") : End If
                        If Not IsDBNull(Row("ProcesoRechazar")) Then : .ProcesoRechazar = Row("ProcesoRechazar") : End If
                        If Not IsDBNull(Row("ParametrosRechazado")) Then : .ParametrosRechazado = Row("ParametrosRechazado") : End If
                        If Not IsDBNull(Row("TipoProceso")) Then : .TipoProceso = Row("TipoProceso") : End If

                        ' Consultamos el detalle
                        If .Id > 0 Then
                            ' Detail rows are fetched by the header's NUM_DOC, so a row whose
                            ' Num_Doc was NULL (Id 0) gets no Detalle assigned.
                            .Detalle = GetDetalle(.Id)

                        End If
                    End With
                End If

                Return iCicloProcesosEstacionesInfo
            Catch ex As Exception
                ' Errors are rethrown as a plain Exception whose message starts with the class and
                ' method name, the pattern every method here follows.
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Loads one active record by its number: with Id 7 the query is NUM_DOC = 7 AND NUM_DOC
        ''' &gt; 0, and after Delete(7) the row holds -7 and no longer matches.
        ''' </summary>
        Public Function GetEntityObject(Id As Integer) As CLS_iCicloProcesosEstacionesInfo
            Try
                Dim dataTable As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id.ToString), ConnectionString)
                ' When no row matches, this empty entity is returned rather than Nothing, so
                ' callers can only tell a miss by its default Id of 0.
                Dim iCicloProcesosEstacionesInfo As New CLS_iCicloProcesosEstacionesInfo
                If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then
                    iCicloProcesosEstacionesInfo = GetEntityObject(dataTable.Rows(0))
                End If

                Return iCicloProcesosEstacionesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Builds the header field list and one field list per detail item and hands both to
        ''' InsertinBook, returning the integer it yields.
        ''' </summary>
        Public Function Insert(iCicloProcesosEstacionesInfo As CLS_iCicloProcesosEstacionesInfo) As Integer
            Try
                If iCicloProcesosEstacionesInfo Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
                Dim fieldValues As New List(Of CLS_FieldValues)
                Dim gridValues As List(Of List(Of CLS_FieldValues))
                Dim dtFieldValues As List(Of CLS_FieldValues)
                With iCicloProcesosEstacionesInfo
                    ' Each entry pairs a column name, the entity value and a ModEnums.FieldType
                    ' tag; the names must match the book's columns and the same set is repeated in
                    ' Update.
                    fieldValues.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, ModEnums.FieldType.String))
                    fieldValues.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.String))
                    fieldValues.Add(New CLS_FieldValues("ClaveProceso", .ClaveProceso, ModEnums.FieldType.String))
                    fieldValues.Add(New CLS_FieldValues("Nombre", .Nombre, ModEnums.FieldType.Text))
                    fieldValues.Add(New CLS_FieldValues("Autorizar", .Autorizar, ModEnums.FieldType.Numeric))
                    fieldValues.Add(New CLS_FieldValues("ProcesoAutorizar", .ProcesoAutorizar, ModEnums.FieldType.Integer))
                    fieldValues.Add(New CLS_FieldValues("ParametrosAutorizar", .ParametrosAutorizar, ModEnums.FieldType.Text))
                    fieldValues.Add(New CLS_FieldValues("Rechazar", .Rechazar, ModEnums.FieldType.Numeric))
                    fieldValues.Add(New CLS_FieldValues("ProcesoRechazar", .ProcesoRechazar, ModEnums.FieldType.Integer))
                    fieldValues.Add(New CLS_FieldValues("ParametrosRechazado", .ParametrosRechazado, ModEnums.FieldType.Text))
                    fieldValues.Add(New CLS_FieldValues("TipoProceso", .TipoProceso, ModEnums.FieldType.Integer))
                End With

                ' gridValues is always created, so a record without detail items is sent with an
                ' empty list rather than Nothing.
                gridValues = New List(Of List(Of CLS_FieldValues))
                If iCicloProcesosEstacionesInfo.Detalle IsNot Nothing AndAlso iCicloProcesosEstacionesInfo.Detalle.Count > 0 Then
                    For Each dt As CLS_iCicloProcesosEstacionesDETInfo In iCicloProcesosEstacionesInfo.Detalle
                        dtFieldValues = New List(Of CLS_FieldValues)
                        With dt
                            dtFieldValues.Add(New CLS_FieldValues("Campo", .Campo, ModEnums.FieldType.Text))
                            dtFieldValues.Add(New CLS_FieldValues("Parametro", .Parametro, ModEnums.FieldType.Text))
                            dtFieldValues.Add(New CLS_FieldValues("Autorizacion", .Autorizacion, ModEnums.FieldType.Numeric))
                            dtFieldValues.Add(New CLS_FieldValues("Rechazo", .Rechazo, ModEnums.FieldType.Numeric))

                        End With
                        gridValues.Add(dtFieldValues)
                    Next
                End If

                ' BookName, not HeaderTableName, is passed, so the insert target is resolved
                ' inside InsertinBook.
                Return LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.Functions.InsertinBook(BookName, fieldValues, gridValues, ConnectionString)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Sends the same header and detail field lists as Insert plus the entity Id, which selects
        ''' the record UpdateinBook changes.
        ''' </summary>
        Public Function Update(iCicloProcesosEstacionesInfo As CLS_iCicloProcesosEstacionesInfo) As Integer
            Try
                If iCicloProcesosEstacionesInfo Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
                Dim fieldValues As New List(Of CLS_FieldValues)
                Dim gridValues As List(Of List(Of CLS_FieldValues))
                Dim dtFieldValues As List(Of CLS_FieldValues)
                With iCicloProcesosEstacionesInfo
                    fieldValues.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, ModEnums.FieldType.String))
                    fieldValues.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.String))
                    fieldValues.Add(New CLS_FieldValues("ClaveProceso", .ClaveProceso, ModEnums.FieldType.String))
                    fieldValues.Add(New CLS_FieldValues("Nombre", .Nombre, ModEnums.FieldType.Text))
                    fieldValues.Add(New CLS_FieldValues("Autorizar", .Autorizar, ModEnums.FieldType.Numeric))
                    fieldValues.Add(New CLS_FieldValues("ProcesoAutorizar", .ProcesoAutorizar, ModEnums.FieldType.Integer))
                    fieldValues.Add(New CLS_FieldValues("ParametrosAutorizar", .ParametrosAutorizar, ModEnums.FieldType.Text))
                    fieldValues.Add(New CLS_FieldValues("Rechazar", .Rechazar, ModEnums.FieldType.Numeric))
                    fieldValues.Add(New CLS_FieldValues("ProcesoRechazar", .ProcesoRechazar, ModEnums.FieldType.Integer))
                    fieldValues.Add(New CLS_FieldValues("ParametrosRechazado", .ParametrosRechazado, ModEnums.FieldType.Text))
                    fieldValues.Add(New CLS_FieldValues("TipoProceso", .TipoProceso, ModEnums.FieldType.Integer))
                End With

                gridValues = New List(Of List(Of CLS_FieldValues))
                ' Unlike Insert, there is no check for Nothing: Detalle must be a list here,
                ' otherwise the loop throws and the error surfaces as the wrapped Update
                ' exception; an empty list sends no detail rows.
                For Each dt As CLS_iCicloProcesosEstacionesDETInfo In iCicloProcesosEstacionesInfo.Detalle
                    dtFieldValues = New List(Of CLS_FieldValues)
                    With dt
                        dtFieldValues.Add(New CLS_FieldValues("Campo", .Campo, ModEnums.FieldType.Text))
                        dtFieldValues.Add(New CLS_FieldValues("Parametro", .Parametro, ModEnums.FieldType.Text))
                        dtFieldValues.Add(New CLS_FieldValues("Autorizacion", .Autorizacion, ModEnums.FieldType.Numeric))
                        dtFieldValues.Add(New CLS_FieldValues("Rechazo", .Rechazo, ModEnums.FieldType.Numeric))
                    End With
                    gridValues.Add(dtFieldValues)
                Next

                Return LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.Functions.UpdateinBook(BookName, fieldValues, gridValues, iCicloProcesosEstacionesInfo.Id, ConnectionString)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.Update: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(Id As Integer) As Integer
            Try
                ' Soft delete: NUM_DOC is multiplied by -1 and @@RowCount is returned, e.g.
                ' Delete(12) turns 12 into -12 and returns 1, and a second Delete(12) returns 0;
                ' Delete(-12) would turn -12 back into 12. Detail rows are untouched and need
                ' DeleteDetail.
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", Me.HeaderTableName, Id.ToString), ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.Delete: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the raw header table for one NUM_DOC with no NUM_DOC &gt; 0 filter, so passing a
        ''' negated number returns a deleted row.
        ''' </summary>
        Public Function GetEntityObjectEnc(Id As Integer) As DataTable
            Try
                Return SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC ={1}", Me.HeaderTableName, Id.ToString), ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Returns True when no active process with this key exists under the given cycle and
        ''' station, and False when one already does.
        ''' </summary>
        Public Function ValidateProcessKey(ClaveCiclo As String, ClaveEstacion As String, ClaveProceso As String) As Boolean

            Dim r_dtResultados As DataTable = Nothing
            Dim sql As New System.Text.StringBuilder
            Try
                ' The cycle and station tables belong to other books, so their names are resolved
                ' at run time with this instance's connection.
                Dim TableNameCiclo As String = LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloAutorizaciones", Me.ConnectionString)
                Dim TableNameEstaciones As String = LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloConfigEstaciones", Me.ConnectionString)

                ' Chains cycle to station through ClaveCicloEstacion and station to process
                ' through ClaveEstacion.
                sql.AppendLine(String.Format("SELECT C.Clave,E.Clave , P.ClaveProceso  FROM {0} C", TableNameCiclo))
                sql.AppendLine(String.Format("LEFT JOIN  {0} E on E.ClaveCicloEstacion = C.Clave ", TableNameEstaciones))
                sql.AppendLine(String.Format("LEFT JOIN {0} P on p.ClaveEstacion   = E.Clave ", Me.HeaderTableName))

                ' These WHERE tests on E and P columns drop rows the LEFT JOINs leave without a
                ' match, so a row is returned only when all three active records exist with the
                ' given keys.
                sql.AppendLine(String.Format("WHERE C.NUM_DOC >0 and E.NUM_DOC >0 and P.NUM_DOC >0 AND C.Clave ='{0}' AND E.Clave ='{1}'  AND P.ClaveProceso ='{2}'", EscapeSqlText(ClaveCiclo), EscapeSqlText(ClaveEstacion), EscapeSqlText(ClaveProceso)))

                r_dtResultados = SqlHelper.ExecuteDatatable(sql.ToString, Me.m_ConnectionString)
                If r_dtResultados IsNot Nothing And r_dtResultados.Rows.Count > 0 Then

                    ' A found row means the key is taken, hence False.
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.ValidateStationKey: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Lists the active processes of one cycle, each built by GetEntityObject(Row), so detail
        ''' rows are loaded too, at one extra query per process.
        ''' </summary>
        Public Function GetListProcessObject(claveCiclo As String) As List(Of CLS_iCicloProcesosEstacionesInfo)
            Try
                Dim FuncionesBL As New CLS_MAESTRA
                Dim ProceduresdbTable As String = LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("ProceduresDb")
                Dim PesoldColumn As String = String.Empty

                'Lista de Almacenamiento 
                Dim result As New List(Of CLS_iCicloProcesosEstacionesInfo)

                Dim sql As New System.Text.StringBuilder

                sql.AppendLine("SELECT *")
                ' ClaveCiclo is compared as an escaped string literal; an unknown cycle gives an
                ' empty list, not Nothing.
                sql.AppendLine(String.Format("FROM {0} CP WHERE {1} = '{2}' AND NUM_DOC>0", Me.HeaderTableName, "ClaveCiclo", EscapeSqlText(claveCiclo)))

                Dim dataTable As DataTable = SqlHelper.ExecuteDatatable(sql.ToString, ConnectionString)
                If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then
                    For Each Row As DataRow In dataTable.Rows
                        Dim obj As CLS_iCicloProcesosEstacionesInfo = Me.GetEntityObject(Row)
                        If obj IsNot Nothing Then
                            result.Add(obj)
                        End If
                    Next
                End If
                Return result
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetListProcessObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Same as GetListProcessObject but also filtered by ClaveEstacion.
        ''' </summary>
        Public Function GetListProcessObjectByStation(claveCiclo As String, ClaveEstacion As String) As List(Of CLS_iCicloProcesosEstacionesInfo)
            Try
                Dim FuncionesBL As New CLS_MAESTRA
                Dim ProceduresdbTable As String = LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.Functions.GetHeaderTableName("ProceduresDb")
                Dim PesoldColumn As String = String.Empty

                'Lista de Almacenamiento 
                Dim result As New List(Of CLS_iCicloProcesosEstacionesInfo)

                Dim sql As New System.Text.StringBuilder

                sql.AppendLine("SELECT *")
                ' Both keys go through EscapeSqlText before being placed inside quotes.
                sql.AppendLine(String.Format("FROM {0} CP WHERE {1} = '{2}' AND {3}='{4}' AND NUM_DOC>0", Me.HeaderTableName, "ClaveCiclo", EscapeSqlText(claveCiclo), "ClaveEstacion", EscapeSqlText(ClaveEstacion)))

                Dim dataTable As DataTable = SqlHelper.ExecuteDatatable(sql.ToString, ConnectionString)
                If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then
                    For Each Row As DataRow In dataTable.Rows
                        Dim obj As CLS_iCicloProcesosEstacionesInfo = Me.GetEntityObject(Row)
                        If obj IsNot Nothing Then
                            result.Add(obj)
                        End If
                    Next
                End If
                Return result
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetListProcessObjectByStation: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Loads the detail rows whose NUM_DOC equals the header Id; detail rows negated by
        ''' DeleteDetail no longer match.
        ''' </summary>
        Public Function GetDetalle(Id As Integer) As List(Of CLS_iCicloProcesosEstacionesDETInfo)
            Dim result As New List(Of CLS_iCicloProcesosEstacionesDETInfo)
            Dim strSQL As String = String.Empty
            Try
                ' When DetailTableName is empty, strSQL stays String.Empty and that empty text is
                ' still passed to ExecuteDatatable below.
                If Not String.IsNullOrEmpty(Me.DetailTableName) Then
                    strSQL = String.Format("SELECT * FROM {0} WHERE NUM_DOC={1}", Me.DetailTableName, Id.ToString)
                End If
                Dim dataTable As DataTable = SqlHelper.ExecuteDatatable(strSQL, ConnectionString)
                If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then
                    For Each Row As DataRow In dataTable.Rows

                        'Agregamos
                        result.Add(Me.GetDetailEntityObject(Row))
                    Next
                End If
                ' A header without detail rows yields an empty list, never Nothing.
                Return result
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetDetalle: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Row must not be Nothing; a NULL column leaves the property at its default, as in the
        ''' header mapper.
        ''' </summary>
        Public Function GetDetailEntityObject(Row As DataRow) As CLS_iCicloProcesosEstacionesDETInfo
            Try
                Dim result As New CLS_iCicloProcesosEstacionesDETInfo
                With result
                    ' Id here receives the NUM_DOC shared with the header, not a separate detail
                    ' key.
                    If Not IsDBNull(Row("Num_Doc")) Then : .Id = Row("Num_Doc") : End If
                    If Not IsDBNull(Row("Campo")) Then : .Campo = Row("Campo") : End If
                    If Not IsDBNull(Row("Parametro")) Then : .Parametro = Row("Parametro") : End If
                    If Not IsDBNull(Row("Autorizacion")) Then : .Autorizacion = Row("Autorizacion") : End If
                    If Not IsDBNull(Row("Rechazo")) Then : .Rechazo = Row("Rechazo") : End If

                End With
                Return result
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetDetailEntityObject: {0}", ex.Message))
            End Try
        End Function

        Public Function GetEntityObjectDet(Id As Integer) As DataTable
            Try
                ' Raw detail rows for one NUM_DOC with no sign filter, so a negated Id returns
                ' rows removed by DeleteDetail.
                Return SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC ={1}", Me.DetailTableName, Id.ToString), ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.GetEntityObjectDet: {0}", ex.Message))
            End Try
        End Function

        Public Function DeleteDetail(Id As Integer) As Integer
            Try
                ' Negates NUM_DOC on every detail row of the record and returns how many changed,
                ' e.g. 3 for a record with three detail rows.
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1  WHERE NUM_DOC ={1}; SELECT @@RowCount ", Me.DetailTableName, Id.ToString), ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesDAL.DeleteDetail: {0}", ex.Message))
            End Try
        End Function

    End Class
End Namespace
