' Reads and writes rows of the rejected-documents book and builds the queries that list rejected
' digital documents for a signing cycle. The constructor resolves BookName and HeaderTableName
' once from the global configuration. The read and Delete methods query HeaderTableName directly
' with SQL, while Insert and Update pass a field list to the book functions by book name. Passing
' NewBookName to GetEntityObject or Delete replaces HeaderTableName for every later call on the
' same instance. Rows are soft-deleted by negating NUM_DOC, and every query built here keeps only
' NUM_DOC > 0.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace DataLayer
Public Class CLS_iCicloDocumentosRechazadosDAL
    ''' <summary>
    ''' Serves as the default BookName and as the prefix of per-cycle book names: ClaveCiclo "C01"
    ''' gives "iCicloDocumentosRechazados_C01" in LoadDigitalDocumentsDR and in the generated
    ''' script.
    ''' </summary>
    Public Const m_BookNamePrefix As String = "iCicloDocumentosRechazados"

    ''' <summary>
    ''' Physical table that GetEntityObject and Delete put into their SQL. It stays empty if the
    ''' constructor found no configuration. The NewBookName overloads overwrite it and do not
    ''' restore it, so the new table stays in effect for later calls on this instance.
    ''' </summary>
    Public HeaderTableName As String = String.Empty

    Private m_ConnectionString As String
    Public Property ConnectionString As String
        Get
            Return m_ConnectionString
        End Get
        Set(ByVal value As String)
            m_ConnectionString = value
        End Set
    End Property

    Private m_BookName As String
    Public Property BookName As String
        Get
            Return m_BookName
        End Get
        Set(ByVal value As String)
            m_BookName = value
        End Set
    End Property

    ''' <summary>
    ''' BookName is always empty when the constructor starts, so it always becomes m_BookNamePrefix.
    ''' The connection string and HeaderTableName are only filled when the global configuration
    ''' exists and has a non-empty SystemConnectionString.
    ''' </summary>
    Sub New()
        If String.IsNullOrEmpty(BookName) Then
            BookName = m_BookNamePrefix
        End If

        If Not PROCNASA.GLOBAL.CONFIG Is Nothing Then
            If Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                Me.ConnectionString = PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                Dim objML As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
                ' Resolves the table once here so the read methods need no lookup unless a
                ' NewBookName is given.
                HeaderTableName = objML.GetHeaderTableName(BookName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns all live rows of HeaderTableName, or Nothing when the query yields no rows, so
    ''' callers must test for Nothing rather than for an empty table.
    ''' </summary>
    Public Function GetEntityObject(Optional NewBookName As String = "") As DataTable
        Try
            Dim objML As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            If Not String.IsNullOrEmpty(NewBookName) Then
                HeaderTableName = objML.GetHeaderTableName(NewBookName)
            End If

            ' NUM_DOC > 0 hides rows that Delete has negated, so a row deleted with Id 42 (now
            ' -42) is not returned.
            Dim dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), Me.ConnectionString)

            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            End If

            Return Nothing
        Catch ex As Exception
            ' Only the original message is carried over, prefixed with the method name; any
            ' exception, including a failed table lookup, surfaces this way.
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Copies one row into a new entity. A column holding DBNull leaves the entity property at its
    ''' default. A column missing from the row makes the indexer throw, and that error surfaces
    ''' through the Catch with this method's prefix. The column list must be kept in step with
    ''' Insert and Update.
    ''' </summary>
    Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloDocumentosRechazadosInfo
        Try
            ' Guarantees Row is set, so the If on the next check is always true.
            If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")
            Dim iCicloRechazadosInfo As New CLS_iCicloDocumentosRechazadosInfo
            If Not Row Is Nothing Then
                With iCicloRechazadosInfo
                    ' Num_Doc becomes the entity Id, which Update later uses as the key of the row
                    ' to change.
                    If Not IsDBNull(Row("Num_Doc")) Then .Id = Row("Num_Doc")

                    If Not IsDBNull(Row("Iniciales")) Then .Iniciales = Row("Iniciales")
                    If Not IsDBNull(Row("BookId")) Then .BookId = Row("BookId")
                    If Not IsDBNull(Row("DocumentoId")) Then .DocumentoId = Row("DocumentoId")
                    If Not IsDBNull(Row("ClaveCicloEstacion")) Then .ClaveCicloEstacion = Row("ClaveCicloEstacion")
                    If Not IsDBNull(Row("ClaveGrupo")) Then .ClaveGrupo = Row("ClaveGrupo")
                    If Not IsDBNull(Row("OrdenEntrega")) Then .OrdenEntrega = Row("OrdenEntrega")
                    If Not IsDBNull(Row("ClaveEstacion")) Then .ClaveEstacion = Row("ClaveEstacion")
                    If Not IsDBNull(Row("FechaEntrega")) Then .FechaEntrega = Row("FechaEntrega")
                    If Not IsDBNull(Row("Visto")) Then .Visto = Row("Visto")
                    If Not IsDBNull(Row("FechaVista")) Then .FechaVista = Row("FechaVista")
                    If Not IsDBNull(Row("Rechazado")) Then .Rechazado = Row("Rechazado")
                    If Not IsDBNull(Row("FechaRechazado")) Then .FechaRechazado = Row("FechaRechazado")
                    If Not IsDBNull(Row("UsuarioRechazo")) Then .UsuarioRechazo = Row("UsuarioRechazo")
                    If Not IsDBNull(Row("InicialesRechazo")) Then .InicialesRechazo = Row("InicialesRechazo")
                    If Not IsDBNull(Row("ComentarioRechazo")) Then .ComentarioRechazo = Row("ComentarioRechazo")
                    If Not IsDBNull(Row("Estatus")) Then .Estatus = Row("Estatus")
                    If Not IsDBNull(Row("Finalizado")) Then .Finalizado = Row("Finalizado")
                End With
            End If

            Return iCicloRechazadosInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Unlike the DataTable overload, this one never returns Nothing: when no live row matches, it
    ''' returns a freshly constructed entity with default values. A caller must check Id to tell
    ''' "not found" apart.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer, Optional NewBookName As String = "") As CLS_iCicloDocumentosRechazadosInfo
        Try
            Dim objML As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            If Not String.IsNullOrEmpty(NewBookName) Then
                HeaderTableName = objML.GetHeaderTableName(NewBookName)
            End If

            ' Id is formatted straight into the SQL. Because of NUM_DOC > 0, a zero or negative
            ' Id, such as -42 for a deleted row, always yields no rows.
            Dim dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), Me.ConnectionString)
            Dim iCicloRechazadosInfo As New CLS_iCicloDocumentosRechazadosInfo

            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                ' Only the first row is used, and it is mapped through the DataRow overload.
                iCicloRechazadosInfo = GetEntityObject(dt.Rows(0))
            End If
            Return iCicloRechazadosInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds a name/value/type list from the entity and inserts it into the chosen book. Num_Doc
    ''' is not in the list, and the Integer returned by InsertinBook is passed back unchanged.
    ''' </summary>
    Public Function Insert(ByVal iCicloRechazadosInfo As CLS_iCicloDocumentosRechazadosInfo, Optional NewBookName As String = "") As Integer
        Try
            ' A Nothing entity is rejected before any field is read, so the With block never sees
            ' Nothing.
            If iCicloRechazadosInfo Is Nothing Then
                Throw New Exception("No recibí el parámetro correcto.")
            End If
            Dim FieldValues As New List(Of CoreFoundation.Common.DataLayer.CLS_FieldValues)

            With iCicloRechazadosInfo
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("BookId", .BookId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("OrdenEntrega", .OrdenEntrega, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                ' An unset DateTime has year 1, so the column is left out of the insert instead of
                ' being written with that value. Any date in year 1900 or earlier is also skipped,
                ' because the test is strictly greater than 1900.
                If .FechaEntrega.Year > 1900 Then FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaEntrega", .FechaEntrega, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateHour))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Visto", .Visto, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Boolean))
                If .FechaVista.Year > 1900 Then FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaVista", .FechaVista, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateHour))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Rechazado", .Rechazado, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Boolean))
                If .FechaRechazado.Year > 1900 Then FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaRechazado", .FechaRechazado, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateHour))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("UsuarioRechazo", .UsuarioRechazo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("InicialesRechazo", .InicialesRechazo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ComentarioRechazo", .ComentarioRechazo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Estatus", .Estatus, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Finalizado", .Finalizado, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Boolean))
            End With
            ' NewBookName takes priority over BookName, and neither is stored; HeaderTableName is
            ' left untouched here.
            Return CoreFoundation.eBOOK.DataLayer.Functions.InsertinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), FieldValues, Nothing, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.Insert: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Sends the same field list as Insert to UpdateinBook, keyed by the entity's Id. A date that
    ''' is not later than year 1900 is omitted from the update, so the stored value of that column
    ''' is left as it was rather than cleared.
    ''' </summary>
    Public Function Update(ByVal iCicloRechazadosInfo As CLS_iCicloDocumentosRechazadosInfo, Optional NewBookName As String = "") As Integer
        Try
            If iCicloRechazadosInfo Is Nothing Then
                Throw New Exception("No recibí el parámetro correcto.")
            End If
            Dim FieldValues As New List(Of CoreFoundation.Common.DataLayer.CLS_FieldValues)

            With iCicloRechazadosInfo
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Iniciales", .Iniciales, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("BookId", .BookId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("DocumentoId", .DocumentoId, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveGrupo", .ClaveGrupo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("OrdenEntrega", .OrdenEntrega, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ClaveEstacion", .ClaveEstacion, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                If .FechaEntrega.Year > 1900 Then FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaEntrega", .FechaEntrega, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateHour))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Visto", .Visto, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Boolean))
                If .FechaVista.Year > 1900 Then FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaVista", .FechaVista, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateHour))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Rechazado", .Rechazado, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Boolean))
                If .FechaRechazado.Year > 1900 Then FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("FechaRechazado", .FechaRechazado, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateHour))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("UsuarioRechazo", .UsuarioRechazo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("InicialesRechazo", .InicialesRechazo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("ComentarioRechazo", .ComentarioRechazo, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Estatus", .Estatus, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                FieldValues.Add(New CoreFoundation.Common.DataLayer.CLS_FieldValues("Finalizado", .Finalizado, CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Boolean))
            End With
            ' The Integer returned by UpdateinBook is passed back to the caller unchanged.
            Return CoreFoundation.eBOOK.DataLayer.Functions.UpdateinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), FieldValues, Nothing, iCicloRechazadosInfo.Id, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.Update: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Soft delete: the row is kept, and its NUM_DOC is flipped negative so every NUM_DOC &gt; 0
    ''' filter hides it.
    ''' </summary>
    Public Function Delete(Id As Integer, Optional NewBookName As String = "") As Integer
        Try
            Dim objML As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            If Not String.IsNullOrEmpty(NewBookName) Then
                HeaderTableName = objML.GetHeaderTableName(NewBookName)
            End If
            ' With Id 42 the row becomes -42 and @@RowCount yields 1. A second call with 42
            ' matches nothing and yields 0, and so does an Id that never existed. The scalar is
            ' converted to the Integer return type.
            Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.Delete: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Lists rejected, unfinished documents of one cycle, joining the document book named by
    ''' BookInfo.HeaderTableName for the visible field columns and the station and group books for
    ''' their names. It returns Nothing without querying when ListFieldInfo is Nothing or empty.
    ''' Supervisor adds the Firmante column and drops the filter on the current user's initials.
    ''' </summary>
    Public Function LoadDigitalDocumentsDR(ByVal ClaveCiclo As String,
                                           BookInfo As CoreFoundation.eBook.EntityObjects.CLS_BookInfo,
                                           ListFieldInfo As List(Of CLS_iCIcloFieldsBookDD_Info),
                                           Supervisor As Boolean) As DataTable
        Try
            Dim objML As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Dim objFuncionesDAL As New Funciones.CLS_FuncionesDAL
            Dim sScript As New Text.StringBuilder
            Dim sCampos As String = ""

            ' The rejection book is resolved per cycle from the prefix plus ClaveCiclo, not from
            ' HeaderTableName, so this method does not depend on the constructor's lookup.
            Dim BookRechazados As String = objML.GetHeaderTableName(String.Format("{0}_{1}", m_BookNamePrefix, ClaveCiclo))
            Dim BookEstaciones As String = objML.GetHeaderTableName("iCicloConfigEstaciones")
            Dim BookGrupos As String = objML.GetHeaderTableName("iCicloConfigGruposFirmantes")

            If Not ListFieldInfo Is Nothing AndAlso ListFieldInfo.Count > 0 Then
                For Each field As CLS_iCIcloFieldsBookDD_Info In ListFieldInfo
                    With field
                        ' Fields marked Titulo are not projected. Each remaining field becomes a
                        ' t2 column aliased by its Descripcion in brackets.
                        If Not .Titulo Then
                            sCampos = sCampos & String.Format("t2.{0} As [{1}] , ", .NombreBD, .Descripcion)
                        End If
                    End With
                Next
                ' Drops the trailing ", " left by the loop, so "t2.A As [X] , t2.B As [Y] , "
                ' becomes "t2.A As [X] , t2.B As [Y] ". If every field is a title, sCampos is
                ' empty and no document columns are added.
                If sCampos.Length > 0 Then sCampos = sCampos.Substring(0, sCampos.Length - 2)

                sScript.AppendLine("select t1.NUM_DOC As Folio, t1.FechaEntrega, ")
                If Supervisor Then sScript.AppendLine(String.Format("t1.{0} as Firmante, ", "Iniciales"))
                sScript.AppendLine("t1.BookId , t1.DocumentoId,t1.ClaveCicloEstacion , t1.ClaveEstacion,E.Nombre  as Estacion, t1.ClaveGrupo, G.Nombre as Grupo, ")
                ' The comma appended here separates the document columns from the CASE expression
                ' that follows.
                If sCampos.Length > 0 Then sScript.AppendLine(String.Format("{0},", sCampos))
                ' Each status enum value is written as its integer and compared with t1.Estatus,
                ' which yields the text from StringEstatus. Any other value gives ''. The WHERE
                ' clause below keeps only Estatus equal to Rechazado.
                sScript.AppendLine(String.Format("case when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
                sScript.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo)))
                sScript.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo)))
                sScript.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo)))
                sScript.AppendLine(String.Format("when t1.Estatus = {0} then '{1}'", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                sScript.AppendLine("else '' end as Estatus,")
                sScript.AppendLine(String.Format("t1.{0} , t1.{1},", "Visto", "FechaVista"))
                ' Rechazado and Finalizado are read through isnull(...,0), so a NULL flag is
                ' reported and filtered as 0.
                sScript.AppendLine(String.Format("isnull(t1.{0},0) as {1},t1.{2}, t1.{3} as RechazadoPor,t1.{4},", "Rechazado", "Rechazado", "FechaRechazado", "UsuarioRechazo", "ComentarioRechazo"))
                sScript.AppendLine(String.Format("isnull(t1.{0},0) as {1}", "Finalizado", "Finalizado"))
                sScript.AppendLine(String.Format("from {0} t1 ", BookRechazados))
                ' The document row is matched on both the book key (CVE_BLOQ = BookId) and the
                ' document number.
                sScript.AppendLine(String.Format("left outer join {0} t2 on t2.CVE_BLOQ = t1.BookId and t2.NUM_DOC = t1.DocumentoId ", BookInfo.HeaderTableName))
                ' The COLLATE DATABASE_DEFAULT on both sides lets these text columns be compared
                ' even if the two tables use different collations, which SQL Server would
                ' otherwise reject as a collation conflict.
                sScript.AppendLine(String.Format("left outer join {0} E on E.Clave COLLATE DATABASE_DEFAULT = t1.ClaveEstacion COLLATE DATABASE_DEFAULT and E.ClaveCicloEstacion COLLATE DATABASE_DEFAULT = t1.ClaveCicloEstacion COLLATE DATABASE_DEFAULT", BookEstaciones))
                sScript.AppendLine(String.Format("left outer join {0} G on G.ClaveCiclo = E.ClaveCicloEstacion and G.ClaveEstacion = E.Clave and G.ClaveGrupo =t1.ClaveGrupo ", BookGrupos))
                ' Comparing t2, E and G NUM_DOC with > 0 drops rows where a left join found no
                ' match, since NULL > 0 is not true. The joins therefore act as inner joins that
                ' also skip deleted rows.
                sScript.AppendLine("where t1.NUM_DOC >0  and isnull(t1.Finalizado,0)=0 and t2.NUM_DOC >0 and E.NUM_DOC  >0 and G.NUM_DOC >0")
                If Not Supervisor Then
                    ' The current user's initials are embedded as a literal with single quotes
                    ' doubled, so a value such as O'Neil stays one string. Only flagged rejections
                    ' in Rechazado status are listed.
                    sScript.AppendLine(String.Format("AND t1.Iniciales='{0}' AND isnull(t1.Rechazado,0)=1   AND ISNULL(t1.ESTATUS,0)= {1} order by t1.NUM_DOC, t1.Estatus", Replace(PROCNASA.GLOBAL.gUsuario.Iniciales, "'", "''"), CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
                Else
                    sScript.AppendLine(String.Format("AND isnull(t1.Rechazado,0)=1   AND ISNULL(t1.ESTATUS,0)= {0} order by t1.NUM_DOC, t1.Estatus", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
                End If
                Return PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sScript.ToString, Me.ConnectionString)
            End If

            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.LoadDigitalDocumentsDR: {0}", ex.Message))
        End Try
    End Function

    Public Function ScriptsDocumentosRechazados(ByVal ClaveCiclo As String)
        Try
            Dim objFuncionesDAL As New Funciones.CLS_FuncionesDAL
            Dim sScript As New Text.StringBuilder

            Dim objML As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            ' These names are resolved here in .NET and spliced into the script as fixed table
            ' names.
            Dim FirmantesCiclo = objML.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
            Dim EstacionesCiclo = objML.GetHeaderTableName("iCicloConfigEstaciones")
            Dim GruposFirmantesCiclo = objML.GetHeaderTableName("iCicloConfigGruposFirmantes")
            Dim CamposDocumentoDigitalCiclo = objML.GetHeaderTableName("iCicloFieldsBookDD")
            Dim AutorizacionesCiclo = objML.GetHeaderTableName("iCicloAutorizaciones")


            sScript.AppendLine("DECLARE @CLAVE_CICLO NVARCHAR(50)")
            sScript.AppendLine("--DECLARE @INICIALES NVARCHAR(50)")
            sScript.AppendLine("DECLARE @NOMBRE_SUPERVISOR NVARCHAR(50)")
            sScript.AppendLine("DECLARE @SUPERVISOR BIT")
            sScript.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
            sScript.AppendLine("DECLARE @TITULO BIT")
            sScript.AppendLine("DECLARE @FILTRO AS NVARCHAR(200)")
            sScript.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
            sScript.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
            sScript.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
            sScript.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
            sScript.AppendLine("DECLARE @BOOKESTACIONES NVARCHAR(50)")
            sScript.AppendLine("DECLARE @BOOKGRUPOS NVARCHAR(50)")
            sScript.AppendLine("DECLARE @BOOKNAME_RECHAZADOS NVARCHAR(50)")
            sScript.AppendLine("DECLARE @BOOKNAME_DD NVARCHAR(50)")
            sScript.AppendLine("")
            ' ClaveCiclo is the only caller value placed into the script, and it is written as a
            ' quoted literal with its single quotes doubled.
            sScript.AppendLine(String.Format("SET @CLAVE_CICLO='{0}'", Replace(ClaveCiclo, "'", "''")))
            sScript.AppendLine("--SET @INICIALES ='LORVAVEX'")
            sScript.AppendLine("SET @SUPERVISOR =0")
            sScript.AppendLine("SET @NOMBRE =''")
            sScript.AppendLine("SET @DESCRIPCION =''")
            sScript.AppendLine("SET @LISTACAMPOS=''")
            sScript.AppendLine("SET @SQL =''")
            sScript.AppendLine("SET @BOOKDD=''")
            sScript.AppendLine("SET @BOOKNAME_RECHAZADOS=''")
            sScript.AppendLine("SET @NOMBRE_SUPERVISOR =''")
            sScript.AppendLine("")

            ' If no live authorization row matches the cycle, both variables keep the '' set
            ' above.
            sScript.AppendLine(String.Format("SELECT @NOMBRE_SUPERVISOR= SUPERVISOR, @BOOKDD= DOCUMENTODIGITAL  FROM {0} WHERE NUM_DOC >0  AND CLAVE =@CLAVE_CICLO", AutorizacionesCiclo))
            sScript.AppendLine("")
            ' Each lookup takes the first active CVE_BLOQ whose description matches. If none
            ' matches, the variable is NULL. Under SQL Server's default CONCAT_NULL_YIELDS_NULL
            ' behavior, that turns the whole @SQL built from it into NULL.
            sScript.AppendLine("SET @BOOKNAME_DD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ = @BOOKDD AND ESTATUS='A' ))")
            sScript.AppendLine("SET @BOOKESTACIONES = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGESTACIONES' AND ESTATUS='A' ))")
            sScript.AppendLine("SET @BOOKGRUPOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='ICICLOCONFIGGRUPOSFIRMANTES' AND ESTATUS='A' ))")
            sScript.AppendLine(String.Format("SET @BOOKNAME_RECHAZADOS = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='{0}_'+ @CLAVE_CICLO AND ESTATUS='A' ))", m_BookNamePrefix))
            sScript.AppendLine("")
            ' The script reads @INICIALES without declaring it, so it only runs where a variable
            ' or parameter of that name already exists; GetDocumentosRechazados passes one with
            ' that name. Supervisor mode is on only when those initials equal the cycle's
            ' configured supervisor.
            sScript.AppendLine("IF @INICIALES = @NOMBRE_SUPERVISOR BEGIN")
            sScript.AppendLine("	 SET @SUPERVISOR =1")
            sScript.AppendLine("END")
            sScript.AppendLine("")
            ' Walks the cycle's field definitions and skips those marked TITULO. It joins the rest
            ' as "T2.NAME AS [DESCRIPTION]" with commas and no trailing comma, for example "T2.A
            ' AS [X],T2.B AS [Y]".
            sScript.AppendLine("DECLARE #CAMPOS_CURSOR CURSOR FOR ")
            sScript.AppendLine("   SELECT NOMBREBD , DESCRIPCION, TITULO")
            sScript.AppendLine(String.Format("   FROM {0}", CamposDocumentoDigitalCiclo))
            sScript.AppendLine("    WHERE NUM_DOC >0 AND CLAVECICLO = @CLAVE_CICLO")
            sScript.AppendLine("    OPEN #CAMPOS_CURSOR")
            sScript.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO @NOMBRE, @DESCRIPCION, @TITULO")
            sScript.AppendLine("")
            sScript.AppendLine("    IF @@FETCH_STATUS <> 0")
            ' This only prints a message; an empty field list then simply adds no document columns
            ' to @SQL.
            sScript.AppendLine("        PRINT '<<NONE>>'")
            sScript.AppendLine("    WHILE @@FETCH_STATUS = 0 ")
            sScript.AppendLine("    BEGIN ")
            sScript.AppendLine("		IF ISNULL(@TITULO,0) =0 BEGIN")
            sScript.AppendLine("		    IF @LISTACAMPOS='' BEGIN")
            sScript.AppendLine("			    SET @LISTACAMPOS= 'T2.' +@NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
            sScript.AppendLine("		    END ELSE BEGIN")
            sScript.AppendLine("			    SET @LISTACAMPOS= @LISTACAMPOS + ',T2.'+ @NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
            sScript.AppendLine("		    END")
            sScript.AppendLine("		END")
            sScript.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO  @NOMBRE, @DESCRIPCION, @TITULO ")
            sScript.AppendLine("    END")
            sScript.AppendLine("CLOSE #CAMPOS_CURSOR")
            sScript.AppendLine("DEALLOCATE #CAMPOS_CURSOR")
            sScript.AppendLine("")

            sScript.AppendLine("SET @SQL = 'SELECT T1.NUM_DOC AS FOLIO, T1.FECHAENTREGA,'+ CHAR(13)")
            sScript.AppendLine("IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
            sScript.AppendLine("	SET @SQL = @SQL + 'T1.INICIALES AS FIRMANTE,'+ CHAR(13)")
            sScript.AppendLine("END")
            sScript.AppendLine("")
            sScript.AppendLine("SET @SQL = @SQL + 'T1.BOOKID, T1.DOCUMENTOID,T1.CLAVECICLOESTACION , T1.CLAVEESTACION,E.NOMBRE  AS ESTACION, T1.CLAVEGRUPO, G.NOMBRE AS GRUPO,'+ CHAR(13)")
            sScript.AppendLine("IF ISNULL(@LISTACAMPOS,'')<>'' BEGIN")
            ' The trailing comma separates the field columns from the CASE that follows, and UPPER
            ' also capitalizes the bracketed aliases.
            sScript.AppendLine("	SET @SQL = @SQL + UPPER (@LISTACAMPOS +',')")
            sScript.AppendLine("END")
            ' The doubled quotes survive as single quotes inside @SQL, so the generated query
            ' compares ESTATUS with the enum integer and returns the StringEstatus label.
            sScript.AppendLine(String.Format("SET @SQL = @SQL + 'CASE WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
            sScript.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo)))
            sScript.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo)))
            sScript.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo)))
            sScript.AppendLine(String.Format("SET @SQL = @SQL + 'WHEN T1.ESTATUS = {0} THEN ''{1}'''+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado), objFuncionesDAL.StringEstatus(CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
            sScript.AppendLine("SET @SQL = @SQL + 'ELSE '''' END AS ESTATUS,'+ CHAR(13)")
            sScript.AppendLine(String.Format("SET @SQL = @SQL + 'T1.{0} , T1.{1},'+ CHAR(13)", "Visto", "FechaVista"))
            sScript.AppendLine(String.Format("SET @SQL = @SQL + 'ISNULL(T1.{0},0) AS {1},T1.{2}, T1.{3} AS RECHAZADOPOR,T1.{4}'+ CHAR(13)", "Rechazado", "Rechazado", "FechaRechazado", "UsuarioRechazo", "ComentarioRechazo"))
            sScript.AppendLine("SET @SQL = @SQL + 'FROM '+@BOOKNAME_RECHAZADOS+' T1 '+ CHAR(13)")
            sScript.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKNAME_DD+' T2 ON T2.CVE_BLOQ = T1.BOOKID AND T2.NUM_DOC = T1.DOCUMENTOID '+ CHAR(13)")
            sScript.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKESTACIONES+' E ON E.CLAVE COLLATE DATABASE_DEFAULT = T1.CLAVEESTACION COLLATE DATABASE_DEFAULT AND E.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT = T1.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT'+ CHAR(13)")
            sScript.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKGRUPOS+' G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE AND G.CLAVEGRUPO =T1.CLAVEGRUPO '+ CHAR(13)")
            sScript.AppendLine("SET @SQL = @SQL + 'WHERE T1.NUM_DOC >0  AND T2.NUM_DOC >0 AND E.NUM_DOC  >0 AND G.NUM_DOC >0'+ CHAR(13)")
            sScript.AppendLine("")
            sScript.AppendLine("IF ISNULL(@SUPERVISOR,0)=0 BEGIN")
            ' @INICIALES is concatenated into the dynamic SQL, so its quotes are doubled again by
            ' REPLACE to stay inside one string literal.
            sScript.AppendLine(String.Format("	SET @SQL = @SQL + 'AND T1.INICIALES='''+REPLACE(@INICIALES,'''','''''')+'''  AND ISNULL(T1.RECHAZADO,0)=1   AND ISNULL(T1.ESTATUS,0)={0} ORDER BY T1.NUM_DOC, T1.ESTATUS '+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
            sScript.AppendLine("END ELSE BEGIN")
            sScript.AppendLine(String.Format("	SET @SQL = @SQL + 'AND ISNULL(T1.RECHAZADO,0)=1   AND ISNULL(T1.ESTATUS,0)= {0} ORDER BY T1.NUM_DOC, T1.ESTATUS '+ CHAR(13)", CInt(CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
            sScript.AppendLine("END")
            sScript.AppendLine("")
            sScript.AppendLine("EXECUTE SP_EXECUTESQL @SQL")
            sScript.AppendLine("")
            ' Everything is uppercased, including the ClaveCiclo literal and the status labels, so
            ' those labels come back in capitals.
            Return sScript.ToString.ToUpper
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosDAL.ScriptsDocumentosRechazados: {0}", ex.Message))
        End Try
    End Function

    Public Function GetDocumentosRechazados(ClaveCiclo As String,
                                            StoredProcedure As String) As DataTable
        Try
            Dim ht As New Hashtable
            ht.Add("@INICIALES", PROCNASA.GLOBAL.gUsuario.Iniciales)
            Return PROCNASA.DataAccess.SqlHelper.GetTableFromStoredProcedure(StoredProcedure, ht, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.GetDocumentosRechazados: {0}", ex.Message))
        End Try
    End Function
    Public Function ExecuteDocumentRejection(Folio As String, Iniciales As String, Comentario As String, StoredProcedure As String)
        Try
            Dim ht As New Hashtable
            ht.Add("@FOLIO", Folio)
            ht.Add("@INICIALES", Iniciales)
            ht.Add("@COMENTARIOS", Comentario)

            Return PROCNASA.DataAccess.SqlHelper.GetTableFromStoredProcedure(StoredProcedure, ht, Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosDAL.ExecuteDocumentRejection: {0}", ex.Message))
        End Try
    End Function
End Class
End Namespace
