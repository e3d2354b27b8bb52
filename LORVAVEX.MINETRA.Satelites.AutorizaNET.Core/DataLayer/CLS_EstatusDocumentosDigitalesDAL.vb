Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer.ModEnums

Namespace DataLayer
    ''' <summary>
    ''' Acceso a datos del book EstatusDocumentosDigitales. Los registros vivos tienen NUM_DOC &gt; 0;
    ''' Delete sólo niega la llave.
    ''' </summary>
    Public Class CLS_EstatusDocumentosDigitalesDAL

#Region "Constants"
        ''' <summary>
        ''' Book name for the eBook table-name lookup and the insert and update helpers; the SQL
        ''' written here reads HeaderTableName instead.
        ''' </summary>
        Public Const BookName As String = "EstatusDocumentosDigitales"
#End Region

#Region "Properties"
        Public HeaderTableName As String = String.Empty

        Public Property ConnectionString As String
#End Region

#Region "Constructors"
        Public Sub New()
            ' When the global configuration or its connection string is absent, ConnectionString
            ' stays Nothing and HeaderTableName stays empty, and every later query is built with
            ' those values.
            If LORVAVEX.PROCNASA.GLOBAL.CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                Me.ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                Me.HeaderTableName = New CLS_MAESTRA().GetHeaderTableName(BookName)
            End If
        End Sub
#End Region

#Region "Generic Implementation"
        ''' <summary>
        ''' Copies Num_Doc, ID_ESTATUS, ESTATUS and COLOR; DBNull columns keep the entity defaults,
        ''' and any failure is rethrown with this class and method prefixed.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_EstatusDocumentosDigitalesInfo
            Try
                Dim objEntity As New CLS_EstatusDocumentosDigitalesInfo
                With objEntity
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                    If Not IsDBNull(Row("ID_ESTATUS")) Then .ID_ESTATUS = Row("ID_ESTATUS")
                    If Not IsDBNull(Row("ESTATUS")) Then .ESTATUS = Row("ESTATUS")
                    If Not IsDBNull(Row("COLOR")) Then .COLOR = Row("COLOR")
                End With
                Return objEntity
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        Public Function GetEntityObject(ByVal Id As Int32) As CLS_EstatusDocumentosDigitalesInfo
            Try
                ' Only live rows (NUM_DOC > 0) match, so a deleted or non-positive Id falls
                ' through to the empty entity below.
                Dim dtb As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id), Me.ConnectionString)
                If dtb IsNot Nothing AndAlso dtb.Rows.Count > 0 Then Return Me.GetEntityObject(dtb.Rows(0))
                ' Not found returns an empty entity, never Nothing, so callers check Id.
                Return New CLS_EstatusDocumentosDigitalesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' One list serves both Insert and Update, so a column added here is written by both;
        ''' ESTATUS is sent with the Key field type while the other two go as Numeric.
        ''' </summary>
        Private Function GetFieldValues(ByVal Info As CLS_EstatusDocumentosDigitalesInfo) As List(Of CLS_FieldValues)
            Dim Values As New List(Of CLS_FieldValues)
            With Info
                Values.Add(New CLS_FieldValues("ID_ESTATUS", .ID_ESTATUS, FieldType.Numeric))
                Values.Add(New CLS_FieldValues("ESTATUS", .ESTATUS, FieldType.Key))
                Values.Add(New CLS_FieldValues("COLOR", .COLOR, FieldType.Numeric))
            End With
            Return Values
        End Function

        Public Function Insert(ByVal Info As CLS_EstatusDocumentosDigitalesInfo) As Int32
            Try
                ' The guard's message reaches the caller prefixed with
                ' "CLS_EstatusDocumentosDigitalesDAL.Insert: " because the Catch rewraps it.
                If Info Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
                Return Functions.InsertinBook(BookName, GetFieldValues(Info), Nothing, Me.ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesDAL.Insert: {0}", ex.Message))
            End Try
        End Function

        Public Function Update(ByVal Info As CLS_EstatusDocumentosDigitalesInfo) As Int32
            Try
                If Info Is Nothing Then Throw New Exception("No recibí el parámetro correcto.")
                ' The entity's Id names the row that UpdateinBook overwrites.
                Return Functions.UpdateinBook(BookName, GetFieldValues(Info), Nothing, Info.Id, Me.ConnectionString)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesDAL.Update: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Id As Int32) As Int32
            Try
                ' Returns 1 when the live row was found and negated, and 0 when no row had that
                ' exact NUM_DOC, which includes a row already deleted.
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", Me.HeaderTableName, Id), Me.ConnectionString))
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesDAL.Delete: {0}", ex.Message))
            End Try
        End Function
#End Region

#Region "Public Implementation"
        ''' <summary>
        ''' True cuando ya existe un registro vivo con ese número y ese nombre de estatus.
        ''' </summary>
        Public Function ValidateStatus(ByVal Id_Estatus As Int16, ByVal Estatus As String) As Boolean
            Try
                ' Single quotes in Estatus are doubled so the literal stays closed, e.g. a'b is
                ' sent as 'a''b'. Both the number and the name must match on one live row; a
                ' deleted duplicate does not count.
                Dim dtb As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT NUM_DOC FROM {0} WHERE NUM_DOC > 0 AND ID_ESTATUS = {1} AND ESTATUS = '{2}'", Me.HeaderTableName, Id_Estatus, Replace(Estatus, "'", "''")), Me.ConnectionString)
                Return dtb IsNot Nothing AndAlso dtb.Rows.Count > 0
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesDAL.ValidateStatus: {0}", ex.Message))
            End Try
        End Function
#End Region

    End Class
End Namespace
