Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer.ModEnums

Namespace DataLayer
    ''' <summary>
    ''' Acceso a datos del book CalendarioLaboral, un registro por día. Los registros vivos tienen
    ''' NUM_DOC &gt; 0; Delete sólo niega la llave.
    ''' </summary>
    Public Class CLS_CalendarioLaboralDAL

#Region "Constants"
        ''' <summary>
        ''' Book name used for the eBook table-name lookup and by InsertinBook and UpdateinBook; the
        ''' SQL written in this class reads HeaderTableName instead.
        ''' </summary>
        Public Const BookName As String = "CalendarioLaboral"
#End Region

#Region "Properties"
        ''' <summary>
        ''' Stays empty, and ConnectionString stays Nothing, when the global configuration or its
        ''' system connection string is missing at construction; every query below interpolates
        ''' both.
        ''' </summary>
        Public HeaderTableName As String = String.Empty

        Public Property ConnectionString As String
#End Region

#Region "Constructors"
        Public Sub New()
            ' Both values are resolved once here, so an instance built before the global
            ' configuration is loaded keeps the unset values for its whole life.
            If LORVAVEX.PROCNASA.GLOBAL.CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                Me.ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                Me.HeaderTableName = New CLS_MAESTRA().GetHeaderTableName(BookName)
            End If
        End Sub
#End Region

#Region "Generic Implementation"
        ''' <summary>
        ''' Copies one row into the entity; a DBNull column leaves that property at its default, and
        ''' a missing column makes Row throw, which is rethrown with this class and method prefixed.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_CalendarioLaboralInfo
            Try
                Dim objEntity As New CLS_CalendarioLaboralInfo
                With objEntity
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                    If Not IsDBNull(Row("Fecha")) Then .Fecha = Row("Fecha")
                    If Not IsDBNull(Row("Laboral")) Then .Laboral = Row("Laboral")
                    If Not IsDBNull(Row("Inhabil")) Then .Inhabil = Row("Inhabil")
                    If Not IsDBNull(Row("Estatus")) Then .Estatus = Row("Estatus")
                End With
                Return objEntity
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_CalendarioLaboralDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        Public Function GetEntityObject(ByVal Id As Integer) As CLS_CalendarioLaboralInfo
            Try
                ' The NUM_DOC > 0 condition hides logically deleted rows, so an Id of zero or
                ' below, or a deleted one, never matches.
                Dim dtb As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id), Me.ConnectionString)
                If dtb IsNot Nothing AndAlso dtb.Rows.Count > 0 Then Return Me.GetEntityObject(dtb.Rows(0))
                ' A missing or deleted row yields a new empty entity rather than Nothing, so
                ' callers must look at Id to tell the cases apart.
                Return New CLS_CalendarioLaboralInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_CalendarioLaboralDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Shared by Insert and Update so both write the same four columns with the same types; Id
        ''' is not in the list because Update passes it separately as the key.
        ''' </summary>
        Private Function GetFieldValues(ByVal Info As CLS_CalendarioLaboralInfo) As List(Of CLS_FieldValues)
            Dim Values As New List(Of CLS_FieldValues)
            With Info
                Values.Add(New CLS_FieldValues("Fecha", .Fecha, FieldType.DateTime))
                Values.Add(New CLS_FieldValues("Laboral", .Laboral, FieldType.Bit))
                Values.Add(New CLS_FieldValues("Inhabil", .Inhabil, FieldType.Bit))
                Values.Add(New CLS_FieldValues("Estatus", .Estatus, FieldType.Text))
            End With
            Return Values
        End Function

        Public Function Insert(ByVal Info As CLS_CalendarioLaboralInfo) As Integer
            Try
                ' Because this throw is inside the Try, the caller receives this text prefixed by
                ' "CLS_CalendarioLaboralDAL.Insert: ".
                If Info Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
                Return Functions.InsertinBook(BookName, GetFieldValues(Info), Nothing, Me.ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_CalendarioLaboralDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        Public Function Update(ByVal Info As CLS_CalendarioLaboralInfo) As Integer
            Try
                If Info Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
                ' Info.Id selects the row that is overwritten with the values from GetFieldValues.
                Return Functions.UpdateinBook(BookName, GetFieldValues(Info), Nothing, Info.Id, Me.ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_CalendarioLaboralDAL.Update: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Id As Integer) As Integer
            Try
                ' The row count is 1 when a live row matched and 0 when the Id was absent; a key
                ' that is already negated no longer equals the positive Id, so deleting the same
                ' Id twice returns 0 the second time.
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", Me.HeaderTableName, Id), Me.ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_CalendarioLaboralDAL.Delete: {0}", ex.Message))
            End Try
        End Function
#End Region

#Region "Public Implementation"
        ''' <summary>
        ''' True cuando los días de ese año ya están en el calendario.
        ''' </summary>
        Public Function ValidateYear(ByVal Year As Integer) As Boolean
            Try
                ' The bounds are yyyyMMdd literals: a Year Y gives Fecha >= 'Y0101' and Fecha <
                ' '(Y+1)0101', so any live day inside that year makes the result True; TOP 1 stops
                ' at the first match.
                Dim dtb As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT TOP 1 NUM_DOC FROM {0} WHERE NUM_DOC > 0 AND Fecha >= '{1}0101' AND Fecha < '{2}0101'", Me.HeaderTableName, Year, Year + 1), Me.ConnectionString)
                Return dtb IsNot Nothing AndAlso dtb.Rows.Count > 0
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_CalendarioLaboralDAL.ValidateYear: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Número de días no laborales (Laboral apagado o Inhabil) entre la fecha de entrega y la
        ''' fecha actual; el negocio los resta de los días transcurridos.
        ''' </summary>
        Public Function CalculateEscalationDays(ByVal FechaEntrega As Date, ByVal FechaActual As Date) As Integer
            Try
                ' The range includes FechaEntrega's day and excludes FechaActual's; the yyyyMMdd
                ' format drops the time part, and a NULL Laboral counts as non-working. If the
                ' range holds three live days, one with Laboral 0 and one with Inhabil 1, the
                ' result is 2; FechaActual on or before FechaEntrega gives 0.
                Return CInt(SqlHelper.ExecuteScalar(String.Format("SELECT COUNT(*) FROM {0} WHERE NUM_DOC > 0 AND Fecha >= '{1:yyyyMMdd}' AND Fecha < '{2:yyyyMMdd}' AND (ISNULL(Laboral, 0) = 0 OR ISNULL(Inhabil, 0) = 1)", Me.HeaderTableName, FechaEntrega, FechaActual), Me.ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_CalendarioLaboralDAL.CalculateEscalationDays: {0}", ex.Message))
            End Try
        End Function
#End Region

    End Class
End Namespace
