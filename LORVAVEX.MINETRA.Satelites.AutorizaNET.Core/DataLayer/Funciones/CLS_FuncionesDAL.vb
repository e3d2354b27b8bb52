' Provides data-access helpers that run SQL against book header tables and the user, group and
' position tables. It resolves process buttons, builds display titles and SELECT text from a
' cycle's configured fields, maps document statuses to text codes, and runs the stored procedures
' a process is configured to run on authorize or reject. Most queries first resolve a book's
' header table name through Functions, CLS_MAESTRA or a CLS_BookInfo and then interpolate it into
' the SQL. ExecuteStoredProcedure and ExecuteStoredProcedureByStation call SelectParam once for
' each parameter value. SelectParam, ExecuteNonQuery, ExecuteDatatable and the stored-procedure
' calls use the instance ConnectionString, while the other queries read connection strings from
' the global config directly.
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports System.Data.SqlClient
Imports System.Text
Imports database.dbTABPASS
Imports database.dbTABPUESS
Imports DevExpress.XtraEditors
Imports System.Linq

Namespace DataLayer.Funciones

    Public Class CLS_FuncionesDAL

        ''' <summary>
        ''' Book name whose header table holds the process rows that GetProcessByCode and
        ''' GetProcessByID look up.
        ''' </summary>
        Public Const BookNameProcess As String = "iProcess"
#Region "Properties"

        ''' <summary>
        ''' The constructor sets this only when the global config exists and has a non-empty
        ''' SystemConnectionString. Otherwise it stays Nothing until a caller assigns it, which
        ''' SelectParam, ExecuteNonQuery, ExecuteDatatable and the stored-procedure calls all rely
        ''' on.
        ''' </summary>
        Public Property ConnectionString As String

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Copies the system connection string as the instance default. A Nothing CONFIG or an
        ''' empty string leaves ConnectionString unset instead of failing here.
        ''' </summary>
        Public Sub New()
            If PROCNASA.GLOBAL.CONFIG IsNot Nothing Then
                If Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then _
                    Me.ConnectionString = PROCNASA.GLOBAL.CONFIG.SystemConnectionString
            End If
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Returns ID, initials, name, position, group id, position key and group name for the
        ''' users of the named group, read through CONN_STRING_PASS. Because the later inner joins
        ''' to dbTABPUESS and dbGROUPS need a matching position row and group row, only users that
        ''' have both come back.
        ''' </summary>
        Public Function GetAllUsuarioByGroup(ByVal ClaveGrupoMinetra As String) As System.Data.DataTable
            'creamos las variables
            Dim SQL As New StringBuilder
            Dim todosUsuaioGrupo As System.Data.DataTable = Nothing
            Try
                SQL.AppendLine("SELECT a.ID,a.INICPW,a.NOMBREPW, a.PUESTO ,b.GROUP_ID,c.CVEPUESS,d.GROUP_NAME")
                SQL.AppendLine("FROM dbTABPASS a FULL OUTER JOIN dbREL_GROUP_USER b ")
                SQL.AppendLine("ON a.id=b.user_id ")
                SQL.AppendLine("INNER JOIN dbTABPUESS c ON a.puesto=c.id ")
                ' Doubling single quotes keeps a value such as A'B inside the literal as 'A''B'.
                ' The filter is on the group's name, not its id.
                SQL.AppendLine($"INNER JOIN dbGROUPS d ON b.GROUP_ID=d.id WHERE d.GROUP_NAME ='{Replace(ClaveGrupoMinetra, "'", "''")}';")
                ' Whatever SqlHelper returns is passed back unchanged. Any failure is rethrown as
                ' a plain Exception carrying a method label and the original message.
                todosUsuaioGrupo = SqlHelper.ExecuteDatatable(SQL.ToString, PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS)
            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.GetAllUsuarioByGroup: {ex.Message}")
            End Try
            Return todosUsuaioGrupo
        End Function
        ''' <summary>
        ''' Uses the same columns and joins as GetAllUsuarioByGroup but filters on the position key
        ''' CVEPUESS. A user who belongs to several groups therefore yields one row per group.
        ''' </summary>
        Public Function GetAllUsuarioByPuestos(ByVal ClavePuestoMinetra As String) As System.Data.DataTable
            'creamos las variables
            Dim SQL As New StringBuilder
            Dim todosUsuariosGrupoPuesto As System.Data.DataTable = Nothing
            Try
                SQL.AppendLine("SELECT a.ID,a.INICPW,a.NOMBREPW, a.PUESTO ,b.GROUP_ID,c.CVEPUESS,d.GROUP_NAME")
                SQL.AppendLine("FROM dbTABPASS a FULL OUTER JOIN dbREL_GROUP_USER b ")
                SQL.AppendLine("ON a.id=b.user_id ")
                SQL.AppendLine("INNER JOIN dbTABPUESS c ON a.puesto=c.id ")
                SQL.AppendLine($"INNER JOIN dbGROUPS d ON b.GROUP_ID=d.id WHERE c.CVEPUESS ='{Replace(ClavePuestoMinetra, "'", "''")}';")
                todosUsuariosGrupoPuesto = SqlHelper.ExecuteDatatable(SQL.ToString, PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS)
            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.GetAllUsuarioByGroup: {ex.Message}")
            End Try
            Return todosUsuariosGrupoPuesto
        End Function

        ''' <summary>
        ''' Finds a row in the iProcess book's header table that has the given Code and a positive
        ''' NUM_DOC. It then loads the full CLS_ButtonInfo through CLS_Button.GetEntityObject using
        ''' that NUM_DOC. Returns Nothing when the book has no header table name or no row matches.
        ''' </summary>
        Public Function GetProcessByCode(Code As String) As CLS_ButtonInfo
            Dim ButtonInfo As CLS_ButtonInfo = Nothing
            Try
                Dim HeaderTableName As String = Functions.GetHeaderTableName(BookNameProcess)
                Dim Bal As New eBook.BusinessLayer.InternalBooks.CLS_Button
                If HeaderTableName IsNot Nothing AndAlso HeaderTableName.Trim() <> String.Empty Then
                    ' NUM_DOC > 0 leaves out rows whose document number is zero or negative.
                    ' Quotes in Code are doubled so the value stays inside the literal.
                    Dim dtProcesos As DataTable = SqlHelper.ExecuteDatatable(String.Format("select * from {0} where Code ='{1}' and NUM_DOC >0;", HeaderTableName, Replace(Code, "'", "''")), PROCNASA.GLOBAL.CONFIG.SystemConnectionString)
                    If dtProcesos IsNot Nothing AndAlso dtProcesos.Rows.Count > 0 Then
                        Dim Row = dtProcesos.Rows(0)
                        ' When several rows share the code, only the first row the server returns
                        ' is used.
                        ButtonInfo = Bal.GetEntityObject(dtProcesos.Rows(0)("NUM_DOC"))
                    End If
                End If

            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.GetProcessByCode: {ex.Message}")
            End Try

            Return ButtonInfo
        End Function

        ''' <summary>
        ''' Runs no query by id. It only checks that the iProcess book has a non-blank header table
        ''' name and then passes Id straight to GetEntityObject. A blank or missing name gives
        ''' Nothing.
        ''' </summary>
        Public Function GetProcessByID(Id As Integer) As CLS_ButtonInfo
            Dim ButtonInfo As CLS_ButtonInfo = Nothing
            Try

                Dim HeaderTableName As String = Functions.GetHeaderTableName(BookNameProcess)
                Dim Bal As New eBook.BusinessLayer.InternalBooks.CLS_Button
                If HeaderTableName IsNot Nothing AndAlso HeaderTableName.Trim() <> String.Empty Then
                    ButtonInfo = Bal.GetEntityObject(Id)
                Else
                    ButtonInfo = Nothing
                End If

            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.GetProcessByID: {ex.Message}")
            End Try

            Return ButtonInfo
        End Function

        ''' <summary>
        ''' Builds a bracketed title from the cycle fields flagged Titulo, each read from the book's
        ''' header table. The value is not tied to one document: each field takes the first row with
        ''' a positive NUM_DOC. For example, fields Folio and Cliente holding 12 and ACME give
        ''' "[Folio: 12] [Cliente: ACME]".
        ''' </summary>
        Public Function GenerateTitle(ClaveCiclo As String, BookId As Integer) As String
            Try
                Dim Title As String = ""
                Dim ListFieldTitles As New List(Of CLS_iCIcloFieldsBookDD_Info)
                Dim BookBal As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                Dim dao As New CLS_iCicloFieldsBookDD_BAL
                Dim bookInfo As eBook.EntityObjects.CLS_BookInfo = BookBal.GetBook(BookId)
                ListFieldTitles = dao.GetListEntityObject(ClaveCiclo)
                For Each field In ListFieldTitles
                    If field.Titulo Then
                        ' Runs one query per title field. TOP 1 has no ORDER BY, so the server
                        ' chooses which row supplies the value.
                        Dim Table As DataTable = SqlHelper.ExecuteDatatable($"select top 1 {field.NombreBD} from {bookInfo.HeaderTableName} where NUM_DOC >0", PROCNASA.GLOBAL.CONFIG.SystemConnectionString)
                        ' A field whose query returns no rows adds nothing to the title.
                        If Table.Rows.Count > 0 Then
                            ' The first segment starts the title, and each later segment is
                            ' appended after a single space.
                            If String.IsNullOrEmpty(Title) Then
                                Title = $"[{field.Descripcion}: {Table.Rows(0)(field.NombreBD).ToString()}]"
                            Else
                                Title = $"{Title} [{field.Descripcion}: {Table.Rows(0)(field.NombreBD).ToString()}]"
                            End If
                        End If
                    End If
                Next
                Return Title

            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.GenerateTitle: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Builds a SELECT over the origin book's header table without running it. The column list
        ''' is NUM_DOC plus each configured cycle field, aliased by its description, and the cycle's
        ''' filter is appended. With no declared return type, callers receive the string typed as
        ''' Object.
        ''' </summary>
        Public Function CreateScriptsGeneric(ClaveCiclo As String, BookOrigen As String)
            Try
                Dim Operation As New CLS_MAESTRA
                Dim ListFieldsBook As New List(Of CLS_iCIcloFieldsBookDD_Info)
                Dim dao As New CLS_iCicloFieldsBookDD_BAL
                Dim daoAut As New CLS_iCicloAutorizacionesBAL
                Dim daoCicloEsta As New CLS_iCicloConfigEstacionesBAL
                Dim Sql As New StringBuilder
                Dim Campos As String = ""
                Dim Condicion As String = ""
                Dim CicloInfo = daoAut.GetEntityObjectByClaveCiclo(ClaveCiclo)
                ListFieldsBook = dao.GetListEntityObject(ClaveCiclo)
                ' FilterString turns the cycle's filter id into a SQL condition. A non-empty
                ' condition gets an AND prefix so it can follow NUM_DOC>0 in the WHERE clause.
                Condicion = daoCicloEsta.FilterString(CicloInfo.IdFiltro)

                If Not String.IsNullOrEmpty(Condicion) Then

                    Condicion = $"AND {Condicion}"

                End If
                ' The header table comes from the origin book name, not from the cycle.
                Dim BookHeaderTableName As String = Operation.GetHeaderTableName(BookOrigen)
                If ListFieldsBook IsNot Nothing AndAlso ListFieldsBook.Count > 0 Then

                    ' NUM_DOC always leads the column list so each result row can be traced back
                    ' to its document.
                    Campos = "NUM_DOC,"
                    For Each Field In ListFieldsBook

                        Campos = $"{Campos}{Field.NombreBD} As [{Field.Descripcion}] , "

                    Next
                    ' Each field appends " , ", so the last two characters ", " are cut. For
                    ' example, fields FOLIO (Folio) and TOTAL (Importe) end as "NUM_DOC,FOLIO As
                    ' [Folio] , TOTAL As [Importe] " with a harmless trailing space.
                    Campos = Campos.Substring(0, Campos.Length - 2)

                End If

                ' When the cycle has no fields, Campos stays empty and this line carries no column
                ' list.
                Sql.AppendLine($"SELECT {Campos}")
                Sql.AppendLine($"FROM {BookHeaderTableName}")
                Sql.AppendLine($"WHERE NUM_DOC>0 {Condicion}")
                Return Sql.ToString
            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.CreateScriptsGeneric: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Maps each EstatusDocumentoDigital value to its uppercase text code. Any value not listed
        ''' gives an empty string.
        ''' </summary>
        Public Function StringEstatus(Estatus As CLS_EnumInfo.EstatusDocumentoDigital) As String
            Dim Documento As String = ""
            Try

                Select Case Estatus
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Pendiente
                        Documento = "PENDIENTE"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.EnProceso
                        Documento = "FIRMA_EN_PROCESO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Firmado
                        Documento = "FIRMADO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Cancelado
                        Documento = "AUTORIZACION_CANCELADA"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma
                        Documento = "REVISAR_FIRMA"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma
                        Documento = "ENTERADO_DE_FIRMA"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Transferido
                        Documento = "TRASNFERIDO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Recibido_Transferencia
                        Documento = "RECIBIDO_TRANSFERENCIA"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Transfiriendo
                        Documento = "TRANSFIRIENDO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.ProcesoRechazo
                        Documento = "RECHAZO_EN_PROCESO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Rechazado
                        Documento = "RECHAZADO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo
                        Documento = "REVISAR_RECHAZO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo
                        Documento = "ENTERADO_DE_RECHAZO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Finalizado
                        Documento = "FINALIZADO"
                    Case CLS_EnumInfo.EstatusDocumentoDigital.Escalado
                        Documento = "ESCALADO"
                    Case Else
                        Documento = ""

                End Select

            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesBAL.StringEstatus: {ex.Message}")

            End Try
            Return Documento
        End Function

        ''' <summary>
        ''' Works like GenerateTitle but for a single document. It uses every cycle field rather
        ''' than only those flagged Titulo, reads each one from the row whose NUM_DOC matches, and
        ''' joins the segments with "; ". For example, fields Folio and Cliente for document 7 give
        ''' "Folio: 12; Cliente: ACME".
        ''' </summary>
        Public Function GenerateTitle2(ClaveCiclo As String, BookId As Integer, NUM_DOC As Integer) As String
            Try
                Dim Title As String = ""
                Dim ListFieldTitles As New List(Of CLS_iCIcloFieldsBookDD_Info)
                Dim BookBal As New CoreFoundation.eBook.BusinessLayer.CLS_Book
                Dim dao As New CLS_iCicloFieldsBookDD_BAL
                Dim bookInfo As eBook.EntityObjects.CLS_BookInfo = BookBal.GetBook(BookId)
                ListFieldTitles = dao.GetListEntityObject(ClaveCiclo)
                For Each field In ListFieldTitles

                    ' NUM_DOC is an Integer, so the IN list holds exactly one number. If that
                    ' document has no row, Rows(0) raises, and the error is rethrown with the
                    ' GenerateTitle2 label.
                    Dim Table As DataTable = SqlHelper.ExecuteDatatable($"select top 1 {field.NombreBD} from {bookInfo.HeaderTableName} where NUM_DOC >0 and NUM_DOC in ({NUM_DOC})", PROCNASA.GLOBAL.CONFIG.SystemConnectionString)

                    If String.IsNullOrEmpty(Title) Then
                        Title = $"{field.Descripcion}: {Table.Rows(0)(field.NombreBD).ToString()}"
                    Else
                        Title = $"{Title}; {field.Descripcion}: {Table.Rows(0)(field.NombreBD).ToString()}"
                    End If
                Next
                Return Title

            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.GenerateTitle2: {ex.Message}")
            End Try
        End Function


        Public Function ExecuteStoredProcedure(CicloInfo As CLS_iCicloAutorizacionesInfo, ProcessInfo As CLS_iCicloProcesosInfo, DocumentoId As Integer, Autorizado As Boolean, Rechazado As Boolean) As Boolean
            Try
                Dim Operation As New eBook.BusinessLayer.InternalBooks.CLS_ProceduresDbBAL()
                Dim ParamOperation As New eBook.BusinessLayer.InternalBooks.CLS_ProgramParametersBAL
                Dim ProcedureInfo As New eBook.EntityObjects.InternalBooks.CLS_ProceduresDbInfo
                Dim ParamsInfo As New List(Of eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo)
                Dim ProcedureBodyList As List(Of eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo)
                Dim ParamName As String = ""
                Dim ParamValue As String = ""
                Dim ParamsList As New Hashtable()
                If Autorizado = True Then
                    ' And evaluates both operands. The procedure runs only when authorizing is
                    ' enabled and the procedure id is positive.
                    If ProcessInfo.Autorizar And ProcessInfo.ProcesoAutorizar > 0 Then
                        ProcedureInfo = Operation.GetEntityObjects(ProcessInfo.ProcesoAutorizar)
                        ProcedureBodyList = ParamOperation.GetEntityObjectsList(ProcessInfo.ProcesoAutorizar)
                        ' If the procedure has stored parameter definitions, it runs only when
                        ' ParametrosAutorizar is non-empty. If it has none, it runs with Nothing
                        ' as the parameter set.
                        If ProcedureBodyList IsNot Nothing AndAlso ProcedureBodyList.Count > 0 Then

                            If Not String.IsNullOrEmpty(ProcessInfo.ParametrosAutorizar) Then
                                Dim Parametros As String() = ProcessInfo.ParametrosAutorizar.Split("|")
                                For Each pax In Parametros
                                    If Not String.IsNullOrEmpty(pax) Then
                                        For Each para In pax.Split("&")
                                            ' When an entry has several value parts, the last one
                                            ' read wins, and each part still costs one SelectParam
                                            ' query.
                                            If (para.Contains("@")) Then
                                                ParamName = para
                                            Else
                                                ParamValue = SelectParam(para, DocumentoId, CicloInfo.DocumentoDigital)
                                            End If
                                        Next
                                        ' Hashtable.Add throws on a repeated name, so two entries
                                        ' both naming "@Folio" fail the call through the catch
                                        ' below. An entry with no "@" part is added under an empty
                                        ' key.
                                        ParamsList.Add(ParamName, ParamValue)
                                        ' Clearing both holders stops the next entry from
                                        ' inheriting this entry's name or value.
                                        ParamName = ""
                                        ParamValue = ""
                                    End If
                                Next
                                SqlHelper.GetTableFromStoredProcedure($"usp_{ProcedureInfo.Name}", ParamsList, ConnectionString)
                            End If
                        Else
                            SqlHelper.GetTableFromStoredProcedure($"usp_{ProcedureInfo.Name}", Nothing, ConnectionString)
                        End If
                    End If
                End If

                ' Resets the holders before the reject branch, which reuses the same variables.
                ParamName = ""
                ParamValue = ""

                If Rechazado = True Then
                    If ProcessInfo.Rechazar And ProcessInfo.ProcesoRechazar > 0 Then
                        ProcedureInfo = Operation.GetEntityObjects(ProcessInfo.ProcesoRechazar)
                        ProcedureBodyList = ParamOperation.GetEntityObjectsList(ProcessInfo.ProcesoRechazar)
                        If ProcedureBodyList IsNot Nothing AndAlso ProcedureBodyList.Count > 0 Then

                            If Not String.IsNullOrEmpty(ProcessInfo.ParametrosRechazado) Then
                                ' Clearing the table keeps authorize parameters from leaking into
                                ' the reject call when both flags are True.
                                ParamsList.Clear()
                                Dim Parametros As String() = ProcessInfo.ParametrosRechazado.Split("|")
                                For Each pax In Parametros
                                    If Not String.IsNullOrEmpty(pax) Then
                                        For Each para In pax.Split("&")
                                            If (para.Contains("@")) Then
                                                ParamName = para
                                            Else
                                                ParamValue = SelectParam(para, DocumentoId, CicloInfo.DocumentoDigital)
                                            End If
                                        Next
                                        ParamsList.Add(ParamName, ParamValue)
                                        ParamName = ""
                                        ParamValue = ""
                                    End If
                                Next
                                SqlHelper.GetTableFromStoredProcedure($"usp_{ProcedureInfo.Name}", ParamsList, ConnectionString)
                            End If
                        Else
                            SqlHelper.GetTableFromStoredProcedure($"usp_{ProcedureInfo.Name}", Nothing, ConnectionString)
                        End If
                    End If
                End If

                Return True
            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.ExecuteStoredProcedure: {ex.Message}")
            End Try

        End Function

        ''' <summary>
        ''' Reads one column of one document from the header table of the book named by
        ''' DocumentoDigital, resolved through CLS_MAESTRA. It returns the value as text, or "" when
        ''' no row matches. A database NULL also comes back as "" through DBNull.ToString. For
        ''' example, Campo FOLIO with DocumentoId 7 returns FOLIO from the row where NUM_DOC = 7.
        ''' DocumentoDigital is passed ByRef but is not changed here.
        ''' </summary>
        Public Function SelectParam(Campo As String, DocumentoId As Integer, ByRef DocumentoDigital As String) As String

            Try
                Dim Operation As New CLS_MAESTRA
                Dim HeaderTableName = Operation.GetHeaderTableName(DocumentoDigital)
                ' Campo and the table name go into the SQL exactly as given, so Campo must be a
                ' valid column expression taken from the process parameter configuration.
                Dim Table As DataTable = SqlHelper.ExecuteDatatable($"select {Campo} from {HeaderTableName} where NUM_DOC >0 and NUM_DOC ={DocumentoId}", ConnectionString)
                If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then
                    Return Table.Rows(0)(Campo).ToString()
                Else
                    Return ""
                End If
            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.SelectParam: {ex.Message}")
            End Try

        End Function

        ''' <summary>
        ''' Follows the same authorize-then-reject flow and parameter parsing as
        ''' ExecuteStoredProcedure. The difference is that the procedure ids, flags and parameter
        ''' text come from the per-station process configuration.
        ''' </summary>
        Public Function ExecuteStoredProcedureByStation(CicloInfo As CLS_iCicloAutorizacionesInfo, ProcessInfo As CLS_iCicloProcesosEstacionesInfo, DocumentoId As Integer, Autorizado As Boolean, Rechazado As Boolean) As Boolean
            Try
                Dim Operation As New eBook.BusinessLayer.InternalBooks.CLS_ProceduresDbBAL()
                Dim ParamOperation As New eBook.BusinessLayer.InternalBooks.CLS_ProgramParametersBAL
                Dim ProcedureInfo As New eBook.EntityObjects.InternalBooks.CLS_ProceduresDbInfo
                Dim ParamsInfo As New List(Of eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo)
                Dim ProcedureBodyList As List(Of eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo)
                Dim ParamName As String = ""
                Dim ParamValue As String = ""
                Dim ParamsList As New Hashtable()
                If Autorizado = True Then
                    ' Both conditions are evaluated. The authorize procedure runs only if the
                    ' station enables it and its id is positive.
                    If ProcessInfo.Autorizar And ProcessInfo.ProcesoAutorizar > 0 Then
                        ProcedureInfo = Operation.GetEntityObjects(ProcessInfo.ProcesoAutorizar)
                        ProcedureBodyList = ParamOperation.GetEntityObjectsList(ProcessInfo.ProcesoAutorizar)
                        If ProcedureBodyList IsNot Nothing AndAlso ProcedureBodyList.Count > 0 Then

                            If Not String.IsNullOrEmpty(ProcessInfo.ParametrosAutorizar) Then
                                Dim Parametros As String() = ProcessInfo.ParametrosAutorizar.Split("|")
                                For Each pax In Parametros
                                    If Not String.IsNullOrEmpty(pax) Then
                                        For Each para In pax.Split("&")
                                            If (para.Contains("@")) Then
                                                ParamName = para
                                            Else
                                                ParamValue = SelectParam(para, DocumentoId, CicloInfo.DocumentoDigital)
                                            End If
                                        Next
                                        ' A repeated parameter name makes Hashtable.Add throw,
                                        ' which ends the whole call.
                                        ParamsList.Add(ParamName, ParamValue)
                                        ParamName = ""
                                        ParamValue = ""
                                    End If
                                Next
                                SqlHelper.GetTableFromStoredProcedure($"usp_{ProcedureInfo.Name}", ParamsList, ConnectionString)
                            End If
                        Else
                            SqlHelper.GetTableFromStoredProcedure($"usp_{ProcedureInfo.Name}", Nothing, ConnectionString)
                        End If
                    End If
                End If

                ParamName = ""
                ParamValue = ""

                If Rechazado = True Then
                    If ProcessInfo.Rechazar And ProcessInfo.ProcesoRechazar > 0 Then
                        ProcedureInfo = Operation.GetEntityObjects(ProcessInfo.ProcesoRechazar)
                        ProcedureBodyList = ParamOperation.GetEntityObjectsList(ProcessInfo.ProcesoRechazar)
                        If ProcedureBodyList IsNot Nothing AndAlso ProcedureBodyList.Count > 0 Then

                            If Not String.IsNullOrEmpty(ProcessInfo.ParametrosRechazado) Then
                                ' Clears the authorize parameters so the reject procedure receives
                                ' only its own.
                                ParamsList.Clear()
                                Dim Parametros As String() = ProcessInfo.ParametrosRechazado.Split("|")
                                For Each pax In Parametros
                                    If Not String.IsNullOrEmpty(pax) Then
                                        For Each para In pax.Split("&")
                                            If (para.Contains("@")) Then
                                                ParamName = para
                                            Else
                                                ParamValue = SelectParam(para, DocumentoId, CicloInfo.DocumentoDigital)
                                            End If
                                        Next
                                        ParamsList.Add(ParamName, ParamValue)
                                        ParamName = ""
                                        ParamValue = ""
                                    End If
                                Next
                                SqlHelper.GetTableFromStoredProcedure($"usp_{ProcedureInfo.Name}", ParamsList, ConnectionString)
                            End If
                        Else
                            SqlHelper.GetTableFromStoredProcedure($"usp_{ProcedureInfo.Name}", Nothing, ConnectionString)
                        End If
                    End If
                End If

                Return True
            Catch ex As Exception
                Throw New Exception($"CLS_FuncionesDAL.ExecuteStoredProcedure: {ex.Message}")
            End Try

        End Function

        ''' <summary>
        ''' Runs CommandText on a new connection with a 120-second timeout and returns the row count
        ''' that SqlCommand.ExecuteNonQuery reports, which is -1 for statements that report no
        ''' affected rows. Exceptions propagate unwrapped, and the Finally block still closes and
        ''' disposes the connection and command.
        ''' </summary>
        Public Function ExecuteNonQuery(CommandText As String, ParamNames As String(), ParamValues As Object()) As Integer
            Dim cnBook As New SqlConnection(ConnectionString)
            Dim cmd As SqlCommand = Nothing
            Try
                cnBook.Open()
                cmd = New SqlCommand(CommandText, cnBook)
                cmd.CommandTimeout = 120
                ' Parameters are optional. When names are given, ParamValues must be non-null and
                ' aligned with them by index.
                If ParamNames IsNot Nothing Then
                    SetCommandParameters(cmd, ParamNames, ParamValues)
                End If
                Dim returnValue As Integer = cmd.ExecuteNonQuery()
                Return returnValue
            Finally
                cnBook.Close()
                If cnBook IsNot Nothing Then cnBook.Dispose()
                If (cmd IsNot Nothing) Then cmd.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Adds parameters in pairs by index using AddWithValue, so each SQL type is inferred from
        ''' the .NET value. If the two arrays differ in length, no parameters are added and the
        ''' command runs without them.
        ''' </summary>
        Private Sub SetCommandParameters(Command As SqlCommand, ParamNames As String(), ParamValues As Object())
            Dim i As Integer
            If ParamNames.Length = ParamValues.Length Then
                For i = 0 To ParamNames.Length - 1
                    Command.Parameters.AddWithValue(ParamNames(i), ParamValues(i))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Works like ExecuteNonQuery but fills and returns a DataTable, with a longer 480-second
        ''' timeout. A query that returns no rows yields an empty table, never Nothing.
        ''' </summary>
        Public Function ExecuteDatatable(CommandText As String, ParamNames As String(), ParamValues As Object()) As System.Data.DataTable
            Dim dataTable As New System.Data.DataTable()
            Dim cnBook As New SqlConnection(ConnectionString)
            Dim cmd As SqlCommand = Nothing
            Dim da As SqlDataAdapter = Nothing
            Try
                cnBook.Open()
                cmd = New SqlCommand(CommandText, cnBook)
                cmd.CommandTimeout = 480
                If ParamNames IsNot Nothing Then
                    SetCommandParameters(cmd, ParamNames, ParamValues)
                End If
                da = New SqlDataAdapter(cmd)
                ' Because the connection is already open, Fill leaves it open, so the Finally
                ' block closes it and disposes the command and adapter even when Fill fails.
                da.Fill(dataTable)
            Finally
                cnBook.Close()
                If cnBook IsNot Nothing Then cnBook.Dispose()
                If cmd IsNot Nothing Then cmd.Dispose()
                If da IsNot Nothing Then da.Dispose()
            End Try
            Return dataTable
        End Function

#End Region

    End Class

End Namespace
