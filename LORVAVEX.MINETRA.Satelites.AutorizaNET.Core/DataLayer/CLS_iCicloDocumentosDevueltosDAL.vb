' Reads and writes records of one eBOOK "book" through a table whose physical name is looked up at
' construction. The constructor takes the connection string from the global configuration and asks
' CLS_MAESTRA for the header table name. Both values must be set before any read or delete,
' because those calls format them straight into raw SQL. Reads return only rows with a positive
' NUM_DOC, and GetEntityObject(Row) turns a row into the info object. Insert and Update hand a
' list of field values to the eBOOK InsertinBook/UpdateinBook helpers. Delete negates NUM_DOC, so
' later reads stop seeing that row.
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace DataLayer
    Public Class CLS_iCicloDocumentosDevueltosDAL

#Region "Variables"

        ''' <summary>
        ''' Used as the book name both for the header table lookup and for the
        ''' InsertinBook/UpdateinBook calls; BookName returns this value unchanged.
        ''' </summary>
        Public Const m_BookNamePrefix As String = "iCicloDocumentosDevueltos"
        ''' <summary>
        ''' Stays empty unless the constructor resolves it; every SELECT and UPDATE here inserts it
        ''' as the table name, so with an empty value the SQL has no table to act on.
        ''' </summary>
        Public HeaderTableName As String = String.Empty

#End Region

#Region "Propiedades"

        ''' <summary>
        ''' Only the constructor assigns it, and only when the configured connection string is
        ''' non-empty; otherwise it stays Nothing until a caller sets it.
        ''' </summary>
        Public Property ConnectionString As String

        ''' <summary>
        ''' Shared, so callers can get the book name without building an instance, which would touch
        ''' configuration and the database.
        ''' </summary>
        Public Shared ReadOnly Property BookName As String
            Get
                Return m_BookNamePrefix
            End Get
        End Property

#End Region

#Region "Constructores"

        Public Sub New()

            ' If the configuration is missing or its connection string is empty, both checks fall
            ' through without an error and the instance keeps an empty table name and no
            ' connection string.
            If PROCNASA.GLOBAL.CONFIG IsNot Nothing Then
                If Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                    ConnectionString = PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                    Dim MaestraDAL As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
                    ' Runs only after ConnectionString is set, since the table name lookup depends
                    ' on the same configured system.
                    HeaderTableName = MaestraDAL.GetHeaderTableName(BookName)
                End If
            End If
        End Sub

#End Region

#Region "Obtener"

        ''' <summary>
        ''' Returns every row whose NUM_DOC is above zero, which leaves out rows negated by Delete.
        ''' </summary>
        Public Function GetEntityObject() As DataTable
            Try

                Dim Dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), ConnectionString)
                ' An empty result and a Nothing result are treated the same way.
                If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                    Return Dt
                End If

                ' Callers get Nothing rather than an empty table when no active rows exist, so
                ' they must test for Nothing before using Rows.
                Return Nothing
            Catch ex As Exception
                ' Only the message text of the original exception is kept, prefixed with the class
                ' and method name; the new exception is built without an inner exception.
                Throw New Exception(String.Format("CLS_iCicloDocumentosDevueltosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Copies a row into a new info object by column name; a row that lacks any listed column
        ''' throws when that column is read, and the error is wrapped below.
        ''' </summary>
        Public Function GetEntityObject(Row As DataRow) As CLS_iCicloDocumentosDevueltosInfo
            Try

                ' A null row is rejected here, so the later IsNot Nothing test always holds by the
                ' time it runs.
                If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")

                Dim It As New CLS_iCicloDocumentosDevueltosInfo


                If Row IsNot Nothing Then
                    With It
                        ' Each property is set only when its column is not DBNull, so null columns
                        ' leave the property at its default. Num_Doc becomes Id through CInt, and
                        ' a row negated by Delete would map to a negative Id.
                        If Not IsDBNull(Row.Item("Num_Doc")) Then .Id = CInt(Row.Item("Num_Doc"))
                        If Not IsDBNull(Row.Item("UsuarioFirmante")) Then .UsuarioFirmante = CStr(Row.Item("UsuarioFirmante"))
                        If Not IsDBNull(Row.Item("Iniciales")) Then .Iniciales = CStr(Row.Item("Iniciales"))
                        ' BookId, DocumentoId and OrdenEntrega are read as Double through CDbl;
                        ' Estatus is read as Integer through CInt.
                        If Not IsDBNull(Row.Item("BookId")) Then .BookId = CDbl(Row.Item("BookId"))
                        If Not IsDBNull(Row.Item("DocumentoId")) Then .DocumentoId = CDbl(Row.Item("DocumentoId"))
                        If Not IsDBNull(Row.Item("ClaveCicloEstacion")) Then .ClaveCicloEstacion = CStr(Row.Item("ClaveCicloEstacion"))
                        If Not IsDBNull(Row.Item("ClaveGrupo")) Then .ClaveGrupo = CStr(Row.Item("ClaveGrupo"))
                        If Not IsDBNull(Row.Item("Visto")) Then .Visto = CBool(Row.Item("Visto"))
                        ' Dates are converted with CDate. A null date keeps the property's default
                        ' Date, which Insert and Update later leave out because its year is not
                        ' above 1900.
                        If Not IsDBNull(Row.Item("FechaVista")) Then .FechaVista = CDate(Row.Item("FechaVista"))
                        If Not IsDBNull(Row.Item("Firmado")) Then .Firmado = CBool(Row.Item("Firmado"))
                        If Not IsDBNull(Row.Item("FechaFirma")) Then .FechaFirma = CDate(Row.Item("FechaFirma"))
                        If Not IsDBNull(Row.Item("FirmaEncriptada")) Then .FirmaEncriptada = CStr(Row.Item("FirmaEncriptada"))
                        If Not IsDBNull(Row.Item("FirmaSuperior")) Then .FirmaSuperior = CBool(Row.Item("FirmaSuperior"))
                        If Not IsDBNull(Row.Item("FirmaMancomunada")) Then .FirmaMancomunada = CBool(Row.Item("FirmaMancomunada"))
                        If Not IsDBNull(Row.Item("Descartado")) Then .Descartado = CBool(Row.Item("Descartado"))
                        If Not IsDBNull(Row.Item("FechaDescartado")) Then .FechaDescartado = CDate(Row.Item("FechaDescartado"))
                        If Not IsDBNull(Row.Item("Devolvolucion")) Then .Devolvolucion = CBool(Row.Item("Devolvolucion"))
                        If Not IsDBNull(Row.Item("FechaDevolucion")) Then .FechaDevolucion = CDate(Row.Item("FechaDevolucion"))
                        If Not IsDBNull(Row.Item("Cancelado")) Then .Cancelado = CBool(Row.Item("Cancelado"))
                        If Not IsDBNull(Row.Item("FechaCancelado")) Then .FechaCancelado = CDate(Row.Item("FechaCancelado"))
                        If Not IsDBNull(Row.Item("OrdenEntrega")) Then .OrdenEntrega = CDbl(Row.Item("OrdenEntrega"))
                        If Not IsDBNull(Row.Item("ClaveEstacion")) Then .ClaveEstacion = CStr(Row.Item("ClaveEstacion"))
                        If Not IsDBNull(Row.Item("Finalizado")) Then .Finalizado = CBool(Row.Item("Finalizado"))
                        If Not IsDBNull(Row.Item("Estatus")) Then .Estatus = CInt(Row.Item("Estatus"))
                    End With

                End If

                Return It
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosDevueltosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Obtener: Este método permite obtener los datos al modelo de negocios.
        ''' </summary>
        ''' <returns>Retorna el modelo de negocios.</returns>
        ''' <remarks>Sobrecarga GetEntityObject(Row....</remarks>
        Public Function GetEntityObject(Id As Integer) As CLS_iCicloDocumentosDevueltosInfo
            Try

                ' Id goes straight into the SQL text. Because of the NUM_DOC > 0 condition, a
                ' deleted record is not found: after Delete(5) the row holds -5, so
                ' GetEntityObject(5) matches nothing.
                Dim Dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), ConnectionString)
                ' When no row matches, this fresh object with all default values is returned
                ' instead of Nothing. The parameterless overload returns Nothing in the same
                ' situation.
                Dim It As CLS_iCicloDocumentosDevueltosInfo = New CLS_iCicloDocumentosDevueltosInfo
                If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then Return GetEntityObject(Dt.Rows(0))

                Return It
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosDevueltosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
#End Region

#Region "Insertar"

        ''' <summary>
        ''' Sends every property except Id to InsertinBook and returns that helper's integer result
        ''' unchanged. A null argument ends in the wrapped "No recibí" exception.
        ''' </summary>
        Public Function Insert(iCicloDocumentosDevolucionesInfo As CLS_iCicloDocumentosDevueltosInfo) As Integer
            Try
                If iCicloDocumentosDevolucionesInfo IsNot Nothing Then
                    Dim CamposHeader As New List(Of CLS_FieldValues)
                    With iCicloDocumentosDevolucionesInfo
                        CamposHeader.Add(New CLS_FieldValues("UsuarioFirmante", .UsuarioFirmante, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("Iniciales", .Iniciales, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("BookId", .BookId, FieldType._Flotante))
                        CamposHeader.Add(New CLS_FieldValues("DocumentoId", .DocumentoId, FieldType._Flotante))
                        CamposHeader.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("Visto", .Visto, FieldType._SiNo))
                        ' A date is added only when its year is after 1900. An unset Date (year 1)
                        ' is left out, and so is a date in 1900 itself; a date in 1901 is sent.
                        If .FechaVista.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaVista", .FechaVista, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("Firmado", .Firmado, FieldType._SiNo))
                        If .FechaFirma.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaFirma", .FechaFirma, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("FirmaSuperior", .FirmaSuperior, FieldType._SiNo))
                        CamposHeader.Add(New CLS_FieldValues("FirmaMancomunada", .FirmaMancomunada, FieldType._SiNo))
                        CamposHeader.Add(New CLS_FieldValues("Descartado", .Descartado, FieldType._SiNo))
                        If .FechaDescartado.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaDescartado", .FechaDescartado, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("Devolvolucion", .Devolvolucion, FieldType._SiNo))
                        If .FechaDevolucion.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaDevolucion", .FechaDevolucion, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("Cancelado", .Cancelado, FieldType._SiNo))
                        If .FechaCancelado.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaCancelado", .FechaCancelado, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("OrdenEntrega", .OrdenEntrega, FieldType._Flotante))
                        CamposHeader.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("Finalizado", .Finalizado, FieldType._SiNo))
                        ' Estatus is an integer, but it is sent with the _Flotante field type, the
                        ' same as the two Id fields and OrdenEntrega.
                        CamposHeader.Add(New CLS_FieldValues("Estatus", .Estatus, FieldType._Flotante))
                    End With


                    ' Nothing is passed where a second field list would go, so only header fields
                    ' are written.
                    Return CoreFoundation.eBOOK.DataLayer.Functions.InsertinBook(BookName, CamposHeader, Nothing, ConnectionString)
                Else
                    ' This throw happens inside the Try, so the Catch rewraps it and the caller
                    ' sees the message with the Insert prefix.
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosDevueltosDAL.Insert: {0}", ex.Message))
            End Try
        End Function

#End Region

#Region "Actualizar"

        ''' <summary>
        ''' Builds the same field list as Insert, with FirmaEncriptada placed after the two Firma
        ''' flags. The record's Id picks the row, and the helper's integer result is returned.
        ''' </summary>
        Public Function Update(iCicloDocumentosDevolucionesInfo As CLS_iCicloDocumentosDevueltosInfo) As Integer
            Try

                If iCicloDocumentosDevolucionesInfo IsNot Nothing Then
                    Dim CamposHeader As New List(Of CLS_FieldValues)
                    With iCicloDocumentosDevolucionesInfo
                        CamposHeader.Add(New CLS_FieldValues("UsuarioFirmante", .UsuarioFirmante, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("Iniciales", .Iniciales, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("BookId", .BookId, FieldType._Flotante))
                        CamposHeader.Add(New CLS_FieldValues("DocumentoId", .DocumentoId, FieldType._Flotante))
                        CamposHeader.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("Visto", .Visto, FieldType._SiNo))
                        If .FechaVista.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaVista", .FechaVista, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("Firmado", .Firmado, FieldType._SiNo))
                        If .FechaFirma.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaFirma", .FechaFirma, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("FirmaSuperior", .FirmaSuperior, FieldType._SiNo))
                        CamposHeader.Add(New CLS_FieldValues("FirmaMancomunada", .FirmaMancomunada, FieldType._SiNo))
                        CamposHeader.Add(New CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("Descartado", .Descartado, FieldType._SiNo))
                        ' As in Insert, a date whose year is not after 1900 is left out of the
                        ' list sent for this update.
                        If .FechaDescartado.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaDescartado", .FechaDescartado, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("Devolvolucion", .Devolvolucion, FieldType._SiNo))
                        If .FechaDevolucion.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaDevolucion", .FechaDevolucion, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("Cancelado", .Cancelado, FieldType._SiNo))
                        If .FechaCancelado.Year > 1900 Then CamposHeader.Add(New CLS_FieldValues("FechaCancelado", .FechaCancelado, FieldType._Fecha))
                        CamposHeader.Add(New CLS_FieldValues("OrdenEntrega", .OrdenEntrega, FieldType._Flotante))
                        CamposHeader.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, FieldType._Alfanumerico))
                        CamposHeader.Add(New CLS_FieldValues("Finalizado", .Finalizado, FieldType._SiNo))
                        CamposHeader.Add(New CLS_FieldValues("Estatus", .Estatus, FieldType._Flotante))
                    End With

                    ' Id is passed apart from the field list and is never among the fields, so
                    ' this call cannot change the record's NUM_DOC.
                    Return CoreFoundation.eBOOK.DataLayer.Functions.UpdateinBook(BookName, CamposHeader, Nothing, iCicloDocumentosDevolucionesInfo.Id, ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosDevueltosDAL.Update: {0}", ex.Message))
            End Try

        End Function

#End Region

#Region "Eliminar"

        ''' <summary>
        ''' Eliminar: Este método permite anular los datos del modelo de negocios.
        ''' </summary>
        ''' <returns>Retorna el número de registros afectados.</returns>
        ''' <remarks>Delete(...</remarks>
        Public Function Delete(Id As Integer) As Integer
            Try

                ' Marks the record deleted by negating its key rather than removing the row:
                ' NUM_DOC 42 becomes -42, which every NUM_DOC > 0 filter skips. @@RowCount then
                ' returns the number of rows the UPDATE touched: 1 for an active record, or 0 when
                ' nothing matches, as when the same Id is deleted twice. Calling Delete(-42)
                ' negates the key again and brings the row back into the reads.
                Return CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), ConnectionString))

            Catch ex As Exception
                ' Errors from the database call, or from converting the scalar with CInt, come
                ' back with the message prefixed by the class and method name.
                Throw New Exception(String.Format("CLS_iCicloDocumentosDevueltosDAL.Delete: {0}", ex.Message))
            End Try
        End Function

#End Region


    End Class
End Namespace
