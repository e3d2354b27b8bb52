' Reads and writes authorization-cycle rules. Each rule is stored as a header row plus condition
' rows in two tables whose names are resolved from the "iCicloReglas" book when the object is
' built. Reads build SQL text and map rows to CLS_iCicloReglasInfo: GetEntityObject(Id) fetches
' the header, hands the row to GetEntityObject(Row), and that calls GetDetalle, which maps each
' condition with GetDetailEntityObject. Inserts and updates pass column/value lists to the eBOOK
' InsertinBook and UpdateinBook helpers. Deletes are logical: NUM_DOC is negated and most reads
' keep only NUM_DOC > 0. Every method rethrows failures prefixed with the class and method name.
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.PROCNASA
Imports System.Text
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace DataLayer
    Public Class CLS_iCicloReglasDAL


#Region " Variables Privadas"
        ''' <summary>
        ''' Book key used by the constructor to look up both table names, and passed to InsertinBook
        ''' and UpdateinBook so they write to the same book.
        ''' </summary>
        Public Const BookName As String = "iCicloReglas"
        ''' <summary>
        ''' Both table names stay empty unless the constructor finds a configured system connection
        ''' string, so every query built from them depends on that configuration existing before the
        ''' object is created.
        ''' </summary>
        Public HeaderTableName As String = String.Empty
        Public DetailTableName As String = String.Empty
#End Region

#Region " Propiedades"
        ''' <summary>
        ''' Set from the global configuration by the constructor; a caller may overwrite it
        ''' afterwards, but that does not re-resolve the table names.
        ''' </summary>
        Private m_ConnectionString As String
        Public Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get

            Set(ByVal value As String)
                m_ConnectionString = value
            End Set
        End Property


#End Region

#Region " Constructor "
        Public Sub New()

            ' The table names are resolved only in this branch. Without a configuration object or
            ' connection string, the instance keeps a Nothing connection string and empty header
            ' and detail names.
            If Not [GLOBAL].CONFIG Is Nothing AndAlso Not String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then
                Me.ConnectionString = [GLOBAL].CONFIG.SystemConnectionString
                With New eBOOK.DataLayer.CLS_MAESTRA
                    HeaderTableName = .GetHeaderTableName(BookName)
                    DetailTableName = .GetDetailTableName(BookName)
                End With
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Escapes a value for use inside a single-quoted SQL literal by doubling each apostrophe,
        ''' so O'Brien becomes O''Brien. Nothing is turned into an empty string first. Integer ids
        ''' and table names in this class are formatted directly, not passed through here.
        ''' </summary>
        Private Shared Function SqlText(ByVal value As String) As String
            Return If(value, String.Empty).Replace("'", "''")
        End Function

#Region " DataServiceCode Generator "
        ''' <summary>
        ''' Returns every live header row, meaning rows whose NUM_DOC is still positive. When no row
        ''' qualifies, this returns Nothing rather than an empty table, so callers must test for
        ''' Nothing.
        ''' </summary>
        Public Function GetEntityObject() As DataTable
            Try

                Dim StrSql As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName)
                Dim Dt As DataTable = SqlHelper.ExecuteDatatable(StrSql, ConnectionString)
                If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                    Return Dt
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Maps a header row to the entity column by column, leaving the entity default wherever
        ''' the column is DBNull. The conditions are loaded only when the mapped Id is positive, so
        ''' a soft-deleted row (negative NUM_DOC) comes back without Detalle.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloReglasInfo
            Try

                If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")

                Dim objKapsolaInfo As New CLS_iCicloReglasInfo

                If Row IsNot Nothing Then
                    With objKapsolaInfo
                        If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                        If Not IsDBNull(Row("Clave")) Then .Clave = Row("Clave")
                        If Not IsDBNull(Row("FilterString")) Then .FilterString = Row("FilterString")
                        If Not IsDBNull(Row("FilterDescrip")) Then .FilterDescrip = Row("FilterDescrip")
                        If Not IsDBNull(Row("TemplateId")) Then .TemplateId = Row("TemplateId")
                        If Not IsDBNull(Row("ClaveCiclo")) Then .ClaveCiclo = Row("ClaveCiclo")
                        If Not IsDBNull(Row("ClaveEstacion")) Then .ClaveEstacion = Row("ClaveEstacion")
                        If Not IsDBNull(Row("ClaveEstacionDestino")) Then .ClaveEstacionDestino = Row("ClaveEstacionDestino")
                        ' GetDetalle returns Nothing when the rule has no condition rows, so
                        ' Detalle can be Nothing even for a live rule.
                        If (.Id > 0) Then
                            .Detalle = GetDetalle(.Id)
                        End If
                    End With
                End If

                Return objKapsolaInfo

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' When the id does not match a live header, this returns a new empty entity rather than
        ''' Nothing; callers can recognize a miss by the entity's default Id.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloReglasInfo
            Try
                Dim StrSql As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id)
                'Realiza la consulta por el ID.
                Dim Dt As DataTable = SqlHelper.ExecuteDatatable(StrSql, ConnectionString)
                ' This default instance is replaced only when a row is found. Mapping that row
                ' also loads its conditions through GetDetalle.
                Dim objKapsolaInfo As New CLS_iCicloReglasInfo
                If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                    objKapsolaInfo = GetEntityObject(Dt.Rows(0))
                End If
                Return objKapsolaInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Returns the raw header table for an id. Unlike the other header reads, there is no
        ''' NUM_DOC &gt; 0 filter, so passing a negated id returns the soft-deleted row.
        ''' </summary>
        Public Function GetEntityObjectEnc(ByVal Id As Integer) As DataTable
            Try
                Dim StrSql As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC ={1}", HeaderTableName, Id)
                'Realiza la consulta por el ID.
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(StrSql, ConnectionString)
                Return dt
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Obtencion de reglas con su detalle por estacion 
        ''' Lista de la entidad CLS_iCicloReglasInfo Para su evaluacion
        ''' </summary>
        ''' <param name="ListaEstacionesInfo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ListRulesStation(ByVal ListaEstacionesInfo As List(Of CLS_iCicloConfigEstacionesInfo)) As List(Of CLS_iCicloReglasInfo)
            Try

                'Obtengo solo las clave de para la  consulta  
                Dim cleave As String = String.Empty
                ''Creamos un objeto para Obtener las Estaciones por ciclo 
                Dim objlistaEstacionesInfo As New List(Of CLS_iCicloReglasInfo)
                ' Builds a comma-separated list of quoted station keys for the IN clause. For
                ' stations A and O'B the result is 'A','O''B'. A station whose key is Nothing
                ' contributes an empty literal ''.
                For Each itemEstacion As CLS_iCicloConfigEstacionesInfo In ListaEstacionesInfo
                    If String.IsNullOrEmpty(cleave) Then
                        cleave = String.Format("'{0}'", SqlText(itemEstacion.Clave))
                    Else
                        cleave = String.Format("{0},'{1}'", cleave, SqlText(itemEstacion.Clave))
                    End If
                Next
                'Validamos que tenga informacion 
                If String.IsNullOrEmpty(cleave) Then cleave = "''"
                ' An empty station list returns an empty list without querying. Otherwise the
                ' cycle key is taken from the first station only, so every station passed in is
                ' assumed to belong to that same cycle.
                If ListaEstacionesInfo.Count = 0 Then Return objlistaEstacionesInfo

                ' Only live rules whose station is in the list and whose cycle matches are
                ' selected.
                Dim StrSql As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and ClaveEstacion in ({1}) AND CLAVECICLO='{2}' ", HeaderTableName, cleave, SqlText(ListaEstacionesInfo(0).ClaveCicloEstacion))
                Dim HeaderTable As DataTable = SqlHelper.ExecuteDatatable(StrSql, ConnectionString)
                'Creamos el eobject 
                If HeaderTable IsNot Nothing AndAlso HeaderTable.Rows.Count > 0 Then 'Validamos que haya datos
                    ' Each rule is mapped through GetEntityObject(Row), so each live rule also
                    ' triggers its own detail query through GetDetalle.
                    For Each dt As DataRow In HeaderTable.Rows
                        Dim item As CLS_iCicloReglasInfo = GetEntityObject(dt)
                        If item IsNot Nothing Then
                            objlistaEstacionesInfo.Add(item)
                        End If
                    Next
                End If

                Return objlistaEstacionesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.ListRulesStation: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Creates a rule and its conditions in one call to InsertinBook. The return value is
        ''' whatever that helper returns. A Nothing argument raises the error below, wrapped with
        ''' this method's name.
        ''' </summary>
        Public Function Insert(ByVal iCicloReglasInfo As CLS_iCicloReglasInfo) As Integer
            Try

                If Not iCicloReglasInfo Is Nothing Then

                    ' Clave is the only field marked as Key; the other header fields are sent as
                    ' strings, except TemplateId, which is sent as a number. Update uses the same
                    ' list and order.
                    Dim HeaderColumnsAndValues As New List(Of CLS_FieldValues)
                    With iCicloReglasInfo
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("Clave", .Clave, eBOOK.DataLayer.ModEnums.FieldType.Key))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("FilterString", .FilterString, eBOOK.DataLayer.ModEnums.FieldType.String))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("FilterDescrip", .FilterDescrip, eBOOK.DataLayer.ModEnums.FieldType.String))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("TemplateId", .TemplateId, eBOOK.DataLayer.ModEnums.FieldType.Number))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, eBOOK.DataLayer.ModEnums.FieldType.String))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, eBOOK.DataLayer.ModEnums.FieldType.String))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("ClaveEstacionDestino", .ClaveEstacionDestino, eBOOK.DataLayer.ModEnums.FieldType.String))
                    End With
                    '******************************************************************
                    'Insert Detail Table
                    '******************************************************************
                    Dim objDetailColumnsAndValues As New List(Of List(Of CLS_FieldValues))
                    ' Each condition becomes its own inner list, added in Detalle order. Detalle
                    ' is iterated directly, so it must not be Nothing when this runs.
                    For Each dt As CLS_iCicloReglasDETInfo In iCicloReglasInfo.Detalle
                        Dim DetailColumnsAndValues As New List(Of CLS_FieldValues)
                        With dt
                            DetailColumnsAndValues.Add(New CLS_FieldValues("ClaveFiltro", dt.ClaveFiltro, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("ClaveRegla", dt.ClaveRegla, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("dbFieldName", dt.dbFieldName, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("dbDescFieldName", dt.dbDescFieldName, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("dbFieldNameType", dt.dbFieldNameType, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("OperadorLogico", dt.OperadorLogico, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("OperadorComparacion", dt.OperadorComparacion, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("DefaultValue", dt.DefaultValue, eBOOK.DataLayer.ModEnums.FieldType.String))
                        End With
                        objDetailColumnsAndValues.Add(DetailColumnsAndValues)
                    Next
                    'Esta es una nueva funcionalidad no se habia probado 
                    Return eBOOK.DataLayer.Functions.InsertinBook(BookName, HeaderColumnsAndValues, objDetailColumnsAndValues, ConnectionString)

                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Rewrites a rule's header and conditions through UpdateinBook, identified by
        ''' iCicloReglasInfo.Id. The field lists match Insert column for column.
        ''' </summary>
        Public Function Update(ByVal iCicloReglasInfo As CLS_iCicloReglasInfo) As Integer
            Try

                If Not iCicloReglasInfo Is Nothing Then

                    Dim HeaderColumnsAndValues As New List(Of CLS_FieldValues)
                    With iCicloReglasInfo
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("Clave", .Clave, eBOOK.DataLayer.ModEnums.FieldType.Key))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("FilterString", .FilterString, eBOOK.DataLayer.ModEnums.FieldType.String))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("FilterDescrip", .FilterDescrip, eBOOK.DataLayer.ModEnums.FieldType.String))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("TemplateId", .TemplateId, eBOOK.DataLayer.ModEnums.FieldType.Number))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("ClaveCiclo", .ClaveCiclo, eBOOK.DataLayer.ModEnums.FieldType.String))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, eBOOK.DataLayer.ModEnums.FieldType.String))
                        HeaderColumnsAndValues.Add(New CLS_FieldValues("ClaveEstacionDestino", .ClaveEstacionDestino, eBOOK.DataLayer.ModEnums.FieldType.String))
                    End With

                    '******************************************************************
                    'Insert Detail Table
                    '******************************************************************
                    Dim objDetailColumnsAndValues As New List(Of List(Of CLS_FieldValues))
                    ' Unlike Insert, a Nothing Detalle is taken here as a rule with no
                    ' conditions.
                    For Each dt As CLS_iCicloReglasDETInfo In If(iCicloReglasInfo.Detalle, New List(Of CLS_iCicloReglasDETInfo))
                        Dim DetailColumnsAndValues As New List(Of CLS_FieldValues)
                        With dt
                            DetailColumnsAndValues.Add(New CLS_FieldValues("ClaveFiltro", dt.ClaveFiltro, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("ClaveRegla", dt.ClaveRegla, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("dbFieldName", dt.dbFieldName, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("dbDescFieldName", dt.dbDescFieldName, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("dbFieldNameType", dt.dbFieldNameType, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("OperadorLogico", dt.OperadorLogico, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("OperadorComparacion", dt.OperadorComparacion, eBOOK.DataLayer.ModEnums.FieldType.String))
                            DetailColumnsAndValues.Add(New CLS_FieldValues("DefaultValue", dt.DefaultValue, eBOOK.DataLayer.ModEnums.FieldType.String))
                        End With
                        objDetailColumnsAndValues.Add(DetailColumnsAndValues)
                    Next
                    'Esta es una nueva funcionalidad no se habia probado 
                    Return eBOOK.DataLayer.Functions.UpdateinBook(BookName, HeaderColumnsAndValues, objDetailColumnsAndValues, iCicloReglasInfo.Id, ConnectionString)

                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.Update: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Id As Integer) As Integer
            Try
                Dim StrSql As String = String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id)
                Dim x As Object = SqlHelper.ExecuteScalar(StrSql, ConnectionString)
                Return CType(x, Integer)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.Delete: {0}", ex.Message))
            End Try
        End Function

#End Region

#Region "Validate Duplicate Keys "

        Public Function ValidateRuleKey(ByVal ClaveRegla As String, ByVal ClaveEstacion As String, ByVal ClaveCiclo As String) As Boolean
            Dim dt As DataTable = Nothing
            Dim Sql As New StringBuilder
            Try
                ' The cycle and station table names are looked up per call through eBOOK Functions
                ' with this instance's connection string, rather than cached like the rule tables.
                Dim TablaCiclo As String = eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloAutorizaciones", ConnectionString)
                Dim TblEstaciones As String = eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloConfigEstaciones", ConnectionString)

                ' Returns True when the rule key is still free for the given cycle and station,
                ' and False when a live rule with that key already exists there.
                Sql.AppendLine(String.Format("SELECT C.Clave,E.Clave , R.Clave FROM {0} C", TablaCiclo))
                Sql.AppendLine(String.Format("LEFT JOIN  {0} E on E.ClaveCicloEstacion = C.Clave ", TblEstaciones))
                Sql.AppendLine(String.Format("LEFT JOIN {0} R ON R.ClaveEstacion = E.Clave  AND R.ClaveCiclo = E.ClaveCicloEstacion", HeaderTableName))
                ' Because the WHERE clause tests columns of E and R, chains with no matching
                ' station or rule are filtered out. Only a live cycle, station and rule that all
                ' match the three keys count as a duplicate.
                Sql.AppendLine(String.Format("WHERE C.NUM_DOC >0 AND R.NUM_DOC >0 AND E.NUM_DOC >0 AND C.Clave ='{0}' AND E.Clave ='{1}' AND R.Clave ='{2}'", SqlText(ClaveCiclo), SqlText(ClaveEstacion), SqlText(ClaveRegla)))
                dt = SqlHelper.ExecuteDatatable(Sql.ToString, m_ConnectionString)
                If Not dt Is Nothing And dt.Rows.Count > 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.ValidateRuleKey: {0}", ex.Message))
            End Try

        End Function

#End Region

#Region "Get detail entity object"

        ''' <summary>
        ''' Loads a rule's conditions by the header NUM_DOC they share. The result is Nothing, not
        ''' an empty list, when there are no rows; GetEntityObject(Row) stores that value in Detalle
        ''' as is.
        ''' </summary>
        Public Function GetDetalle(ByVal Id As Integer) As List(Of CLS_iCicloReglasDETInfo)
            Dim StrSql As String = String.Empty
            Dim dt As DataTable
            Try

                ' StrSql stays empty when the detail table name was never resolved, which happens
                ' when the constructor skipped the table-name lookup.
                If Not String.IsNullOrEmpty(DetailTableName) Then
                    StrSql = String.Format("SELECT * FROM {0} WHERE NUM_DOC={1}", DetailTableName, Id)
                End If

                dt = SqlHelper.ExecuteDatatable(StrSql, ConnectionString)


                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim objlDetailInfo As New List(Of CLS_iCicloReglasDETInfo)
                    For Each dr As DataRow In dt.Rows
                        objlDetailInfo.Add(GetDetailEntityObject(dr))
                    Next
                    Return objlDetailInfo
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.GetDetalle: {0}", ex.Message))
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Maps one condition row to its entity, leaving defaults wherever a column is DBNull. Its
        ''' Id comes from Num_Doc, the header it belongs to, while IdDET identifies the condition
        ''' row itself.
        ''' </summary>
        Public Function GetDetailEntityObject(ByVal Row As DataRow) As CLS_iCicloReglasDETInfo
            Try
                Dim DetailEntityObject As New CLS_iCicloReglasDETInfo
                With DetailEntityObject
                    If Not IsDBNull(Row("IdDET")) Then .IdDET = Row("IdDET")
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                    If Not IsDBNull(Row("ClaveFiltro")) Then .ClaveFiltro = Row("ClaveFiltro")
                    If Not IsDBNull(Row("ClaveRegla")) Then .ClaveRegla = Row("ClaveRegla")
                    If Not IsDBNull(Row("dbFieldName")) Then .dbFieldName = Row("dbFieldName")
                    If Not IsDBNull(Row("dbDescFieldName")) Then .dbDescFieldName = Row("dbDescFieldName")
                    If Not IsDBNull(Row("dbFieldNameType")) Then .dbFieldNameType = Row("dbFieldNameType")
                    If Not IsDBNull(Row("OperadorLogico")) Then .OperadorLogico = Row("OperadorLogico")
                    If Not IsDBNull(Row("OperadorComparacion")) Then .OperadorComparacion = Row("OperadorComparacion")
                    If Not IsDBNull(Row("DefaultValue")) Then .DefaultValue = Row("DefaultValue")
                End With
                Return DetailEntityObject

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.GetDetailEntityObject: {0}", ex.Message))
            End Try
        End Function


        '**************************************************************************************************
        ' Methods to Execute CRUD Detail Operations 
        '**************************************************************************************************

#Region "DataServiceCode Generator Dettail Table"

        ''' <summary>
        ''' Returns the raw condition rows stored under a header NUM_DOC. Soft-deleted conditions
        ''' carry the negated number, so they are returned only when the negated id is passed.
        ''' </summary>
        Public Function GetEntityObjectDet(ByVal Id As Integer) As DataTable
            Try
                Dim StrSql As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC ={1}", DetailTableName, Id)
                'Realiza la consulta por el ID.
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(StrSql, ConnectionString)
                Return dt
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.GetEntityObjectDet: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' The row is matched by its header NUM_DOC, ClaveFiltro and ClaveRegla.
        ''' </summary>
        Public Function DeleteDetail(ByVal ClaveDET As String, ClaveRegla As String, ByVal Id As Integer) As Integer
            Try
                ' Negating NUM_DOC on the matched condition removes it from GetDetalle, which
                ' selects by the positive header id. The returned count is 0 when nothing matched.
                Dim StrSql As String = String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC ={1} AND ClaveFiltro='{2}' and ClaveRegla='{3}'; SELECT @@RowCount ", DetailTableName, Id, SqlText(ClaveDET), SqlText(ClaveRegla))
                Dim x As Object = SqlHelper.ExecuteScalar(StrSql, ConnectionString)
                Return CType(x, Integer)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.DeleteDetail: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Soft-deletes a single condition chosen by its header NUM_DOC and its IdDET, and returns
        ''' how many rows were changed.
        ''' </summary>
        Public Function DeleteDetail(ByVal Id As Integer, IdDET As Integer) As Integer
            Try
                Dim StrSql As String = String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC ={1} and idDET={2}; SELECT @@RowCount ", DetailTableName, Id, IdDET)
                Dim x As Object = SqlHelper.ExecuteScalar(StrSql, ConnectionString)
                Return CType(x, Integer)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.DeleteDetail: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Soft-deletes all of a header's conditions at once by negating their shared NUM_DOC. For
        ''' example, conditions under 15 move to -15. The row count is returned.
        ''' </summary>
        Public Function DeleteDetail(ByVal Id As Integer) As Integer
            Try
                Dim StrSql As String = String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1  WHERE NUM_DOC ={1}; SELECT @@RowCount ", DetailTableName, Id)
                Dim x As Object = SqlHelper.ExecuteScalar(StrSql, ConnectionString)
                Return CType(x, Integer)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.DeleteDetail: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Overwrites every editable column of one condition from a DataRow, writing all values as
        ''' quoted strings. A DBNull column becomes an empty string through ToString. Returns the
        ''' count of rows updated.
        ''' </summary>
        Public Function UpdateDetail(ByVal nRow As DataRow) As Integer
            Try
                Dim Sql As New StringBuilder
                Sql.AppendLine(String.Format("UPDATE {0} SET {1}='{2}'", DetailTableName, "ClaveFiltro", SqlText(nRow("ClaveFiltro").ToString)))
                Sql.AppendLine(String.Format(",{0}='{1}'", "ClaveRegla", SqlText(nRow("ClaveRegla").ToString)))
                Sql.AppendLine(String.Format(",{0}='{1}'", "dbFieldName", SqlText(nRow("dbFieldName").ToString)))
                Sql.AppendLine(String.Format(",{0}='{1}'", "dbDescFieldName", SqlText(nRow("dbDescFieldName").ToString)))
                Sql.AppendLine(String.Format(",{0}='{1}'", "dbFieldNameType", SqlText(nRow("dbFieldNameType").ToString)))
                Sql.AppendLine(String.Format(",{0}='{1}'", "OperadorLogico", SqlText(nRow("OperadorLogico").ToString)))
                Sql.AppendLine(String.Format(",{0}='{1}'", "OperadorComparacion", SqlText(nRow("OperadorComparacion").ToString)))
                Sql.AppendLine(String.Format(",{0}='{1}'", "DefaultValue", SqlText(nRow("DefaultValue").ToString)))

                ' The row is matched by idDET alone, with no NUM_DOC condition, so this also
                ' writes to a condition that has been soft-deleted.
                Sql.AppendLine(String.Format("where idDET={0};SELECT @@RowCount", nRow("idDET").ToString))

                ' ExecuteScalar returns the @@RowCount value, which is converted to Integer here;
                ' 0 means no condition has that idDET.
                Dim x As Integer = SqlHelper.ExecuteScalar(Sql.ToString, ConnectionString)
                Return CType(x, Integer)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.UpdateDetail: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns True when no live condition with this ClaveFiltro exists under the given cycle,
        ''' station and rule, and False when one does. This makes it the condition-level counterpart
        ''' of ValidateRuleKey.
        ''' </summary>
        Public Function ValidateDetailKey(ByVal ClaveRegla As String, ByVal ClaveDET As String, ByVal ClaveEstacion As String, ByVal ClaveCiclo As String) As Boolean
            Dim dt As DataTable = Nothing
            Dim Sql As New StringBuilder
            Try
                Dim TablaCiclo As String = eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloAutorizaciones", ConnectionString)
                Dim TblEstaciones As String = eBOOK.DataLayer.Functions.GetHeaderTableName("iCicloConfigEstaciones", ConnectionString)

                Sql.AppendLine(String.Format("SELECT C.Clave,E.Clave , R.Clave FROM {0} C", TablaCiclo))
                Sql.AppendLine(String.Format("LEFT JOIN  {0} E on E.ClaveCicloEstacion = C.Clave ", TblEstaciones))
                ' As in ValidateRuleKey, this join also requires R.ClaveCiclo =
                ' E.ClaveCicloEstacion.
                Sql.AppendLine(String.Format("LEFT JOIN {0} R ON R.ClaveEstacion = E.Clave  AND R.ClaveCiclo = E.ClaveCicloEstacion", HeaderTableName))
                ' Conditions are linked to their rule by ClaveRegla and by NUM_DOC.
                Sql.AppendLine(String.Format("LEFT JOIN {0} D ON D.ClaveRegla = R.Clave AND D.NUM_DOC = R.NUM_DOC ", DetailTableName))
                ' All four tables must contribute a live row, and the filter key is compared
                ' against D.ClaveFiltro, so only a condition that is both live and attached to a
                ' live rule under a live station and cycle counts as a duplicate.
                Sql.AppendLine(String.Format("WHERE C.NUM_DOC >0 AND R.NUM_DOC >0 AND E.NUM_DOC >0 AND D.NUM_DOC >0 AND C.Clave ='{0}' AND E.Clave ='{1}' AND R.Clave ='{2}'  AND D.ClaveFiltro ='{3}'", SqlText(ClaveCiclo), SqlText(ClaveEstacion), SqlText(ClaveRegla), SqlText(ClaveDET)))
                dt = SqlHelper.ExecuteDatatable(Sql.ToString, m_ConnectionString)
                ' Any returned row means the combination is taken. An empty result, or one where
                ' nothing matched the chain, reports the key as available.
                If Not dt Is Nothing And dt.Rows.Count > 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasDAL.ValidateDetailKey: {0}", ex.Message))
            End Try

        End Function

#End Region

#End Region
    End Class
End Namespace
