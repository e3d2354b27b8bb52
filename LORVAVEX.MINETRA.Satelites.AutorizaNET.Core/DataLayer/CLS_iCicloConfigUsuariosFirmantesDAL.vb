' Reads and writes the signing-user configuration rows of one book table, identified by group,
' cycle and station keys, and maps those rows to CLS_iCicloConfigUsuariosFirmantesInfo objects.
' The constructor resolves the connection string and the physical table name, and every query
' depends on both. Reads build SQL text by inserting values that SqlText has passed through first.
' Each row-to-object conversion goes through GetEntityObject(DataRow). Deleting is logical:
' NUM_DOC is negated, and every read filters on NUM_DOC > 0, so deleted rows stop appearing
' without being removed.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess

Namespace DataLayer
    Public Class CLS_iCicloConfigUsuariosFirmantesDAL
        ''' <summary>
        ''' The book name is passed to GetHeaderTableName to find the physical table, and to
        ''' InsertinBook and UpdateinBook to say which book the fields belong to.
        ''' </summary>
        Public Const BookName As String = "iCicloConfigUsuariosFirmantes"
        ''' <summary>
        ''' This stays String.Empty unless the constructor finds a global configuration, so a caller
        ''' without one must assign it, and ConnectionString, before running any query.
        ''' </summary>
        Public HeaderTableName As String = String.Empty
        Private m_ConnectionString As String
        Public Property ConnectionString() As String
            Get
                Return Me.m_ConnectionString
            End Get
            Set(ByVal value As String)
                Me.m_ConnectionString = value
            End Set
        End Property

        Public Sub New()
            ' Both conditions are needed: a missing CONFIG object or an empty
            ' SystemConnectionString leaves the instance unconfigured instead of throwing here.
            If (LORVAVEX.PROCNASA.[GLOBAL].CONFIG IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString)) Then
                Me.ConnectionString = LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString
                Dim DAL As CLS_MAESTRA = New CLS_MAESTRA
                Me.HeaderTableName = DAL.GetHeaderTableName(BookName)
            End If
        End Sub

        ''' <summary>
        ''' Doubles every single quote so the value stays inside the quoted literal it is placed in.
        ''' For example, O'Neil becomes O''Neil. Nothing is returned as Nothing, and String.Format
        ''' then writes it as an empty string, so the filter becomes = ''.
        ''' </summary>
        Private Shared Function SqlText(ByVal Valor As String) As String
            If Valor Is Nothing Then
                Return Nothing
            End If
            Return Valor.Replace("'", "''")
        End Function

        ''' <summary>
        ''' Returns every active row, meaning rows with NUM_DOC &gt; 0. When nothing matches it
        ''' returns Nothing rather than an empty table, so callers must check for Nothing before
        ''' reading Rows.
        ''' </summary>
        Public Function GetEntityObject() As DataTable
            Try
                Dim DATOS As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", Me.HeaderTableName), Me.ConnectionString)
                If (DATOS IsNot Nothing) AndAlso (DATOS.Rows.Count > 0) Then
                    Return DATOS
                End If
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Central mapper used by every overload that returns objects. A DBNull column leaves the
        ''' property at its default value. A column missing from the row makes the indexer throw,
        ''' and that error is rethrown with this method's prefix.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloConfigUsuariosFirmantesInfo
            Try
                If Row Is Nothing Then
                    Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                Else
                    Dim ConfigUsuariosFirmantesInfo As CLS_iCicloConfigUsuariosFirmantesInfo = New CLS_iCicloConfigUsuariosFirmantesInfo
                    If (Row IsNot Nothing) Then
                        With ConfigUsuariosFirmantesInfo
                            ' The NUM_DOC key becomes Id. Update passes Id back to UpdateinBook,
                            ' so that is how an object finds its row again.
                            If Not IsDBNull(Row("Num_Doc")) Then
                                .Id = CInt(Row("Num_Doc"))
                            End If
                            If Not IsDBNull(Row("ClaveGrupo")) Then
                                .ClaveGrupo = CStr(Row("ClaveGrupo"))
                            End If
                            If Not IsDBNull(Row("ClaveEstacion")) Then
                                .ClaveEstacion = CStr(Row("ClaveEstacion"))
                            End If
                            If Not IsDBNull(Row("ClaveCiclo")) Then
                                .ClaveCiclo = CStr(Row("ClaveCiclo"))
                            End If
                            If Not IsDBNull(Row("IdUsuario")) Then
                                ' IdUsuario is read as a Double, and Insert and Update turn it
                                ' back into text with CStr.
                                .IdUsuario = CDbl(Row("IdUsuario"))
                            End If
                            If Not IsDBNull(Row("Iniciales")) Then
                                .Iniciales = CStr(Row("Iniciales"))
                            End If
                            If Not IsDBNull(Row("UsuarioGrupo")) Then
                                .UsuarioGrupo = CStr(Row("UsuarioGrupo"))
                            End If
                            If Not IsDBNull(Row("OrdenEntregaInterno")) Then
                                .OrdenEntregaInterno = CInt(Row("OrdenEntregaInterno"))
                            End If

                        End With
                    End If
                    Return ConfigUsuariosFirmantesInfo
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' When no active row matches, this returns a new, empty object instead of Nothing. A
        ''' negative Id, such as a logically deleted record's -17, never matches because of the
        ''' NUM_DOC &gt; 0 filter. Errors from the mapper arrive already prefixed and get the prefix
        ''' a second time here.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloConfigUsuariosFirmantesInfo
            Try
                Dim DATOS As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id), Me.ConnectionString)
                Dim ConfigUsuariosFirmantesInfo As CLS_iCicloConfigUsuariosFirmantesInfo = New CLS_iCicloConfigUsuariosFirmantesInfo
                If (DATOS IsNot Nothing) AndAlso (DATOS.Rows.Count > 0) Then
                    ConfigUsuariosFirmantesInfo = Me.GetEntityObject(DATOS.Rows(0))
                End If
                Return ConfigUsuariosFirmantesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Matches on the group key only, across all cycles and stations. A group with no active
        ''' rows yields an empty list, never Nothing.
        ''' </summary>
        Public Function GetEntityObject(ByVal ClaveGrupo As String) As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
            Try
                Dim Lista As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                Dim DATOS As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE ClaveGrupo = '{1}' AND NUM_DOC > 0", Me.HeaderTableName, SqlText(ClaveGrupo)), Me.ConnectionString)
                Dim ConfigUsuariosFirmantesInfo As CLS_iCicloConfigUsuariosFirmantesInfo = New CLS_iCicloConfigUsuariosFirmantesInfo
                If (DATOS IsNot Nothing) AndAlso (DATOS.Rows.Count > 0) Then
                    ' Every matching row is mapped, so the list holds one element per signer of
                    ' the group.
                    For Each row As DataRow In DATOS.Rows
                        ConfigUsuariosFirmantesInfo = Me.GetEntityObject(row)
                        If ConfigUsuariosFirmantesInfo IsNot Nothing Then
                            Lista.Add(ConfigUsuariosFirmantesInfo)
                        End If
                    Next
                End If
                Return Lista
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Runs one query per group and appends the results in the order of Grupos, so a group
        ''' listed twice contributes its users twice. A Nothing list or a Nothing group raises an
        ''' error, which is rethrown with this method's prefix.
        ''' </summary>
        Public Function SigningUsersList(ByVal Grupos As List(Of CLS_iCicloConfigGruposFirmantesInfo)) As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
            Try
                Dim Lista As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)

                For Each Grupo As CLS_iCicloConfigGruposFirmantesInfo In Grupos
                    ' A group matches only on all three keys together: ClaveGrupo, ClaveCiclo and
                    ' ClaveEstacion.
                    Dim DATOS As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE ClaveGrupo = '{1}' AND NUM_DOC > 0 AND ClaveCiclo='{2}' AND ClaveEstacion='{3}'", Me.HeaderTableName, SqlText(Grupo.ClaveGrupo), SqlText(Grupo.ClaveCiclo), SqlText(Grupo.ClaveEstacion)), Me.ConnectionString)
                    If (DATOS IsNot Nothing) AndAlso (DATOS.Rows.Count > 0) Then
                        For Each row As DataRow In DATOS.Rows
                            Dim ConfigUsuariosFirmantesInfo As New CLS_iCicloConfigUsuariosFirmantesInfo
                            ConfigUsuariosFirmantesInfo = Me.GetEntityObject(row)
                            If ConfigUsuariosFirmantesInfo IsNot Nothing Then
                                Lista.Add(ConfigUsuariosFirmantesInfo)
                            End If
                        Next
                    End If
                Next
                Return Lista
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.SigningUsersList: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Single-group form of SigningUsersList with the same three-key filter. It returns an
        ''' empty list when nothing matches.
        ''' </summary>
        Public Function SigningUsersListbyGroup(ByVal Grupo As CLS_iCicloConfigGruposFirmantesInfo) As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
            Try
                Dim Lista As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                Dim DATOS As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE ClaveGrupo = '{1}' AND NUM_DOC > 0 AND ClaveCiclo='{2}' AND ClaveEstacion='{3}'", Me.HeaderTableName, SqlText(Grupo.ClaveGrupo), SqlText(Grupo.ClaveCiclo), SqlText(Grupo.ClaveEstacion)), Me.ConnectionString)
                If (DATOS IsNot Nothing) AndAlso (DATOS.Rows.Count > 0) Then
                    For Each row As DataRow In DATOS.Rows
                        Dim ConfigUsuariosFirmantesInfo As New CLS_iCicloConfigUsuariosFirmantesInfo
                        ConfigUsuariosFirmantesInfo = Me.GetEntityObject(row)
                        If ConfigUsuariosFirmantesInfo IsNot Nothing Then
                            Lista.Add(ConfigUsuariosFirmantesInfo)
                        End If
                    Next
                End If

                Return Lista
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.SigningUsersListbyGroup: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Returns the group's other signers by excluding the given initials. Rows whose Iniciales
        ''' is NULL are also left out, because a SQL &lt;&gt; comparison with NULL is never true.
        ''' Unlike GetEntityObject(), an empty result comes back as an empty table, not Nothing.
        ''' </summary>
        Public Function SigningUsersDatatablebyGroup(ByVal ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, ByVal Iniciales As String) As DataTable
            Try
                Dim lista As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                Dim Datos As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE ClaveGrupo = '{1}' AND NUM_DOC > 0 AND ClaveCiclo='{2}' AND ClaveEstacion='{3}' and Iniciales <> '{4}'", Me.HeaderTableName, SqlText(ClaveGrupo), SqlText(ClaveCiclo), SqlText(ClaveEstacion), SqlText(Iniciales)), Me.ConnectionString)
                If Datos IsNot Nothing Then
                    Return Datos
                End If
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.SigningUsersDatatablebyGroup: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Sends the seven configuration fields to InsertinBook and returns its integer result
        ''' unchanged. NUM_DOC and Id are not in the field list, so the new record's key is left to
        ''' InsertinBook. Numeric properties travel as text tagged FieldType.Numeric.
        ''' </summary>
        Public Function Insert(ByVal iConfigUsuariosFirmantesInfo As CLS_iCicloConfigUsuariosFirmantesInfo) As Integer
            Try
                If iConfigUsuariosFirmantesInfo IsNot Nothing Then
                    Dim Metadata As New List(Of LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)
                    With iConfigUsuariosFirmantesInfo
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCiclo", .ClaveCiclo, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("IdUsuario", CStr(.IdUsuario), ModEnums.FieldType.Numeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("UsuarioGrupo", .UsuarioGrupo, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("OrdenEntregaInterno", CStr(.OrdenEntregaInterno), ModEnums.FieldType.Numeric))
                    End With
                    Return Functions.InsertinBook(BookName, Metadata, Nothing, Me.ConnectionString)
                Else
                    ' A Nothing argument is rejected here, and the message is then wrapped by the
                    ' Catch with the Insert prefix.
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Sends the same field list as Insert, and uses the object's Id to pick the record. An
        ''' object built by GetEntityObject(Id) when no row matched has the default Id.
        ''' </summary>
        Public Function Update(ByVal iConfigUsuariosFirmantesInfo As CLS_iCicloConfigUsuariosFirmantesInfo) As Integer
            Try
                If iConfigUsuariosFirmantesInfo IsNot Nothing Then
                    Dim Metadata As New List(Of LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)
                    With iConfigUsuariosFirmantesInfo
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCiclo", .ClaveCiclo, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("IdUsuario", CStr(.IdUsuario), ModEnums.FieldType.Numeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("UsuarioGrupo", .UsuarioGrupo, ModEnums.FieldType.Alphanumeric))
                        Metadata.Add(New LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("OrdenEntregaInterno", CStr(.OrdenEntregaInterno), ModEnums.FieldType.Numeric))
                    End With
                    Return Functions.UpdateinBook(BookName, Metadata, Nothing, iConfigUsuariosFirmantesInfo.Id, Me.ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.Update: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Id As Integer) As Integer
            Try
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", Me.HeaderTableName, Id), Me.ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.Delete: {0}", ex.Message))
            End Try
        End Function
        Public Function DeleteByGroup(ByVal ClaveGrupo As String) As Integer
            Try
                ' The NUM_DOC>0 condition limits the negation to active rows, so calling this
                ' twice does not restore rows deleted by the first call. The second call returns
                ' 0.
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE ClaveGrupo = '{1}' AND NUM_DOC>0; SELECT @@RowCount ", Me.HeaderTableName, SqlText(ClaveGrupo)), Me.ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.DeleteByGroup: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Looks up one signer by the three group keys plus initials. If several rows match, only
        ''' the first is mapped. No match returns Nothing, unlike GetEntityObject(Id), which returns
        ''' an empty object.
        ''' </summary>
        Public Function GetEntityObject(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, Iniciales As String) As CLS_iCicloConfigUsuariosFirmantesInfo
            Try
                Dim Datos As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE ClaveGrupo = '{1}' AND NUM_DOC > 0 AND ClaveCiclo='{2}' AND ClaveEstacion='{3}' and Iniciales = '{4}'", Me.HeaderTableName, SqlText(ClaveGrupo), SqlText(ClaveCiclo), SqlText(ClaveEstacion), SqlText(Iniciales)), Me.ConnectionString)
                If (Datos IsNot Nothing) AndAlso (Datos.Rows.Count > 0) Then
                    Return Me.GetEntityObject(Datos.Rows(0))
                End If
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Chooses which signers of a group come next by station type. For Original, only the rows
        ''' with OrdenEntregaInterno = 1 are returned and OrdenInterno is ignored. For Mancomunada,
        ''' the rows ordered after OrdenInterno are returned: with OrdenInterno 2, the rows with
        ''' order 3, 4 and so on. For any other type, no order filter is added and the whole group
        ''' is returned.
        ''' </summary>
        Public Function SigningUsersDatatablebyGroup(ByVal ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, ByVal OrdenInterno As Integer, TipoEstacion As CLS_EnumInfo.TiposEstacion) As DataTable
            Try

                Dim lista As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
                Dim FiltroOrdenInterno As String = String.Empty
                If TipoEstacion = CLS_EnumInfo.TiposEstacion.Original Then
                    FiltroOrdenInterno = String.Format(" AND {0} = 1", "OrdenEntregaInterno")
                ElseIf TipoEstacion = CLS_EnumInfo.TiposEstacion.Mancomunada Then
                    FiltroOrdenInterno = String.Format(" AND {0} > {1}", "OrdenEntregaInterno", OrdenInterno)
                End If
                ' FiltroOrdenInterno starts with its own leading space and AND, so it can follow
                ' ClaveEstacion directly. When it is empty, the statement ends at the station
                ' condition.
                Dim Datos As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE ClaveGrupo = '{1}' AND NUM_DOC > 0 AND ClaveCiclo='{2}' AND ClaveEstacion='{3}'{4}", Me.HeaderTableName, SqlText(ClaveGrupo), SqlText(ClaveCiclo), SqlText(ClaveEstacion), FiltroOrdenInterno), Me.ConnectionString)
                If Datos IsNot Nothing Then
                    Return Datos
                End If
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesDAL.SigningUsersDatatablebyGroup: {0}", ex.Message))
            End Try
        End Function

    End Class
End Namespace
