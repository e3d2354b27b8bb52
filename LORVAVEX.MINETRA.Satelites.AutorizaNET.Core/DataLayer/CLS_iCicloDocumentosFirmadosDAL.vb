' Reads and writes rows of the signed-documents book for signing cycles, building SQL text by hand
' and running it through SqlHelper against ConnectionString. The constructor resolves the physical
' table for the book named BookName into HeaderTableName. The read, soft-delete and finalize
' methods query that table, and any of them given a NewBookName first replaces HeaderTableName for
' that call and every later call on the same instance. Rows become
' CLS_iCicloDocumentosFirmadosInfo objects through GetEntityObject(DataRow), which the keyed
' lookups and the list method reuse. Insert and Update instead pass a field list to the eBook
' layer by book name, while LoadDigitalDocumentsDF and ScriptsDocumentosFirmados join signed rows
' with document, station and group tables for display.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports System.Data
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace DataLayer

    ''' <summary>
    ''' Data access for signature records. Rows whose NUM_DOC is zero or negative are treated as
    ''' deleted, and every SELECT here filters them out with NUM_DOC &gt; 0. Every method catches
    ''' its own exceptions and rethrows a new Exception whose message is the class and method name
    ''' followed by the original message. The original exception is not attached as InnerException,
    ''' so only its text reaches the caller.
    ''' </summary>
    Public Class CLS_iCicloDocumentosFirmadosDAL

        ''' <summary>
        ''' Logical book name, not a table name. CLS_MAESTRA.GetHeaderTableName turns it into the
        ''' physical table. The same constant is used as the prefix of per-cycle books: for cycle
        ''' key "C01" the name becomes iCicloDocumentosFirmados_C01, both in LoadDigitalDocumentsDF
        ''' and in the script built by ScriptsDocumentosFirmados.
        ''' </summary>
        Public Const m_BookNamePrefix As String = "iCicloDocumentosFirmados"
        ''' <summary>
        ''' Physical table name used in the FROM and UPDATE clauses. It stays empty unless the
        ''' constructor finds a system connection string or a caller assigns it. It is public and
        ''' mutable, and any method that receives a non-empty NewBookName overwrites it, so a reused
        ''' instance keeps pointing at the last book resolved.
        ''' </summary>
        Public HeaderTableName As String = String.Empty

        Private m_ConnectionString As String

        ''' <summary>
        ''' Used by every SqlHelper call and by InsertinBook and UpdateinBook. Setting it later does
        ''' not re-resolve HeaderTableName, which is only looked up in the constructor or through
        ''' NewBookName.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal Value As String)
                m_ConnectionString = Value
            End Set
        End Property

        ''' <summary>
        ''' Shared view of the constant. Insert and Update pass it to the eBook layer whenever their
        ''' NewBookName argument is empty.
        ''' </summary>
        Public Shared ReadOnly Property BookName() As String
            Get
                Return m_BookNamePrefix
            End Get
        End Property


        ''' <summary>
        ''' Configures the instance from the global configuration when it is available. Otherwise
        ''' ConnectionString and HeaderTableName are left for the caller to set before any query
        ''' runs.
        ''' </summary>
        Public Sub New()
            If [GLOBAL].CONFIG IsNot Nothing Then
                ' Both values are set only when a system connection string exists. The table
                ' lookup is done inside this branch, so it runs only after a connection string is
                ' known.
                If Not String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then
                    ConnectionString = [GLOBAL].CONFIG.SystemConnectionString
                    Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
                    ' Maps the logical book name to the table whose rows this class reads, for
                    ' example the header table registered for iCicloDocumentosFirmados.
                    HeaderTableName = objBusiness.GetHeaderTableName(CLS_iCicloDocumentosFirmadosDAL.BookName)
                End If

            End If
        End Sub

        ''' <summary>
        ''' Duplica las comillas simples de un valor de texto que se inserta en una sentencia SQL
        ''' </summary>
        Private Shared Function EscapeSql(ByVal Value As String) As String
            ' Nothing passes through unchanged. When String.Format later renders it, it becomes an
            ' empty string, so the filter compares against ''.
            If Value Is Nothing Then Return Value
            ' A value such as O'Brien becomes O''Brien. The single quote then stays inside the
            ' quoted SQL literal instead of ending it. Integers in this class are formatted
            ' unquoted and do not pass through here.
            Return Value.Replace("'", "''")
        End Function

        ''' <summary>
        ''' Returns every live row of HeaderTableName as a raw DataTable, without mapping to entity
        ''' objects.
        ''' </summary>
        Public Function GetEntityObject() As DataTable
            Try
                Dim Sql As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName)
                Dim dtDatos As DataTable = SqlHelper.ExecuteDatatable(Sql, Me.ConnectionString)
                ' An empty result returns Nothing, not an empty table, so callers must test for
                ' Nothing before reading Rows.
                If dtDatos IsNot Nothing AndAlso dtDatos.Rows.Count > 0 Then
                    Return dtDatos
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ' This wrapping pattern repeats in every method. The new message prefixes the
                ' class and method name, and the original stack trace is not carried along.
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' FUNCION PARA TRAER DE UN REGISTRO
        ''' </summary>
        ''' <param name="Row">objeto de CLS_iCicloDocumentosFirmadosInfo para volcar el contenido del DataRow</param>
        ''' <returns>CLS_iCicloDocumentosFirmadosInfo</returns>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloDocumentosFirmadosInfo
            ' Maps one row into a new entity. The keyed lookups and
            ' GetListEntityObjectDPByCyCleAndStation all go through this method, so any new column
            ' must be added here to be read back.
            Try
                ' A missing row throws here. The Catch below wraps it, so the caller sees the
                ' message prefixed with the class and method name.
                If Row Is Nothing Then
                    Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                Else
                    Dim objEntidad As New CLS_iCicloDocumentosFirmadosInfo

                    If Not Row Is Nothing Then
                        With objEntidad
                            ' Each column is read by name. A column absent from the row throws
                            ' ArgumentException from the DataRow indexer, while a DBNull value
                            ' leaves the property at its default. NUM_DOC becomes the entity Id,
                            ' which Update later uses to find the row again.
                            If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")
                            ' Values arrive as Object and are converted on assignment. A column
                            ' whose type does not fit the property throws, and the Catch below
                            ' wraps that error.
                            If Not IsDBNull(Row("FechaEntrega")) Then .FechaEntrega = Row("FechaEntrega")
                            If Not IsDBNull(Row("Iniciales")) Then .Iniciales = Row("Iniciales")
                            If Not IsDBNull(Row("BookId")) Then .BookId = Row("BookId")
                            If Not IsDBNull(Row("DocumentoId")) Then .DocumentoId = Row("DocumentoId")
                            If Not IsDBNull(Row("ClaveCicloEstacion")) Then .ClaveCicloEstacion = Row("ClaveCicloEstacion")
                            If Not IsDBNull(Row("ClaveGrupo")) Then .ClaveGrupo = Row("ClaveGrupo")
                            If Not IsDBNull(Row("ClaveEstacion")) Then .ClaveEstacion = Row("ClaveEstacion")
                            If Not IsDBNull(Row("OrdenEntrega")) Then .OrdenEntrega = Row("OrdenEntrega")
                            If Not IsDBNull(Row("Visto")) Then .Visto = Row("Visto")
                            If Not IsDBNull(Row("FechaVista")) Then .FechaVista = Row("FechaVista")
                            If Not IsDBNull(Row("Firmado")) Then .Firmado = Row("Firmado")
                            If Not IsDBNull(Row("FechaFirma")) Then .FechaFirma = Row("FechaFirma")
                            ' The signature text is copied exactly as stored. This method neither
                            ' decrypts nor checks it.
                            If Not IsDBNull(Row("FirmaEncriptada")) Then .FirmaEncriptada = Row("FirmaEncriptada")
                            If Not IsDBNull(Row("FirmaSuperior")) Then .FirmaSuperior = Row("FirmaSuperior")
                            If Not IsDBNull(Row("FirmaMancomunada")) Then .FirmaMancomunada = Row("FirmaMancomunada")
                            If Not IsDBNull(Row("ComentarioFirma")) Then .ComentarioFirma = Row("ComentarioFirma")
                            ' Estatus holds the integer code of
                            ' CLS_EnumInfo.EstatusDocumentoDigital. The status lookups compare it
                            ' with CInt of the enum.
                            If Not IsDBNull(Row("Estatus")) Then .Estatus = Row("Estatus")
                            If Not IsDBNull(Row("Finalizado")) Then .Finalizado = Row("Finalizado")

                        End With

                    End If

                    ' The object is returned even if every column was DBNull, so a row with all
                    ' nulls gives an entity holding default values.
                    Return objEntidad

                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' FUNCION PARA TRAER UN REGISTRO DE ACUERDO A UN ID
        ''' </summary>
        ''' <param name="Id">identificador del registro a buscar</param>
        ''' <returns>objeto CLS_iCicloDocumentosFirmadosInfo</returns>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloDocumentosFirmadosInfo
            ' Looks up one live row by NUM_DOC. A soft-deleted row has a negated NUM_DOC, so
            ' asking for 15 after Delete(15) finds nothing, because the stored value is -15.
            Try
                ' Id is an Integer and is formatted directly into the SQL. The extra NUM_DOC > 0
                ' test excludes zero and negative Ids even when a row has that exact value.
                Dim Sql As String = String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", Me.HeaderTableName, Id)
                Dim dtDatos As DataTable = SqlHelper.ExecuteDatatable(Sql, Me.ConnectionString)
                ' Starts from an empty entity. When no row matches, the caller gets this object
                ' with default values instead of Nothing, so the Id has to be checked to tell a
                ' miss from a hit.
                Dim objNotificacion As New CLS_iCicloDocumentosFirmadosInfo

                If dtDatos IsNot Nothing AndAlso dtDatos.Rows.Count > 0 Then
                    ' Only the first row is mapped. If several rows share the NUM_DOC, the others
                    ' are ignored.
                    objNotificacion = GetEntityObject(dtDatos.Rows(0))
                End If

                Return objNotificacion

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Obtener un objeto entidad de acuerdo a la estructura y registro de iCicloDocumentosFirmadosInfo
        ''' </summary>
        ''' <returns>iCicloDocumentosFirmadosInfo</returns>
        Public Function GetEntityObject(ByVal ClaveCiclo As String,
                                        ByVal ClaveEstacion As String,
                                        ByVal ClaveGrupo As String,
                                        ByVal BookId As Integer,
                                        ByVal DocumentoId As Integer,
                                        ByVal Iniciales As String,
                                        ByVal Estado As CLS_EnumInfo.EstatusDocumentoDigital,
                                        Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosFirmadosInfo
            ' Finds the single signature entry of one signer for one document in one cycle,
            ' station and group, limited to one status. Unlike the lookup by Id, this overload
            ' returns Nothing when nothing matches.
            Try
                Dim SBSql As New Text.StringBuilder
                Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim objEntidad As New CLS_iCicloDocumentosFirmadosInfo

                ' A non-empty NewBookName resolves a different table and stores it in
                ' HeaderTableName. This changes the table used by every later call on this
                ' instance, not just this one.
                If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objBusiness.GetHeaderTableName(NewBookName)

                SBSql.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC >0", Me.HeaderTableName))
                ' Column names come from the Columnas enum through ToString, so renaming an enum
                ' member changes the SQL column name. Text keys are quoted and escaped. Note that
                ' the ClaveCiclo argument is matched against the ClaveCicloEstacion column.
                SBSql.AppendLine(String.Format("AND {0} = '{1}' AND {2} = '{3}'", CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveCicloEstacion.ToString, EscapeSql(ClaveCiclo), _
                                                                                  CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveEstacion.ToString, EscapeSql(ClaveEstacion)))
                SBSql.AppendLine(String.Format("AND {0} = '{1}' AND {2} = '{3}'", CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveGrupo.ToString, EscapeSql(ClaveGrupo), _
                                                                                  CLS_iCicloDocumentosFirmadosInfo.Columnas.Iniciales.ToString, EscapeSql(Iniciales)))
                ' DocumentoId and BookId are written unquoted. Estado is written as its integer
                ' value: for example, a status whose enum value is 2 gives Estatus = 2.
                SBSql.AppendLine(String.Format("AND {0} ={1} AND {2} = {3} And Estatus = {4}", CLS_iCicloDocumentosFirmadosInfo.Columnas.DocumentoId.ToString, DocumentoId, _
                                                                                       CLS_iCicloDocumentosFirmadosInfo.Columnas.BookId.ToString, BookId, CInt(Estado)))


                Dim dtUserRoles As DataTable = SqlHelper.ExecuteDatatable(SBSql.ToString, Me.ConnectionString)

                If dtUserRoles IsNot Nothing AndAlso dtUserRoles.Rows.Count > 0 Then
                    ' Only the first row is mapped, even if the filters match more than one entry.
                    objEntidad = Me.GetEntityObject(dtUserRoles.Rows(0))
                    Return objEntidad
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Lists the distinct book and document pairs that have at least one signed, live entry for
        ''' a cycle and station. The result is a raw DataTable, and the cycle and station keys are
        ''' echoed back as constant columns.
        ''' </summary>
        Public Function GetListEntityObjectDPSingle(ByVal ClaveCiclo As String,
                                                    ByVal ClaveEstacion As String,
                                                    Optional ByVal NewBookName As String = "") As DataTable
            Try
                Dim SBSql As New Text.StringBuilder
                Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim listaObjetos As New List(Of CLS_iCicloDocumentosPendientesInfo)

                ' Same NewBookName rule as the other queries: HeaderTableName is replaced and
                ' stays replaced for later calls.
                If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objBusiness.GetHeaderTableName(NewBookName)

                SBSql.AppendLine(String.Format("SELECT  DISTINCT {0},", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.BookId.ToString))

                ' The text opens a SQL block comment after the literal 0, and the next line closes
                ' it after COUNT(...). As a result, the Firmas column is always the constant 0,
                ' not a count.
                SBSql.AppendLine(String.Format("{0},0 /*", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.DocumentoId.ToString))

                ' The escaped cycle and station keys are emitted as quoted literals, so every
                ' returned row carries the same ClaveCiclo and ClaveEstacion values that were
                ' passed in.
                SBSql.AppendLine(String.Format("COUNT({0})*/ as 'Firmas' ,'{1}'  as ClaveCiclo, '{2}' as ClaveEstacion", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.DocumentoId.ToString, _
                                               EscapeSql(ClaveCiclo), EscapeSql(ClaveEstacion)))
                SBSql.AppendLine(String.Format("FROM {0} WHERE NUM_DOC > 0", Me.HeaderTableName))
                SBSql.AppendLine(String.Format("AND {0} ='{1}' ", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveCicloEstacion.ToString, EscapeSql(ClaveCiclo)))
                SBSql.AppendLine(String.Format("AND {0} = '{1}' ", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveEstacion.ToString, EscapeSql(ClaveEstacion)))
                ' ISNULL makes a NULL Firmado count as unsigned, so only rows explicitly marked 1
                ' are included.
                SBSql.AppendLine(String.Format("AND ISNULL({0},0) = 1 ", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.Firmado.ToString))
                SBSql.AppendLine(String.Format("GROUP BY {0}, {1} ", CLS_iCicloDocumentosFirmadosInfo.Columnas.BookId.ToString, _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.DocumentoId.ToString))
                ' COUNT of a column skips NULLs. A group whose DocumentoId is NULL therefore has a
                ' count of 0 and is dropped, while every other group has at least one row and is
                ' kept.
                SBSql.AppendLine(String.Format("HAVING COUNT( {0}) >0", CLS_iCicloDocumentosFirmadosInfo.Columnas.DocumentoId.ToString))

                Dim dtDocumentos As DataTable = SqlHelper.ExecuteDatatable(SBSql.ToString, Me.ConnectionString)

                ' An empty result returns Nothing rather than an empty table.
                If dtDocumentos IsNot Nothing AndAlso dtDocumentos.Rows.Count > 0 Then
                    Return dtDocumentos
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.GetListEntityObjectDPSingle: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Obtener la lista de registros firmados y no finalizados de un ciclo y una estación
        ''' </summary>
        ''' <returns>List(Of iCicloDocumentosFirmadosInfo)</returns>
        Public Function GetListEntityObjectDPByCyCleAndStation(ByVal ClaveCiclo As String,
                                                               ByVal ClaveEstacion As String,
                                                               Optional ByVal NewBookName As String = "") As List(Of CLS_iCicloDocumentosFirmadosInfo)
            ' Loads every live entry of a cycle and station that is signed and not yet finalized,
            ' mapping each row through GetEntityObject(DataRow).
            Try
                Dim sbSql As New Text.StringBuilder
                Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim listaObjetos As New List(Of CLS_iCicloDocumentosFirmadosInfo)

                ' A non-empty NewBookName replaces HeaderTableName for this call and all later
                ' ones.
                If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objBusiness.GetHeaderTableName(NewBookName)
                sbSql.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0  AND ", Me.HeaderTableName))

                sbSql.AppendLine(String.Format("{0} ='{1}' ", _
                                                     CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveCicloEstacion.ToString, EscapeSql(ClaveCiclo)))
                sbSql.AppendLine(String.Format("AND {0} = '{1}' ", _
                                                     CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveEstacion.ToString, EscapeSql(ClaveEstacion)))
                ' A NULL Firmado counts as 0 and is excluded. A NULL Finalizado also counts as 0
                ' and is included, so unfinalized covers both 0 and NULL.
                sbSql.AppendLine(String.Format("AND ISNULL({0},0) = 1", _
                                                         CLS_iCicloDocumentosFirmadosInfo.Columnas.Firmado.ToString))
                sbSql.AppendLine(String.Format("AND ISNULL({0},0)=0", CLS_iCicloDocumentosFirmadosInfo.Columnas.Finalizado.ToString))

                Dim dtDocumentos As DataTable = SqlHelper.ExecuteDatatable(sbSql.ToString, Me.ConnectionString)

                ' When no rows match, the method returns Nothing instead of an empty list, so
                ' callers must test for Nothing before iterating.
                If dtDocumentos IsNot Nothing AndAlso dtDocumentos.Rows.Count > 0 Then
                    For Each row As DataRow In dtDocumentos.Rows
                        ' A failure mapping any row aborts the whole list, and the Catch below
                        ' wraps the error.
                        listaObjetos.Add(Me.GetEntityObject(row))
                    Next
                    Return listaObjetos
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.GetListEntityObjectDPByCyCleAndStation: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' INSERTAR
        ''' </summary>
        ''' <param name="iDocumentosFirmadosInfo">objeto con la estructura y datos a insertar</param>
        ''' <param name="NewBookName">Nommbre del bloque nuevo: actualmente al definir un nombre preferentemente para crear un nuevo bloque</param>
        ''' <returns>identificador del registro insertado</returns>
        Public Function Insert(ByVal iDocumentosFirmadosInfo As CLS_iCicloDocumentosFirmadosInfo, Optional NewBookName As String = "") As Integer
            ' Builds the column and value list for a new entry and hands it to the eBook layer,
            ' which writes to the book by name. HeaderTableName is neither used nor changed here.
            Try
                ' A Nothing argument throws, and the Catch rewraps the error with the Insert
                ' prefix.
                If iDocumentosFirmadosInfo IsNot Nothing Then
                    Dim lstFieldValues As New List(Of CoreFoundation.Common.DataLayer.CLS_FieldValues)
                    With iDocumentosFirmadosInfo
                        ' A date whose year is 1900 or earlier is left out of the list. For
                        ' example, an unset DateTime (year 1) is never sent, and whatever the
                        ' insert routine does for missing fields applies to FechaEntrega. The same
                        ' rule applies to FechaVista and FechaFirma.
                        If .FechaEntrega.Year > 1900 Then lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaEntrega", .FechaEntrega, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.FECHA))
                        ' The FieldType passed with each value tells the eBook layer how to format
                        ' it: TEXTO for strings, DECIMAL for numeric ids and codes, LOGICO for
                        ' flags and FECHA for dates.
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("BookId", .BookId, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.DECIMAL))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.DECIMAL))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("OrdenEntrega", .OrdenEntrega, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.DECIMAL))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Visto", .Visto, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                        If .FechaVista.Year > 1900 Then lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaVista", .FechaVista, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.FECHA))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Firmado", .Firmado, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                        If .FechaFirma.Year > 1900 Then lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaFirma", .FechaFirma, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.FECHA))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaSuperior", .FirmaSuperior, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaMancomunada", .FirmaMancomunada, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ComentarioFirma", .ComentarioFirma, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        ' Estatus is sent as a DECIMAL field. It is the integer code that the
                        ' status lookups later compare against CInt of the enum.
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Estatus", .Estatus, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.DECIMAL))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Finalizado", .Finalizado, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                    End With

                    ' With no NewBookName, the entry goes to BookName. The third argument is
                    ' omitted so it takes its default. The Integer returned by InsertinBook is
                    ' passed straight back to the caller.
                    Return CoreFoundation.eBOOK.DataLayer.Functions.InsertinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), lstFieldValues,, ConnectionString)

                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.Insert: {0}", ex.Message))
            End Try

        End Function

        ''' <summary>
        ''' MODIFICAR
        ''' </summary>
        ''' <param name="iDocumentosFirmadosInfo">objeto con la estructura y datos a modificar</param>
        ''' <param name="NewBookName">Nommbre del bloque nuevo: actualmente al definir un nombre preferentemente para crear un nuevo bloque</param>
        ''' <returns>identificador del registro modificado</returns>
        Public Function Update(ByVal iDocumentosFirmadosInfo As CLS_iCicloDocumentosFirmadosInfo, Optional NewBookName As String = "") As Integer
            ' Sends the same field list as Insert, this time keyed by the entity Id. The entity is
            ' expected to come from a lookup, so that Id holds the row's NUM_DOC.
            Try
                If iDocumentosFirmadosInfo IsNot Nothing Then
                    Dim lstFieldValues As New List(Of CoreFoundation.Common.DataLayer.CLS_FieldValues)
                    With iDocumentosFirmadosInfo
                        ' Dates with a year of 1900 or earlier are not in the list passed to
                        ' UpdateinBook. Clearing a date by setting it to an empty DateTime
                        ' therefore does not reach the field list.
                        If .FechaEntrega.Year > 1900 Then lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaEntrega", .FechaEntrega, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.FECHA))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("BookId", .BookId, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.DECIMAL))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.DECIMAL))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("OrdenEntrega", .OrdenEntrega, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.DECIMAL))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Visto", .Visto, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                        If .FechaVista.Year > 1900 Then lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaVista", .FechaVista, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.FECHA))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Firmado", .Firmado, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                        If .FechaFirma.Year > 1900 Then lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaFirma", .FechaFirma, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.FECHA))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaSuperior", .FirmaSuperior, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FirmaMancomunada", .FirmaMancomunada, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ComentarioFirma", .ComentarioFirma, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.TEXTO))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Estatus", .Estatus, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.DECIMAL))
                        lstFieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Finalizado", .Finalizado, CoreFoundation.eBook.DataLayer.ModEnums.FieldType.LOGICO))
                    End With

                    ' The Id passed here selects the row. An entity built from a lookup that
                    ' missed has the default Id, and no specific existing row is named.
                    Return CoreFoundation.eBOOK.DataLayer.Functions.UpdateinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), lstFieldValues,, iDocumentosFirmadosInfo.Id, ConnectionString)
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.Update: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' ELIMINAR
        ''' </summary>
        ''' <param name="Id">identificador del registro a eliminar</param>
        ''' <param name="NewBookName">Nommbre del bloque nuevo: actualmente al definir un nombre preferentemente para crear un nuevo bloque</param>
        ''' <returns>identificador del registro eliminado</returns>
        Public Function Delete(ByVal Id As Integer, Optional NewBookName As String = "") As Integer
            ' Soft-deletes a row by negating its NUM_DOC, for example 15 becomes -15. Because
            ' every read filters NUM_DOC > 0, the row disappears from all lookups while its data
            ' stays in the table.
            Try
                Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim listaObjetos As New List(Of CLS_iCicloDocumentosFirmadosInfo)

                ' A non-empty NewBookName replaces HeaderTableName before the UPDATE, and the new
                ' value persists for later calls on this instance.
                If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objBusiness.GetHeaderTableName(NewBookName)

                ' SELECT @@RowCount returns the number of rows negated: 1 for one match and 0 when
                ' nothing has that NUM_DOC, which includes a row already deleted. This count is
                ' the method's return value.
                Delete = SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), Me.ConnectionString)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.Delete: {0}", ex.Message))
            End Try

        End Function

        Public Function LoadDigitalDocumentsDF(ByVal ClaveCiclo As String, _
                                                    ByVal BookInfo As CLS_BookInfo, _
                                                    ByVal ListFieldInfo As List(Of CLS_iCIcloFieldsBookDD_Info), _
                                                    ByVal Supervisor As Boolean) As DataTable
            ' Builds the grid of signed, unfinalized entries for one cycle. Each entry is joined
            ' to its source document row for the chosen display fields, to its station for the
            ' station name, and to its signing group for the group name.
            Try

                Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim objFuncionesDAl As New Funciones.CLS_FuncionesDAL
                Dim sbSql As New Text.StringBuilder
                Dim CamposDD As String = ""
                ' The signed rows for a cycle live in a per-cycle book. For cycle "C01" the lookup
                ' is for iCicloDocumentosFirmados_C01, independent of HeaderTableName.
                Dim BookNameFirmados As String = objBusiness.GetHeaderTableName(String.Format("{0}_{1}", CLS_iCicloDocumentosFirmadosDAL.m_BookNamePrefix, ClaveCiclo))
                Dim BookNameEstaciones As String = objBusiness.GetHeaderTableName("iCicloConfigEstaciones")
                Dim BookNameGrupos As String = objBusiness.GetHeaderTableName("iCicloConfigGruposFirmantes")

                ' With no field definitions at all, no query runs and Nothing is returned.
                If ListFieldInfo IsNot Nothing AndAlso ListFieldInfo.Count > 0 Then

                    For Each FieldInfo As CLS_iCIcloFieldsBookDD_Info In ListFieldInfo
                        If Not FieldInfo.Titulo Then
                            ' Each non-title field becomes a document column aliased by its
                            ' description. For example, NombreBD Monto with Descripcion Importe
                            ' adds "t2.Monto As [Importe] , ".
                            CamposDD = String.Format("{0}t2.{1} As [{2}] , ", CamposDD, FieldInfo.NombreBD, FieldInfo.Descripcion)
                        End If
                    Next

                    ' This strips the trailing ", " left by the loop. If every field is a title,
                    ' CamposDD is empty and no document columns are added.
                    If CamposDD.Length > 0 Then CamposDD = CamposDD.Substring(0, CamposDD.Length - 2)

                    sbSql.AppendLine("select t1.NUM_DOC As Folio, t1.FechaEntrega, ")

                    ' Only supervisors get the Firmante column. The non-supervisor query is
                    ' already limited to the current user's own entries.
                    If Supervisor Then sbSql.AppendLine(String.Format("t1.{0} as Firmante, ", _
                                                                      CLS_iCicloDocumentosFirmadosInfo.Columnas.Iniciales.ToString))

                    sbSql.AppendLine("t1.BookId , t1.DocumentoId,t1.ClaveCicloEstacion , t1.ClaveEstacion,E.Nombre  as Estacion, t1.ClaveGrupo, G.Nombre as Grupo, ")

                    ' The document columns are placed before the status CASE and carry their own
                    ' trailing comma, so the column list stays valid whether or not CamposDD is
                    ' empty.
                    If CamposDD.Length > 0 Then sbSql.AppendLine(String.Format("{0},", CamposDD))

                    ' Each code is paired with the text of its enum member. Any other status shows as
                    ' an empty string.
                    sbSql.AppendLine(String.Format("case when t1.Estatus= {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)))
                    sbSql.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnProceso), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnProceso)))
                    sbSql.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Firmado), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
                    sbSql.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Cancelado), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Cancelado)))
                    sbSql.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma)))
                    sbSql.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma)))
                    sbSql.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                    sbSql.AppendLine("else '' end as Estatus,")

                    ' The columns from here down to the FirmaMancomunada alias end without a
                    ' trailing comma, so the FROM clause must follow directly after them.
                    sbSql.AppendLine(String.Format("t1.{0} , t1.{1},", _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.Visto.ToString, _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.FechaVista.ToString))
                    sbSql.AppendLine(String.Format("t1.{0} , t1.{1}, t1.{2},", _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.Firmado.ToString, _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.FechaFirma.ToString, _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.ComentarioFirma.ToString))
                    ' NULL flags are shown as 0 and keep their column names as aliases, so the
                    ' grid reads FirmaSuperior and FirmaMancomunada as 0 or 1 rather than as NULL.
                    sbSql.AppendLine(String.Format("isnull(t1.{0},0) as {1}, isnull(t1.{2},0) as {3}", _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.FirmaSuperior.ToString, _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.FirmaSuperior.ToString, _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.FirmaMancomunada.ToString, _
                                                   CLS_iCicloDocumentosFirmadosInfo.Columnas.FirmaMancomunada.ToString))
                    sbSql.AppendLine(String.Format("from {0} t1 ", BookNameFirmados))
                    ' The source document is matched by its book key CVE_BLOQ and its NUM_DOC,
                    ' taken from the entry's BookId and DocumentoId, in the table of the BookInfo
                    ' passed in.
                    sbSql.AppendLine(String.Format("left outer join {0} t2 on t2.CVE_BLOQ = t1.BookId and t2.NUM_DOC = t1.DocumentoId ", _
                                                    BookInfo.HeaderTableName))
                    ' COLLATE DATABASE_DEFAULT puts both sides of the text comparison under the
                    ' same collation. Without it, SQL Server raises a collation conflict when the
                    ' two columns were created with different collations.
                    sbSql.AppendLine(String.Format("left outer join {0} E on E.Clave COLLATE DATABASE_DEFAULT = t1.ClaveEstacion COLLATE DATABASE_DEFAULT " & _
                                                   "and E.ClaveCicloEstacion COLLATE DATABASE_DEFAULT = t1.ClaveCicloEstacion COLLATE DATABASE_DEFAULT", BookNameEstaciones))
                    ' The group is found through the station's own keys plus the entry's group
                    ' key, so an entry with no matching station cannot match a group either.
                    sbSql.AppendLine(String.Format("left outer join {0} G on G.ClaveCiclo = E.ClaveCicloEstacion and G.ClaveEstacion = E.Clave and G.ClaveGrupo =t1.ClaveGrupo ", BookNameGrupos))
                    ' Requiring NUM_DOC > 0 on t2, E and G rejects the NULLs produced by unmatched
                    ' outer joins. In effect, only entries with a live document, a live station
                    ' and a live group are returned.
                    sbSql.AppendLine("where t1.NUM_DOC >0  and isnull(t1.Finalizado,0)=0 and t2.NUM_DOC >0 and E.NUM_DOC  >0 and G.NUM_DOC >0")

                    ' Non-supervisors see only rows whose Iniciales match the current global user,
                    ' with the escaped initials quoted in the SQL. Both branches keep only the
                    ' Firmado status, so the CASE above gives that label for every row returned.
                    If Supervisor = False Then
                        sbSql.AppendLine(String.Format("AND t1.Iniciales='{0}' AND isnull(t1.Finalizado,0)=0 AND ISNULL(t1.ESTATUS,0)= {1} " & _
                                                       "order by t1.NUM_DOC, t1.Estatus", EscapeSql([GLOBAL].gUsuario.Iniciales), CType(CLS_EnumInfo.EstatusDocumentoDigital.Firmado, Integer)))
                    Else
                        sbSql.AppendLine(String.Format("AND isnull(t1.Finalizado,0)=0 AND ISNULL(t1.ESTATUS,0)= {0} order by t1.NUM_DOC, t1.Estatus", CType(CLS_EnumInfo.EstatusDocumentoDigital.Firmado, Integer)))
                    End If

                    ' The DataTable is returned as SqlHelper produces it. Unlike the other
                    ' readers, this method does not turn an empty result into Nothing.
                    Return SqlHelper.ExecuteDatatable(sbSql.ToString, Me.ConnectionString)

                Else
                    Return Nothing
                End If


            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.LoadDigitalDocumentsDF: {0}", ex.Message))
            End Try
        End Function


        Public Function EndSignedDocumentCycle(ByVal ClaveCiclo As String,
                                               ByVal ClaveEstacion As String,
                                               ByVal ClaveGrupo As String,
                                               ByVal DocumentoId As Integer,
                                               ByVal BookId As Integer,
                                               Optional ByVal NewBookName As String = "")
            ' Marks as finalized every live entry of one document in one cycle, station and group,
            ' for all signers at once, since Iniciales is not part of the filter.
            Try
                Dim sbSql As New Text.StringBuilder
                Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim listaObjetos As New List(Of CLS_iCicloDocumentosFirmadosInfo)

                ' A non-empty NewBookName replaces HeaderTableName before the UPDATE, and the
                ' change persists for later calls.
                If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objBusiness.GetHeaderTableName(NewBookName)

                sbSql.AppendLine(String.Format("UPDATE {0} SET Finalizado =1 WHERE NUM_DOC >0", Me.HeaderTableName))

                sbSql.AppendLine(String.Format("AND {0} ='{1}'", _
                                                     CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveCicloEstacion.ToString, EscapeSql(ClaveCiclo)))
                sbSql.AppendLine(String.Format("AND {0} ='{1}' ", _
                                                     CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveEstacion.ToString, EscapeSql(ClaveEstacion)))
                sbSql.AppendLine(String.Format("AND {0} = '{1}'", _
                                                     CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveGrupo.ToString, EscapeSql(ClaveGrupo)))
                ' BookId and DocumentoId are formatted unquoted. Together with the three quoted
                ' keys, they pick out the entries of a single document.
                sbSql.AppendLine(String.Format("AND {0} ={1}", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.BookId.ToString, BookId))
                sbSql.AppendLine(String.Format("AND {0} ={1}", CLS_iCicloDocumentosFirmadosInfo.Columnas.DocumentoId.ToString, DocumentoId))

                ' The statement is an UPDATE with no SELECT, and the method declares no return
                ' type, so the caller receives whatever ExecuteScalar yields for it as an Object.
                Return SqlHelper.ExecuteScalar(sbSql.ToString, Me.ConnectionString)

            Catch ex As Exception
                ' The wrapped message names EndDocumentCycle rather than the method's own name, so
                ' log searches must use that text.
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.EndDocumentCycle: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' obtener el registro de acuerdo a los datos recibidos
        ''' </summary>
        Public Function GetEntityObject(ByVal ClaveCicloEstacion As String, ByVal ClaveEstacion As String, _
                                                ByVal ClaveGrupo As String, ByVal Iniciales As String, _
                                                ByVal DocumentoId As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosFirmadosInfo
            ' Finds one signer's entry for a document in a cycle, station and group, with any
            ' status. Unlike the overload that also filters by status, this one returns an empty
            ' entity, not Nothing, when nothing matches.
            Try
                Dim sbSql As New Text.StringBuilder
                Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()

                ' A non-empty NewBookName replaces HeaderTableName, and the new value stays for
                ' later calls on this instance.
                If Not String.IsNullOrEmpty(NewBookName) Then Me.HeaderTableName = objBusiness.GetHeaderTableName(NewBookName)

                sbSql.AppendLine(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName))

                sbSql.AppendLine(String.Format("AND {0} ='{1}' AND {2} = '{3}'", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveCicloEstacion.ToString, EscapeSql(ClaveCicloEstacion), _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveEstacion.ToString, EscapeSql(ClaveEstacion)))

                ' The group and the initials are quoted and escaped, and DocumentoId is written
                ' unquoted. BookId is not part of this filter, so entries with the same
                ' DocumentoId from different books can match, and only the first is mapped.
                sbSql.AppendLine(String.Format("AND {0} ='{1}' AND {2}  ='{3}' AND {4} = {5}", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.ClaveGrupo.ToString, EscapeSql(ClaveGrupo), _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.Iniciales.ToString, EscapeSql(Iniciales), _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.DocumentoId.ToString, DocumentoId))

                Dim dtIniciales As DataTable = SqlHelper.ExecuteDatatable(sbSql.ToString, Me.ConnectionString)
                ' Starts from an empty entity. When no row is found, the caller receives it with
                ' default values and must check Id to tell a miss from a hit.
                Dim objIniciales As New CLS_iCicloDocumentosFirmadosInfo


                If dtIniciales IsNot Nothing AndAlso dtIniciales.Rows.Count > 0 Then
                    objIniciales = Me.GetEntityObject(dtIniciales.Rows(0))
                End If

                Return objIniciales

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Produces, but does not execute, a T-SQL batch that rebuilds the signed-documents grid
        ''' for a cycle on the server side. The batch resolves table names at run time, assembles
        ''' the field list with a cursor and runs the result through sp_executesql. The text is
        ''' returned as an Object holding a String.
        ''' </summary>
        Public Function ScriptsDocumentosFirmados(ByVal ClaveCiclo As String)
            Try
                Dim objFuncionesDAl As New Funciones.CLS_FuncionesDAL
                Dim sbSql As New Text.StringBuilder
                Dim objBusiness As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                ' These names are resolved in VB. Only BookNameFieldsDD and BookNameCyCle are
                ' written into the batch; the other tables are looked up again inside the script.
                Dim BookNameGruposConfig As String = objBusiness.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
                Dim BookNameEstaciones As String = objBusiness.GetHeaderTableName("iCicloConfigEstaciones")
                Dim BookNameGrupos As String = objBusiness.GetHeaderTableName("iCicloConfigGruposFirmantes")
                Dim BookNameFieldsDD As String = objBusiness.GetHeaderTableName("iCicloFieldsBookDD")
                Dim BookNameCyCle As String = objBusiness.GetHeaderTableName("iCicloAutorizaciones")

                ' The batch reads @INICIALES without declaring it, so it only runs where that name
                ' is already defined, such as a procedure with that parameter.
                ' GetDocumentosFirmados calls a stored procedure and passes a parameter with
                ' exactly that name.
                sbSql.AppendLine("DECLARE @CLAVE_CICLO NVARCHAR(50)")
                sbSql.AppendLine("--DECLARE @INICIALES NVARCHAR(50)")
                sbSql.AppendLine("DECLARE @NOMBRE_SUPERVISOR NVARCHAR(50)")
                sbSql.AppendLine("DECLARE @SUPERVISOR BIT")
                sbSql.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
                sbSql.AppendLine("DECLARE @TITULO BIT")
                sbSql.AppendLine("DECLARE @FILTRO AS NVARCHAR(200)")
                sbSql.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
                sbSql.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
                sbSql.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
                sbSql.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
                sbSql.AppendLine("DECLARE @BOOKESTACIONES NVARCHAR(50)")
                sbSql.AppendLine("DECLARE @BOOKGRUPOS NVARCHAR(50)")

                sbSql.AppendLine("DECLARE @BOOKNAME_FIRMADOS NVARCHAR(50)")
                sbSql.AppendLine("DECLARE @BOOKNAME_DD NVARCHAR(50)")

                sbSql.AppendLine("")
                ' The cycle key is escaped and embedded as a literal. Like the rest of the script,
                ' it is uppercased on return, so matches against CLAVE and CLAVECICLO depend on
                ' the database collation treating case as equal.
                sbSql.AppendLine(String.Format("SET @CLAVE_CICLO='{0}'", EscapeSql(ClaveCiclo)))
                sbSql.AppendLine("--SET @INICIALES ='LORVAVEX'")
                sbSql.AppendLine("SET @SUPERVISOR =0")
                sbSql.AppendLine("SET @NOMBRE =''")
                sbSql.AppendLine("SET @DESCRIPCION =''")
                sbSql.AppendLine("SET @LISTACAMPOS=''")
                sbSql.AppendLine("SET @SQL =''")
                sbSql.AppendLine("SET @BOOKDD=''")
                sbSql.AppendLine("SET @BOOKNAME_FIRMADOS=''")
                sbSql.AppendLine("SET @NOMBRE_SUPERVISOR =''")
                sbSql.AppendLine("")

                ' Reads the cycle's supervisor initials and the logical name of its document book
                ' from the cycle table. If no live row matches, both variables keep their empty
                ' defaults.
                sbSql.AppendLine(String.Format("SELECT @NOMBRE_SUPERVISOR= SUPERVISOR, @BOOKDD= DOCUMENTODIGITAL  FROM {0} WHERE NUM_DOC >0  AND CLAVE =@CLAVE_CICLO", BookNameCyCle))
                sbSql.AppendLine("")

                ' Each SET maps a logical book name to its header table through DBMAESTRA, taking
                ' the first active DBCONF_BLOQ entry. If no entry is found, the variable is NULL,
                ' and concatenating it later makes @SQL NULL as well.
                sbSql.AppendLine("SET @BOOKNAME_DD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ = @BOOKDD AND ESTATUS='A' ))")
                sbSql.AppendLine("SET @BOOKESTACIONES = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGESTACIONES' AND ESTATUS='A' ))")
                sbSql.AppendLine("SET @BOOKGRUPOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGGRUPOSFIRMANTES' AND ESTATUS='A' ))")
                ' The per-cycle signed book is resolved the same way, with the prefix constant
                ' joined to the cycle key. For cycle C01 the lookup is for
                ' iCicloDocumentosFirmados_C01.
                sbSql.AppendLine(String.Format("SET @BOOKNAME_FIRMADOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='{0}_'+ @CLAVE_CICLO AND ESTATUS='A' ))", CLS_iCicloDocumentosFirmadosDAL.m_BookNamePrefix))


                sbSql.AppendLine("")
                ' The caller counts as supervisor only when its initials equal the cycle's
                ' supervisor initials. A NULL on either side leaves @SUPERVISOR at 0.
                sbSql.AppendLine("IF @INICIALES = @NOMBRE_SUPERVISOR BEGIN")
                sbSql.AppendLine(vbTab & " SET @SUPERVISOR =1")
                sbSql.AppendLine("END")

                sbSql.AppendLine("")
                ' The cursor walks the cycle's field definitions. For each non-title field it
                ' appends "T2.name AS [description]", putting a comma before every entry except
                ' the first. For example, two fields A and B described X and Y give "T2.A AS
                ' [X],T2.B AS [Y]".
                sbSql.AppendLine("DECLARE #CAMPOS_CURSOR CURSOR FOR ")
                sbSql.AppendLine("   SELECT NOMBREBD , DESCRIPCION, TITULO")
                sbSql.AppendLine(String.Format("   FROM {0}", BookNameFieldsDD))
                sbSql.AppendLine("    WHERE NUM_DOC >0 AND CLAVECICLO = @CLAVE_CICLO")
                sbSql.AppendLine("    OPEN #CAMPOS_CURSOR")
                sbSql.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO @NOMBRE, @DESCRIPCION, @TITULO")
                sbSql.AppendLine("")
                ' When the cycle has no field definitions, the batch prints a marker. It still
                ' goes on to build and run the query without document columns.
                sbSql.AppendLine("    IF @@FETCH_STATUS <> 0")
                sbSql.AppendLine("        PRINT '<<NONE>>'")
                sbSql.AppendLine("    WHILE @@FETCH_STATUS = 0 ")
                sbSql.AppendLine("    BEGIN ")
                sbSql.AppendLine(vbTab & vbTab & "IF ISNULL(@TITULO,0) =0 BEGIN")
                sbSql.AppendLine(vbTab & vbTab & "    IF @LISTACAMPOS='' BEGIN")
                sbSql.AppendLine(vbTab & vbTab & vbTab & "    SET @LISTACAMPOS= 'T2.' +@NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
                sbSql.AppendLine(vbTab & vbTab & "    END ELSE BEGIN")
                sbSql.AppendLine(vbTab & vbTab & vbTab & "    SET @LISTACAMPOS= @LISTACAMPOS + ',T2.'+ @NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
                sbSql.AppendLine(vbTab & vbTab & "    END")
                sbSql.AppendLine(vbTab & vbTab & "END")
                sbSql.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO  @NOMBRE, @DESCRIPCION, @TITULO ")
                sbSql.AppendLine("    END")
                sbSql.AppendLine("CLOSE #CAMPOS_CURSOR")
                sbSql.AppendLine("DEALLOCATE #CAMPOS_CURSOR")
                sbSql.AppendLine("")

                sbSql.AppendLine("SET @SQL = 'SELECT T1.NUM_DOC AS FOLIO, T1.FECHAENTREGA,'+ CHAR(13)")
                sbSql.AppendLine("IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
                sbSql.AppendLine(vbTab & "SET @SQL = @SQL + 'T1.INICIALES AS FIRMANTE,'+ CHAR(13)")
                sbSql.AppendLine("END")

                sbSql.AppendLine("")
                sbSql.AppendLine("SET @SQL = @SQL + 'T1.BOOKID, T1.DOCUMENTOID,T1.CLAVECICLOESTACION , T1.CLAVEESTACION,E.NOMBRE  AS ESTACION, T1.CLAVEGRUPO, G.NOMBRE AS GRUPO,'+ CHAR(13)")
                sbSql.AppendLine("IF ISNULL(@LISTACAMPOS,'')<>'' BEGIN")
                ' The list is uppercased and followed by a comma so that the CASE column can come
                ' next. When the list is empty, this step is skipped and no comma is added.
                sbSql.AppendLine(vbTab & "SET @SQL = @SQL + UPPER (@LISTACAMPOS +',')")
                sbSql.AppendLine("END")

                ' Inside this VB text, the doubled quotes become single quotes in the dynamic SQL,
                ' so each label ends up as a normal string literal. The script labels only four
                ' statuses, and any other code shows as an empty string.
                sbSql.AppendLine(String.Format("SET @SQL = @SQL + 'CASE WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Firmado), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
                sbSql.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma)))
                sbSql.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma)))
                sbSql.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), objFuncionesDAl.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                sbSql.AppendLine("SET @SQL = @SQL + 'ELSE '''' END AS ESTATUS,'+ CHAR(13)")

                sbSql.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0} , T1.{1},'+ CHAR(13)", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.Visto.ToString, _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.FechaVista.ToString))
                sbSql.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0} , T1.{1}, T1.{2},'+ CHAR(13)", _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.Firmado.ToString, _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.FechaFirma.ToString, _
                                               CLS_iCicloDocumentosFirmadosInfo.Columnas.ComentarioFirma.ToString))
                ' This column group ends without a comma because the FROM clause comes next. The
                ' FirmaSuperior and FirmaMancomunada aliases keep NULL flags displayed as 0.
                sbSql.AppendLine(String.Format("SET @SQL = @SQL + 'ISNULL(T1.{0},0) AS {1}, ISNULL(T1.{2},0) AS {3}'+ CHAR(13)", _
                                                                         CLS_iCicloDocumentosFirmadosInfo.Columnas.FirmaSuperior.ToString, _
                                                                         CLS_iCicloDocumentosFirmadosInfo.Columnas.FirmaSuperior.ToString, _
                                                                         CLS_iCicloDocumentosFirmadosInfo.Columnas.FirmaMancomunada.ToString, _
                                                                         CLS_iCicloDocumentosFirmadosInfo.Columnas.FirmaMancomunada.ToString))
                sbSql.AppendLine("")
                ' CHAR(13) separates the parts of the dynamic statement. Each table name is taken
                ' from the variables resolved above, so a NULL one nulls the whole statement.
                sbSql.AppendLine("SET @SQL = @SQL + 'FROM '+@BOOKNAME_FIRMADOS+' T1 '+ CHAR(13)")
                sbSql.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKNAME_DD+' T2 ON T2.CVE_BLOQ = T1.BOOKID AND T2.NUM_DOC = T1.DOCUMENTOID '+ CHAR(13)")
                sbSql.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKESTACIONES+' E ON E.CLAVE COLLATE DATABASE_DEFAULT = T1.CLAVEESTACION COLLATE DATABASE_DEFAULT AND E.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT = T1.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT'+ CHAR(13)")
                sbSql.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKGRUPOS+' G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE AND G.CLAVEGRUPO =T1.CLAVEGRUPO '+ CHAR(13)")
                ' As in LoadDigitalDocumentsDF, requiring NUM_DOC > 0 on every joined alias drops
                ' entries whose document, station or group is missing or deleted.
                sbSql.AppendLine("SET @SQL = @SQL + 'WHERE T1.NUM_DOC >0  AND T2.NUM_DOC >0 AND E.NUM_DOC  >0 AND G.NUM_DOC >0'+ CHAR(13)")
                sbSql.AppendLine("")

                ' A non-supervisor sees only their own signed, unfinalized entries. A supervisor
                ' sees those of every signer, with the FIRMANTE column added above.
                sbSql.AppendLine("IF ISNULL(@SUPERVISOR,0)=0 BEGIN")
                ' @INICIALES is pasted into the dynamic text inside a quoted literal, with its
                ' single quotes doubled. If it is NULL, @SQL becomes NULL and sp_executesql runs nothing.
                sbSql.AppendLine(String.Format(vbTab & "SET @SQL = @SQL + 'AND T1.INICIALES='''+REPLACE(@INICIALES,'''','''''')+'''  AND ISNULL(T1.FINALIZADO,0)=0 AND ISNULL(T1.ESTATUS,0)= {0} ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
                sbSql.AppendLine("END ELSE BEGIN")
                sbSql.AppendLine(String.Format(vbTab & "SET @SQL = @SQL + 'AND ISNULL(T1.FINALIZADO,0)=0 AND ISNULL(T1.ESTATUS,0)= {0} ORDER BY T1.NUM_DOC, T1.ESTATUS'+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
                sbSql.AppendLine("END")
                sbSql.AppendLine("")
                sbSql.AppendLine("EXECUTE SP_EXECUTESQL @SQL")
                sbSql.AppendLine("")

                ' The whole batch is uppercased, including the status labels and the cycle key, so
                ' the grid shows the labels in capitals.
                Return sbSql.ToString.ToUpper

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.ScriptsDocumentosFirmados: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' METODO PARA TRAER LOS DOCUMENTOS FIRMADOS
        ''' </summary>
        Public Function GetDocumentosFirmados(ByVal ClaveCiclo As String, ByVal StoredProcedure As String) As DataTable
            ' Runs the stored procedure named by the caller, passing only the current global
            ' user's initials as @INICIALES. The ClaveCiclo argument is not sent to the procedure.
            Try
                Dim ht As New Hashtable

                ' The Hashtable key is the parameter name as the procedure declares it. The value
                ' comes from the global user, so a missing user makes this line throw, and the
                ' Catch below wraps the error.
                ht.Add("@INICIALES", [GLOBAL].gUsuario.Iniciales)

                Return SqlHelper.GetTableFromStoredProcedure(StoredProcedure, ht, Me.ConnectionString)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.GetDocumentosFirmados: {0}", ex.Message))
            End Try

        End Function


    End Class

End Namespace
