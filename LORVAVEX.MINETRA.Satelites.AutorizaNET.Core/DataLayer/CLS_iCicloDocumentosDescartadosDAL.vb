' Reads and writes the records of one book table, which is found by book name, and maps them to
' CLS_iCicloDocumentosDescartadosInfo entities. The constructor sets the shared state that every
' other method depends on: the connection string from global config and the header table name that
' CLS_MAESTRA resolves for BookName. Reads run raw SQL against that table and pass each row
' through the DataRow overload of GetEntityObject. Insert and Update build a list of
' column/value/type triples and pass it to the book Functions helpers. Delete does not remove the
' row: it negates NUM_DOC, and every read filters on NUM_DOC > 0, so negated rows drop out of all
' queries.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports BD = LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports DA = LORVAVEX.EVRERA.DataAccess

Namespace DataLayer
    Public Class CLS_iCicloDocumentosDescartadosDAL
        ''' <summary>
        ''' Book name passed to the MAESTRA lookup and to the insert and update helpers, by way of
        ''' BookName.
        ''' </summary>
        Public Const m_BookNamePrefix As String = "iCicloDocumentosDescartados"
        ''' <summary>
        ''' Stays empty unless the constructor finds a configured connection string. The value is
        ''' spliced directly into every SQL statement, so it must hold a real table name before any
        ''' read or delete runs.
        ''' </summary>
        Public HeaderTableName As String = String.Empty
        Private m_ConnectionString As String
        Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                m_ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Shared, so every instance uses the same book, whatever connection or table the instance
        ''' holds.
        ''' </summary>
        Public Shared ReadOnly Property BookName() As String
            Get
                Return m_BookNamePrefix
            End Get
        End Property

        Public Sub New()
            ' Both the config object and a non-empty connection string must exist. Otherwise
            ' ConnectionString stays Nothing and HeaderTableName stays empty, and the caller must
            ' assign both before using the instance.
            If LORVAVEX.EVRERA.[GLOBAL].CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty(LORVAVEX.EVRERA.[GLOBAL].CONFIG.SystemConnectionString) Then
                Me.ConnectionString = LORVAVEX.EVRERA.[GLOBAL].CONFIG.SystemConnectionString
                Dim m_MAESTRABookDL As New BD.DataLayer.CLS_MAESTRA()
                ' Turns the logical book name into the physical header table that the SQL in this
                ' class queries.
                HeaderTableName = m_MAESTRABookDL.GetHeaderTableName(BookName)
            End If
        End Sub
        ''' <summary>
        ''' Returns every active row as a raw DataTable. It returns Nothing, not an empty table,
        ''' when no rows match, so callers must test for Nothing before reading Rows.
        ''' </summary>
        Public Function GetEntityObject() As System.Data.DataTable
            Try
                ' NUM_DOC > 0 hides rows that Delete has negated. For example, a record deleted
                ' with Id 15 is stored as -15 and no longer appears here.
                Dim l_DtResult As System.Data.DataTable = DA.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)
                If l_DtResult IsNot Nothing AndAlso l_DtResult.Rows.Count > 0 Then
                    Return l_DtResult
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ' Every catch in this class prefixes the method name, writes the text to the
                ' console and throws a new Exception. That exception carries only the message
                ' text, with no inner exception.
                Dim l_StrResult As String = String.Format("CLS_iCicloDocumentosDescartadosDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(l_StrResult)
                Throw New Exception(l_StrResult)
            End Try
        End Function
        ''' <summary>
        ''' Copies one DataRow into a new entity column by column. A DBNull column leaves the
        ''' matching property at its default. Each lookup is by column name, so a row without one of
        ''' these columns throws, and the error comes back wrapped by the catch below. The
        ''' assignments convert from Object at run time, so a value that cannot convert to its
        ''' property type also throws.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As System.Data.DataRow) As CLS_iCicloDocumentosDescartadosInfo
            Try
                ' A null row is rejected here. The throw is caught by this method's own catch and
                ' comes back with the method-name prefix.
                If Row Is Nothing Then
                    Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                End If
                Dim l_ObjEntity As New CLS_iCicloDocumentosDescartadosInfo()
                If Row IsNot Nothing Then
                    With l_ObjEntity
                        If Not IsDBNull(Row.Item("Num_Doc")) Then
                            ' NUM_DOC becomes the entity Id, which Update later uses to pick the
                            ' row to change.
                            .Id = Row.Item("Num_Doc")
                        End If
                        If Not IsDBNull(Row.Item("UsuarioFirmante")) Then
                            .UsuarioFirmante = Row.Item("UsuarioFirmante")
                        End If
                        If Not IsDBNull(Row.Item("Iniciales")) Then
                            .Iniciales = Row.Item("Iniciales")
                        End If
                        If Not IsDBNull(Row.Item("BookId")) Then
                            .BookId = Row.Item("BookId")
                        End If
                        If Not IsDBNull(Row.Item("DocumentoId")) Then
                            .DocumentoId = Row.Item("DocumentoId")
                        End If
                        If Not IsDBNull(Row.Item("ClaveCicloEstacion")) Then
                            .ClaveCicloEstacion = Row.Item("ClaveCicloEstacion")
                        End If
                        If Not IsDBNull(Row.Item("ClaveGrupo")) Then
                            .ClaveGrupo = Row.Item("ClaveGrupo")
                        End If
                        If Not IsDBNull(Row.Item("Visto")) Then
                            .Visto = Row.Item("Visto")
                        End If
                        If Not IsDBNull(Row.Item("FechaVista")) Then
                            .FechaVista = Row.Item("FechaVista")
                        End If
                        If Not IsDBNull(Row.Item("Firmado")) Then
                            .Firmado = Row.Item("Firmado")
                        End If
                        If Not IsDBNull(Row.Item("FechaFirma")) Then
                            .FechaFirma = Row.Item("FechaFirma")
                        End If
                        If Not IsDBNull(Row.Item("FirmaEncriptada")) Then
                            .FirmaEncriptada = Row.Item("FirmaEncriptada")
                        End If
                        If Not IsDBNull(Row.Item("FirmaSuperior")) Then
                            .FirmaSuperior = Row.Item("FirmaSuperior")
                        End If
                        If Not IsDBNull(Row.Item("FirmaMancomunada")) Then
                            .FirmaMancomunada = Row.Item("FirmaMancomunada")
                        End If
                        If Not IsDBNull(Row.Item("Descartado")) Then
                            .Descartado = Row.Item("Descartado")
                        End If
                        If Not IsDBNull(Row.Item("FechaDescartado")) Then
                            .FechaDescartado = Row.Item("FechaDescartado")
                        End If
                        ' The column name is used exactly as written here and in Insert and
                        ' Update, so all three must stay in step with the table.
                        If Not IsDBNull(Row.Item("Devolvolucion")) Then
                            .Devolvolucion = Row.Item("Devolvolucion")
                        End If
                        If Not IsDBNull(Row.Item("FechaDevolucion")) Then
                            .FechaDevolucion = Row.Item("FechaDevolucion")
                        End If
                        If Not IsDBNull(Row.Item("Cancelado")) Then
                            .Cancelado = Row.Item("Cancelado")
                        End If
                        If Not IsDBNull(Row.Item("FechaCancelado")) Then
                            .FechaCancelado = Row.Item("FechaCancelado")
                        End If
                        If Not IsDBNull(Row.Item("OrdenEntrega")) Then
                            .OrdenEntrega = Row.Item("OrdenEntrega")
                        End If
                        If Not IsDBNull(Row.Item("ClaveEstacion")) Then
                            .ClaveEstacion = Row.Item("ClaveEstacion")
                        End If
                        If Not IsDBNull(Row.Item("Finalizado")) Then
                            .Finalizado = Row.Item("Finalizado")
                        End If
                        If Not IsDBNull(Row.Item("Estatus")) Then
                            .Estatus = Row.Item("Estatus")
                        End If
                    End With
                End If
                Return l_ObjEntity
            Catch ex As Exception
                Dim l_StrResult As String = String.Format("CLS_iCicloDocumentosDescartadosDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(l_StrResult)
                Throw New Exception(l_StrResult)
            End Try
        End Function
        ''' <summary>
        ''' Looks up one record by Id. Unlike the parameterless overload, it returns a freshly
        ''' constructed entity, not Nothing, when nothing matches, so callers cannot tell "not
        ''' found" from the return value alone.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloDocumentosDescartadosInfo
            Try
                ' Id is formatted straight into the SQL. The extra NUM_DOC > 0 means a negative Id
                ' never matches: asking for -15 finds the deleted row's NUM_DOC = -15 but fails
                ' the second condition.
                Dim l_DtResult As System.Data.DataTable = DA.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), ConnectionString)
                Dim l_ObjEntity As New CLS_iCicloDocumentosDescartadosInfo()
                If l_DtResult IsNot Nothing AndAlso l_DtResult.Rows.Count > 0 Then
                    ' Only the first row is mapped, since NUM_DOC is treated as the record key.
                    l_ObjEntity = GetEntityObject(l_DtResult.Rows(0))
                End If
                Return l_ObjEntity
            Catch ex As Exception
                Dim l_StrResult As String = String.Format("CLS_iCicloDocumentosDescartadosDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(l_StrResult)
                Throw New Exception(l_StrResult)
            End Try
        End Function
        ''' <summary>
        ''' Builds the column list from the entity and hands it to InsertinBook, returning whatever
        ''' that helper returns. Id/NUM_DOC is not in the list, so the entity's Id plays no part in
        ''' the insert.
        ''' </summary>
        Public Function Insert(ByVal iCicloDocumentosDescartadosInfo As CLS_iCicloDocumentosDescartadosInfo) As Integer
            Try
                If iCicloDocumentosDescartadosInfo IsNot Nothing Then
                    Dim Field_Values As New List(Of CLS_FieldValues)
                    With iCicloDocumentosDescartadosInfo
                        ' Text properties are passed unchanged. Numeric, boolean and date
                        ' properties are turned into strings with CStr, and the FieldType tag
                        ' tells the helper how to treat each one. Booleans become "True" or
                        ' "False", and dates follow the current culture's format.
                        Field_Values.Add(New CLS_FieldValues("UsuarioFirmante", .UsuarioFirmante, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("Iniciales", .Iniciales, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("BookId", CStr(.BookId), FieldType.Numeric))
                        Field_Values.Add(New CLS_FieldValues("DocumentoId", CStr(.DocumentoId), FieldType.Numeric))
                        Field_Values.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("Visto", CStr(.Visto), FieldType.Boolean))
                        ' A date is only sent when its year is after 1900. An unset Date defaults
                        ' to year 1 and is left out of the list entirely. A date in 1900 itself is
                        ' left out as well, while 1901 is sent.
                        If .FechaVista.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaVista", CStr(.FechaVista), FieldType.DateTime))
                        End If
                        ' The remaining Fecha* columns follow the same year > 1900 rule, so a flag
                        ' such as Firmado can be stored without its matching date.
                        Field_Values.Add(New CLS_FieldValues("Firmado", CStr(.Firmado), FieldType.Boolean))
                        If .FechaFirma.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaFirma", CStr(.FechaFirma), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("FirmaSuperior", CStr(.FirmaSuperior), FieldType.Boolean))
                        Field_Values.Add(New CLS_FieldValues("FirmaMancomunada", CStr(.FirmaMancomunada), FieldType.Boolean))
                        Field_Values.Add(New CLS_FieldValues("Descartado", CStr(.Descartado), FieldType.Boolean))
                        If .FechaDescartado.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaDescartado", CStr(.FechaDescartado), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("Devolvolucion", CStr(.Devolvolucion), FieldType.Boolean))
                        If .FechaDevolucion.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaDevolucion", CStr(.FechaDevolucion), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("Cancelado", CStr(.Cancelado), FieldType.Boolean))
                        If .FechaCancelado.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaCancelado", CStr(.FechaCancelado), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("OrdenEntrega", CStr(.OrdenEntrega), FieldType.Numeric))
                        Field_Values.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("Finalizado", CStr(.Finalizado), FieldType.Boolean))
                        Field_Values.Add(New CLS_FieldValues("Estatus", CStr(.Estatus), FieldType.Numeric))
                    End With
                    Return Functions.InsertinBook(BookName, Field_Values, Nothing, ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Dim l_StrResult As String = String.Format("CLS_iCicloDocumentosDescartadosDAL.Insert: {0}", ex.Message)
                Console.WriteLine(l_StrResult)
                Throw New Exception(l_StrResult)
            End Try
        End Function
        ''' <summary>
        ''' Builds the same column list as Insert, with the same date filtering, and passes the
        ''' entity's Id as the row key to UpdateinBook. Its return value is passed back unchanged.
        ''' </summary>
        Public Function Update(ByVal iCicloDocumentosDescartadosInfo As CLS_iCicloDocumentosDescartadosInfo) As Integer
            Try
                If iCicloDocumentosDescartadosInfo IsNot Nothing Then
                    Dim Field_Values As New List(Of CLS_FieldValues)
                    With iCicloDocumentosDescartadosInfo
                        Field_Values.Add(New CLS_FieldValues("UsuarioFirmante", .UsuarioFirmante, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("Iniciales", .Iniciales, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("BookId", CStr(.BookId), FieldType.Numeric))
                        Field_Values.Add(New CLS_FieldValues("DocumentoId", CStr(.DocumentoId), FieldType.Numeric))
                        Field_Values.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("Visto", CStr(.Visto), FieldType.Boolean))
                        ' An unset date is omitted here exactly as in Insert, so this column does
                        ' not appear in the list passed to UpdateinBook.
                        If .FechaVista.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaVista", CStr(.FechaVista), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("Firmado", CStr(.Firmado), FieldType.Boolean))
                        If .FechaFirma.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaFirma", CStr(.FechaFirma), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("FirmaSuperior", CStr(.FirmaSuperior), FieldType.Boolean))
                        Field_Values.Add(New CLS_FieldValues("FirmaMancomunada", CStr(.FirmaMancomunada), FieldType.Boolean))
                        Field_Values.Add(New CLS_FieldValues("Descartado", CStr(.Descartado), FieldType.Boolean))
                        If .FechaDescartado.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaDescartado", CStr(.FechaDescartado), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("Devolvolucion", CStr(.Devolvolucion), FieldType.Boolean))
                        If .FechaDevolucion.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaDevolucion", CStr(.FechaDevolucion), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("Cancelado", CStr(.Cancelado), FieldType.Boolean))
                        If .FechaCancelado.Year > 1900 Then
                            Field_Values.Add(New CLS_FieldValues("FechaCancelado", CStr(.FechaCancelado), FieldType.DateTime))
                        End If
                        Field_Values.Add(New CLS_FieldValues("OrdenEntrega", CStr(.OrdenEntrega), FieldType.Numeric))
                        Field_Values.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, FieldType.Text))
                        Field_Values.Add(New CLS_FieldValues("Finalizado", CStr(.Finalizado), FieldType.Boolean))
                        Field_Values.Add(New CLS_FieldValues("Estatus", CStr(.Estatus), FieldType.Numeric))
                    End With
                    ' The key comes only from the entity's Id property. An entity built in memory
                    ' rather than read through GetEntityObject must have that property set to
                    ' target an existing row.
                    Return Functions.UpdateinBook(BookName, Field_Values, Nothing, iCicloDocumentosDescartadosInfo.Id, ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Dim l_StrResult As String = String.Format("CLS_iCicloDocumentosDescartadosDAL.Update: {0}", ex.Message)
                Console.WriteLine(l_StrResult)
                Throw New Exception(l_StrResult)
            End Try
        End Function
        Public Function Delete(ByVal Id As Integer) As Integer
            Return DA.SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString)
        End Function
    End Class
End Namespace
