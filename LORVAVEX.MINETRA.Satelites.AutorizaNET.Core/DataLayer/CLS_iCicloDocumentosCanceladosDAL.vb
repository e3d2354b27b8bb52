' Reads and writes records of the "iCicloDocumentosCancelados" book, mapping rows of its header
' table to CLS_iCicloDocumentosCanceladosInfo objects and back. The constructor takes the
' connection string from global configuration and looks up the physical header table name. Reads
' and deletes then run plain SQL against that table, while inserts and updates go through the
' eBOOK InsertinBook and UpdateinBook functions, keyed by the book name. A record counts as live
' only while its NUM_DOC is positive: Delete negates NUM_DOC, and both querying reads filter on
' NUM_DOC > 0. Each method wraps any failure in a new Exception whose message starts with the
' class and method name.
Namespace DataLayer
Public Class CLS_iCicloDocumentosCanceladosDAL

    ''' <summary>
    ''' The book name is used twice: to look up the header table in the constructor, and as the book
    ''' key passed to InsertinBook and UpdateinBook. Changing it redirects both the SQL reads and
    ''' the eBOOK writes.
    ''' </summary>
    Public Const m_BookNamePrefix As String = "iCicloDocumentosCancelados"

    ''' <summary>
    ''' Shared wrapper over the constant. Insert and Update reach it through the instance as
    ''' Me.BookName.
    ''' </summary>
    Public Shared ReadOnly Property BookName As String
        Get
            Return m_BookNamePrefix
        End Get
    End Property

    ''' <summary>
    ''' Physical table name used in the SQL of the read and delete methods. It stays empty unless
    ''' the constructor found a configured connection string, so in that case it has to be assigned
    ''' before those methods are called.
    ''' </summary>
    Public HeaderTableName As String = String.Empty

    Private m_ConnectionString As String
    ''' <summary>
    ''' Starts as Nothing. Every data call passes it through, so it must hold a usable connection
    ''' string before any method runs.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return m_ConnectionString
        End Get
        Set(ByVal value As String)
            m_ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Both values are resolved once, here. Later changes to the global configuration do not reach
    ''' an instance that already exists.
    ''' </summary>
    Public Sub New()
        ' When the global configuration is missing or its connection string is empty, neither
        ' value is set and the header table lookup is skipped.
        If PROCNASA.GLOBAL.CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
            Me.ConnectionString = PROCNASA.GLOBAL.CONFIG.SystemConnectionString

            Dim eBOOKDAL As New MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            ' Asks CLS_MAESTRA which table stores this book's header rows. The answer is used
            ' verbatim as the FROM and UPDATE target in the SQL below.
            HeaderTableName = eBOOKDAL.GetHeaderTableName(BookName)
        End If
    End Sub

#Region " Methods "

    ''' <summary>
    ''' Returns all live rows of the header table. When there are none it returns Nothing rather
    ''' than an empty table, so callers must test for Nothing before touching Rows.
    ''' </summary>
    Public Function GetEntityObject() As DataTable
        Try
            Dim Lista As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), Me.ConnectionString)
            If Lista IsNot Nothing AndAlso Lista.Rows.Count > 0 Then
                Return Lista
            End If
            Return Nothing
        Catch ex As Exception
            ' The inner exception is not attached. Only its message survives, prefixed with the
            ' class and method name.
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Copies one header row into a new entity, field by field. Any column holding DBNull is
    ''' skipped, so that property keeps the value the entity gives it on construction. Every listed
    ''' column must exist in the row's table; otherwise the DataRow indexer throws, and the Catch
    ''' rewraps that error.
    ''' </summary>
    Public Function GetEntityObject(ByVal Row As DataRow) As EntityObjects.CLS_iCicloDocumentosCanceladosInfo
        Try
            ' A Nothing row is rejected up front. Its message passes through the Catch, so callers
            ' see it prefixed with the method name.
            If Row Is Nothing Then
                Throw New Exception("No recibí los datos para llenar el objeto entidad.")
            End If
            Dim iDocumentosCanceladosInfo As New EntityObjects.CLS_iCicloDocumentosCanceladosInfo()
            If Row IsNot Nothing Then
                With iDocumentosCanceladosInfo
                    ' The NUM_DOC column becomes the entity Id, which Update later sends back to
                    ' identify the row.
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                    If Not IsDBNull(Row("UsuarioFirmante")) Then .UsuarioFirmante = Row("UsuarioFirmante")
                    If Not IsDBNull(Row("Iniciales")) Then .Iniciales = Row("Iniciales")
                    If Not IsDBNull(Row("BookId")) Then .BookId = Row("BookId")
                    If Not IsDBNull(Row("DocumentoId")) Then .DocumentoId = Row("DocumentoId")
                    If Not IsDBNull(Row("ClaveCicloEstacion")) Then .ClaveCicloEstacion = Row("ClaveCicloEstacion")
                    If Not IsDBNull(Row("ClaveGrupo")) Then .ClaveGrupo = Row("ClaveGrupo")
                    If Not IsDBNull(Row("Visto")) Then .Visto = Row("Visto")
                    If Not IsDBNull(Row("FechaVista")) Then .FechaVista = Row("FechaVista")
                    If Not IsDBNull(Row("Firmado")) Then .Firmado = Row("Firmado")
                    If Not IsDBNull(Row("FechaFirma")) Then .FechaFirma = Row("FechaFirma")
                    If Not IsDBNull(Row("FirmaEncriptada")) Then .FirmaEncriptada = Row("FirmaEncriptada")
                    If Not IsDBNull(Row("FirmaSuperior")) Then .FirmaSuperior = Row("FirmaSuperior")
                    If Not IsDBNull(Row("FirmaMancomunada")) Then .FirmaMancomunada = Row("FirmaMancomunada")
                    If Not IsDBNull(Row("Descartado")) Then .Descartado = Row("Descartado")
                    If Not IsDBNull(Row("FechaDescartado")) Then .FechaDescartado = Row("FechaDescartado")
                    ' The same Devolvolucion spelling is used in this method, Insert and Update,
                    ' so renaming the column means changing all three places.
                    If Not IsDBNull(Row("Devolvolucion")) Then .Devolvolucion = Row("Devolvolucion")
                    If Not IsDBNull(Row("FechaDevolucion")) Then .FechaDevolucion = Row("FechaDevolucion")
                    If Not IsDBNull(Row("Cancelado")) Then .Cancelado = Row("Cancelado")
                    If Not IsDBNull(Row("FechaCancelado")) Then .FechaCancelado = Row("FechaCancelado")
                    If Not IsDBNull(Row("OrdenEntrega")) Then .OrdenEntrega = Row("OrdenEntrega")
                    If Not IsDBNull(Row("ClaveEstacion")) Then .ClaveEstacion = Row("ClaveEstacion")
                    If Not IsDBNull(Row("Finalizado")) Then .Finalizado = Row("Finalizado")
                    If Not IsDBNull(Row("Estatus")) Then .Estatus = Row("Estatus")
                End With
            End If
            ' The entity is returned even when most columns were DBNull, so a non-Nothing result
            ' does not mean the row was complete.
            Return iDocumentosCanceladosInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Fetches one live record by its positive NUM_DOC. When nothing matches, it returns a fresh,
    ''' unfilled entity rather than Nothing. For example, after Delete(5) the stored value is -5:
    ''' GetEntityObject(5) then finds no row, and GetEntityObject(-5) is excluded by NUM_DOC &gt; 0,
    ''' so both yield an empty entity.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer) As EntityObjects.CLS_iCicloDocumentosCanceladosInfo
        Try
            ' Id is an Integer, so it is formatted into the SQL text as a plain number.
            Dim iDocumentosCanceladosTable As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), Me.ConnectionString)
            Dim iDocumentosCanceladosInfo As New EntityObjects.CLS_iCicloDocumentosCanceladosInfo()
            If iDocumentosCanceladosTable IsNot Nothing AndAlso iDocumentosCanceladosTable.Rows.Count > 0 Then
                ' If several rows share the same NUM_DOC, only the first is used.
                iDocumentosCanceladosInfo = GetEntityObject(iDocumentosCanceladosTable.Rows(0))
            End If
            Return iDocumentosCanceladosInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds a list of column, value and field-type entries and hands it to InsertinBook together
    ''' with the book name. The entity's Id is not in the list. Whatever InsertinBook returns is
    ''' passed back to the caller as NewId.
    ''' </summary>
    Public Function Insert(ByVal iDocumentosCanceladosInfo As EntityObjects.CLS_iCicloDocumentosCanceladosInfo) As Integer
        Try
            If (iDocumentosCanceladosInfo IsNot Nothing) Then

                ' Each CLS_FieldValues pairs a column name with the entity's value and tags it as
                ' TextType, NumberType, OptionType or DateType.
                Dim FieldList As New List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)

                With iDocumentosCanceladosInfo
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("UsuarioFirmante", .UsuarioFirmante, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("BookId", .BookId, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.NumberType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.NumberType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Visto", .Visto, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    ' A date column is added only when its year is after 1900. A FechaVista whose
                    ' year is 1 (the DateTime default) or 1900 is left out of the list, while one
                    ' in year 1901 is sent.
                    If .FechaVista.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaVista", .FechaVista, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Firmado", .Firmado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    If .FechaFirma.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaFirma", .FechaFirma, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaSuperior", .FirmaSuperior, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaMancomunada", .FirmaMancomunada, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Descartado", .Descartado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    If .FechaDescartado.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaDescartado", .FechaDescartado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Devolvolucion", .Devolvolucion, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    If .FechaDevolucion.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaDevolucion", .FechaDevolucion, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Cancelado", .Cancelado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    If .FechaCancelado.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaCancelado", .FechaCancelado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("OrdenEntrega", .OrdenEntrega, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.NumberType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Finalizado", .Finalizado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Estatus", .Estatus, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.NumberType))
                End With

                ' The book name, not HeaderTableName, selects the target. The third argument is
                ' passed as Nothing.
                Dim NewId = MINETRA.CoreFoundation.eBOOK.DataLayer.Functions.InsertinBook(Me.BookName, FieldList, Nothing, Me.ConnectionString)

                Return NewId

            Else
                ' A Nothing entity ends up here, and the Catch rethrows it with the Insert prefix.
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosDAL.Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Sends the same field list as Insert, with the same date filtering, plus the entity's Id to
    ''' pick the row. The value UpdateinBook returns is passed back unchanged. Because skipped dates
    ''' are absent from the list, this call does not write those columns.
    ''' </summary>
    Public Function Update(ByVal iDocumentosCanceladosInfo As EntityObjects.CLS_iCicloDocumentosCanceladosInfo) As Integer
        Try
            If (iDocumentosCanceladosInfo IsNot Nothing) Then

                Dim FieldList As New List(Of MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues)

                With iDocumentosCanceladosInfo
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("UsuarioFirmante", .UsuarioFirmante, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("BookId", .BookId, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.NumberType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.NumberType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Visto", .Visto, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    ' Same year-after-1900 rule as Insert, so a date reset to its default cannot
                    ' be written through this method.
                    If .FechaVista.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaVista", .FechaVista, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Firmado", .Firmado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    If .FechaFirma.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaFirma", .FechaFirma, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaSuperior", .FirmaSuperior, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaMancomunada", .FirmaMancomunada, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Descartado", .Descartado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    If .FechaDescartado.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaDescartado", .FechaDescartado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Devolvolucion", .Devolvolucion, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    If .FechaDevolucion.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaDevolucion", .FechaDevolucion, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Cancelado", .Cancelado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    If .FechaCancelado.Year > 1900 Then
                        FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaCancelado", .FechaCancelado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateType))
                    End If
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("OrdenEntrega", .OrdenEntrega, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.NumberType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.TextType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Finalizado", .Finalizado, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.OptionType))
                    FieldList.Add(New MINETRA.CoreFoundation.Common.DataLayer.CLS_FieldValues("Estatus", .Estatus, MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.NumberType))
                End With

                ' The Id comes from the entity and is normally filled from Num_Doc by
                ' GetEntityObject. An entity built by hand without setting Id passes that unset
                ' value here.
                Dim NewId = MINETRA.CoreFoundation.eBOOK.DataLayer.Functions.UpdateinBook(Me.BookName, FieldList, Nothing, iDocumentosCanceladosInfo.Id, Me.ConnectionString)

                Return NewId

            Else
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosDAL.Update: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Soft-deletes by negating NUM_DOC instead of removing the row, which hides the record from
    ''' both querying reads. The return value is the number of rows the UPDATE touched.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer) As Integer
        Try
            ' SELECT @@RowCount, run right after the UPDATE, yields the count, and ExecuteScalar
            ' returns it. Delete(5) on a live record turns 5 into -5 and returns 1. A second
            ' Delete(5) matches nothing and returns 0, while Delete(-5) matches the hidden row and
            ' makes it 5 again.
            Return PROCNASA.DataAccess.SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosDAL.Delete: {0}", ex.Message))
        End Try
    End Function

#End Region

End Class
End Namespace
