' Builds and registers three database procedures for each signing cycle: authorize, reject and
' transfer of a pending document. Each Create method first looks for an existing procedure record
' under its generated name and reuses it if found, otherwise starts a new one. It then stores the
' script from the matching Scripts method and saves the record to get an id. Next it registers any
' missing input parameters against that id, reloads the record and passes it to
' UpdateBaseStoredProcedure. The generated T-SQL works on the cycle's pending-documents table; the
' authorize and transfer scripts also append a log row and number it from the DBCONF_BLOQ counter.
' CheckStoreProcedure runs all three Create methods for every finished authorization record.
Imports System.Text

Namespace BusinessLayer.Procedimientos
    ''' <summary>
    ''' Keeps no instance fields, and each method builds its own business-layer and data-layer
    ''' objects, so calls share no state.
    ''' </summary>
    Public Class CLS_ProcedimientosBAL
        ''' <summary>
        ''' Each prefix is joined with the uppercased cycle key to form a procedure name; for
        ''' example "RECHAZO_TELLME_" with key "ab1" gives "RECHAZO_TELLME_AB1". The Create methods
        ''' look records up by that exact name, so after a prefix change they no longer find records
        ''' saved under the old one.
        ''' </summary>
        Public Const ProcedureNameAuthorize As String = "AUTORIZACION_TELLME_"
        Public Const ProcedureNameReject As String = "RECHAZO_TELLME_"
        Public Const ProcedureNameTransfer As String = "TRANSFERENCIA_TELLME_"

        ''' <summary>
        ''' Returns the id that Save gave the procedure record. Parameters are saved and
        ''' UpdateBaseStoredProcedure runs only when that id is positive.
        ''' </summary>
        Public Function CreateStoredProcedureAuthorize(ByVal ClaveCiclo As String) As Integer
            Try
                Dim proceduresBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_ProceduresDbBAL
                Dim parametersBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_ProgramParametersBAL

                Dim entidad As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProceduresDbInfo
                Dim parametersList As New List(Of CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo)

                Dim parameterEntity As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                Dim parameter As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo

                ' Uppercasing the key makes "abc" and "ABC" resolve to the same record,
                ' "AUTORIZACION_TELLME_ABC".
                Dim ProcedureName As String = $"{CLS_ProcedimientosBAL.ProcedureNameAuthorize}{ClaveCiclo.ToUpper()}"
                Dim ProcedureId As Integer = 0

                entidad = proceduresBAL.GetEntityObjectsByName(ProcedureName)
                ' A missing record, or one with Id <= 0, is replaced by a blank entity. A record
                ' that is found keeps its Id and its other fields, and only the four properties
                ' set below are overwritten.
                If entidad Is Nothing OrElse entidad.Id <= 0 Then entidad = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProceduresDbInfo

                With entidad
                    .Name = $"{CLS_ProcedimientosBAL.ProcedureNameAuthorize}{ClaveCiclo.ToUpper()}"
                    .Description = $"AUTORIZACION DOCUMENTO TELLME CICLO {ClaveCiclo.ToUpper()}"
                    ' Code is derived from the Name assigned on the line above, giving for example
                    ' "Procedure_AUTORIZACION_TELLME_ABC", so Name must be set first.
                    .Code = $"Procedure_{ .Name}"
                    ' The script is regenerated on every call, so the stored text follows whatever
                    ' table names GetHeaderTableName returns at that moment.
                    .StoredProcedure = ScriptsAuthorizeTellme(ClaveCiclo)

                End With

                ' The id returned here is written into every parameter built below, before
                ' anything checks whether it is positive.
                ProcedureId = proceduresBAL.Save(entidad)

                Dim parameterId As Integer = 0

                ' A parameter is queued only when GetEntityObjects finds none with that name for
                ' this procedure id, so repeated runs add no duplicates and an already saved
                ' parameter keeps its old definition. The names must match the @ variables the
                ' script reads, since the script does not declare them.
                If parametersBAL.GetEntityObjects("@FOLIO", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@FOLIO"
                        .Description = "FOLIO"
                        .FieldType = "NUMERO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@INICIALES", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@INICIALES"
                        .Description = "INICIALES"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                        ' EnvironmentVariable is set only on @INICIALES, and the same holds in all
                        ' three Create methods.
                        .EnvironmentVariable = 5
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@COMENTARIOS", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@COMENTARIOS"
                        .Description = "COMENTARIOS"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                    End With
                    parametersList.Add(parameter)
                End If

                ' The lookups above run even when Save returned 0 or less, but queued parameters
                ' are saved only for a positive id.
                If ProcedureId > 0 Then

                    For Each item In parametersList
                        ' parameterId ends up holding the id returned for the last parameter
                        ' saved, and stays 0 when nothing was queued.
                        parameterId = parametersBAL.Save(item)
                    Next

                    ' The record is reloaded by id after its parameters exist, and that reloaded
                    ' copy, not the local entity, is passed to UpdateBaseStoredProcedure.
                    entidad = proceduresBAL.GetEntityObjects(ProcedureId)
                    parametersList = parametersBAL.GetEntityObjectsList(parameterId)
                    proceduresBAL.UpdateBaseStoredProcedure(entidad)
                End If

                Return ProcedureId
            Catch ex As Exception
                ' Only the message is carried over, prefixed with the class and method name; the
                ' caught exception is not attached as the inner exception.
                Throw New Exception($"CLS_ProcedimientosBAL.CreateStoredProcedureAuthorize: {ex.Message}")
            End Try
        End Function

        Public Function ScriptsAuthorizeTellme(ByVal ClaveCiclo As String) As String
            Try
                Dim sb As New StringBuilder
                Dim MaestraDAL As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()

                ' The unresolved log table name is kept, because DBCONF_BLOQ is matched on
                ' DES_BLOQ with this raw name while the INSERT targets the name returned by
                ' GetHeaderTableName.
                Dim nombreTablaBitacoraDetalle As String = $"iCicloBitacora_{ClaveCiclo}"
                Dim nombreTablaCicloDocumentosPendientes As String = MaestraDAL.GetHeaderTableName($"iCicloDocumentosPendientes_{ClaveCiclo}")
                Dim nombreTablaBitacora As String = MaestraDAL.GetHeaderTableName(nombreTablaBitacoraDetalle)

                ' These SET lines are SQL comments in the generated text and never run.
                sb.AppendLine("--SET @FOLIO = 149")
                sb.AppendLine("--SET @INICIALES = 'XYZW'")
                sb.AppendLine("--SET @COMENTARIOS ='PRUEBA'")
                sb.AppendLine("")
                sb.AppendLine("DECLARE @VISTO BIT")
                sb.AppendLine("DECLARE @FECHAFIRMA DATETIME")
                sb.AppendLine("DECLARE @CVE_BLOQ INTEGER")
                sb.AppendLine("")
                ' The document can be acted on only when a pending row has this folio, belongs to
                ' the caller's initials and still has ESTATUS 0. Every other case falls through to
                ' the ERROR result at the end.
                sb.AppendLine($"IF EXISTS(SELECT NUM_DOC FROM {nombreTablaCicloDocumentosPendientes} WHERE NUM_DOC=@FOLIO AND INICIALES=@INICIALES AND ESTATUS=0 ) BEGIN")
                ' One timestamp is captured up front so the log row's FHA_ALTA, FECHAVISTA and
                ' FECHAACCION share it, and so the folio UPDATE below can find the new row by it.
                sb.AppendLine("	SET @FECHAFIRMA = GETDATE()	")
                ' Quotes in the name are doubled so the literal stays a valid SQL string. TOP 1
                ' with ESTATUS='A' picks a single active counter entry, and if none exists
                ' @CVE_BLOQ is NULL.
                sb.AppendLine($"	SET @CVE_BLOQ = (SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='{nombreTablaBitacoraDetalle.Replace("'", "''")}' AND ESTATUS='A')")
                sb.AppendLine($"	SELECT @VISTO = Visto  FROM {nombreTablaCicloDocumentosPendientes} WHERE NUM_DOC=@FOLIO AND INICIALES=@INICIALES AND ESTATUS=0 ")
                sb.AppendLine("")
                sb.AppendLine("	--GUARDAR EN BITACORA")
                ' A log row is written only on first viewing, when VISTO is NULL or 0. A document
                ' already marked as seen goes to the ELSE branch, which signs it without writing a
                ' log row.
                sb.AppendLine("	IF ISNULL(@VISTO ,0)=0 BEGIN")
                sb.AppendLine($"		INSERT INTO {nombreTablaBitacora} (CVE_BLOQ, FHA_ALTA,USUARIO,NUM_DOC,USUARIOFIRMANTE,INICIALES,CLAVECICLOESTACION,CLAVEGRUPO,FIRMAENCRIPTADA,CLAVEESTACION,")
                sb.AppendLine("			   FECHAENTREGA,BOOKID,DOCUMENTOID,ORDENENTREGA,FIRMADO,FECHAFIRMA,FIRMASUPERIOR,FIRMAMANCOMUNADA,COMENTARIOFIRMA,VISTO,FECHAVISTA,TRANSFERIDOA,TRANSFERIDOPOR,COMENTARIOTRANSFERENCIA,TRANSFERIDOAGRUPO,FECHATRANSFERIDO,AINICIALES,")
                sb.AppendLine("			   USUARIORECHAZO,INICIALESRECHAZO,COMENTARIORECHAZO,FECHARECHAZADO,TRANSFERIDO,RECHAZADO,FECHAESCALACION,ESCALADOA,FECHAACCION,INFODOCUMENTO,SUPERVISOR,FINALIZADO,ESTATUS)")
                ' The copy takes its columns from every pending row with this folio, since the
                ' source filter is the folio alone. It inserts NUM_DOC as NULL and forces VISTO to
                ' 1, FINALIZADO to 0 and ESTATUS to 13. The NULL folio is what marks the row for
                ' numbering below.
                sb.AppendLine("		SELECT @CVE_BLOQ, @FECHAFIRMA,USUARIO,NULL,USUARIOFIRMANTE,INICIALES,CLAVECICLOESTACION,CLAVEGRUPO,FIRMAENCRIPTADA,CLAVEESTACION,FECHAENTREGA,BOOKID,DOCUMENTOID,ORDENENTREGA,FIRMADO,FECHAFIRMA,FIRMASUPERIOR,FIRMAMANCOMUNADA,COMENTARIOFIRMA,")
                sb.AppendLine("			   1,@FECHAFIRMA,TRANSFERIDOA,TRANSFERIDOPOR,COMENTARIOTRANSFERENCIA,TRANSFERIDOAGRUPO,FECHATRANSFERIDO,AINICIALES,USUARIORECHAZO,INICIALESRECHAZO,COMENTARIORECHAZO,FECHARECHAZADO,TRANSFERIDO,RECHAZADO,	")
                ' The {13} interpolation writes the literal 13 into the script.
                sb.AppendLine($"			   FECHAESCALACION,ESCALADOA,@FECHAFIRMA,INFODOCUMENTO,SUPERVISOR,0,{13}")
                sb.AppendLine($"			   FROM {nombreTablaCicloDocumentosPendientes}  WHERE NUM_DOC=@FOLIO;")
                sb.AppendLine("")
                sb.AppendLine("		DECLARE @NUM_DOC NUMERIC(9,0);")
                ' Starting one below the current counter lets the next UPDATE pre-increment; with
                ' FOL_ACT = 500, @NUM_DOC becomes 499.
                sb.AppendLine("		SET @NUM_DOC = ((SELECT TOP 1 FOL_ACT FROM DBCONF_BLOQ WHERE CVE_BLOQ=@CVE_BLOQ AND ESTATUS='A')-1)")
                ' The chained SET @NUM_DOC = NUM_DOC = @NUM_DOC + 1 gives each NULL-folio row with
                ' this FHA_ALTA the next number and leaves the last number in the variable. MAXDOP
                ' 1 keeps the update on one thread. With one such row and FOL_ACT 500, the row
                ' gets 500.
                sb.AppendLine($"		UPDATE {nombreTablaBitacora} SET @NUM_DOC = NUM_DOC= @NUM_DOC + 1 WHERE NUM_DOC IS NULL AND FHA_ALTA = @FECHAFIRMA OPTION(MAXDOP 1);")
                ' The counter then moves one past the last number used, 501 in that example, so
                ' the next log row continues from there.
                sb.AppendLine("		UPDATE DBCONF_BLOQ SET FOL_ACT=@NUM_DOC+1 WHERE CVE_BLOQ=@CVE_BLOQ;")
                sb.AppendLine("")
                ' Pauses three seconds between numbering the log row and updating the pending row.
                sb.AppendLine("		WAITFOR DELAY '00:00:3.000'")
                sb.AppendLine("")

                ' First-view branch: the pending row is marked signed and seen with ESTATUS 1.
                ' FECHAFIRMA comes from a fresh GETDATE() call while FECHAVISTA uses @FECHAFIRMA,
                ' and the WHERE matches on folio alone.
                sb.AppendLine($"		UPDATE {nombreTablaCicloDocumentosPendientes} SET FIRMADO=1, FECHAFIRMA=GETDATE(), VISTO= 1, FECHAVISTA =@FECHAFIRMA, ESTATUS=1, COMENTARIOFIRMA=@COMENTARIOS WHERE NUM_DOC=@FOLIO;")
                sb.AppendLine("	END ELSE BEGIN")
                ' For an already-seen document only the signing fields and ESTATUS 1 are written;
                ' VISTO and FECHAVISTA keep their values.
                sb.AppendLine($"		UPDATE {nombreTablaCicloDocumentosPendientes} SET FIRMADO=1, FECHAFIRMA=@FECHAFIRMA, ESTATUS=1, COMENTARIOFIRMA=@COMENTARIOS WHERE NUM_DOC=@FOLIO;")
                sb.AppendLine("	END")
                ' Every path ends with a single-column result, and the column name, OK or ERROR,
                ' tells success from failure.
                sb.AppendLine("	SELECT 'DOCUMENTO FIRMADO CORRECTAMENTE' AS OK")
                sb.AppendLine("END ELSE BEGIN")
                sb.AppendLine("	SELECT 'EL DOCUMENTO YA NO ESTA DISPONIBLE PARA FIRMARLO. CONSULTE EL TRACKING PARA MAS DETALLES' AS ERROR")
                sb.AppendLine("END")

                ' The whole script is uppercased, including table names, string literals and
                ' messages, so mixed-case names returned by GetHeaderTableName appear in uppercase
                ' in the SQL.
                Return sb.ToString.ToUpper

            Catch ex As Exception
                Throw New Exception($"CLS_ProcedimientosBAL.ScriptsAuthorizeTellme: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Follows the same steps as CreateStoredProcedureAuthorize with the reject prefix and
        ''' script, and registers the same three parameters.
        ''' </summary>
        Public Function CreateStoredProcedureReject(ByVal ClaveCiclo As String) As Integer
            Try
                Dim proceduresBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_ProceduresDbBAL
                Dim parametersBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_ProgramParametersBAL

                Dim entidad As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProceduresDbInfo
                Dim parametersList As New List(Of CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo)

                Dim parameterEntity As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                Dim parameter As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo

                Dim ProcedureName As String = $"{CLS_ProcedimientosBAL.ProcedureNameReject}{ClaveCiclo.ToUpper()}"
                Dim ProcedureId As Integer = 0

                entidad = proceduresBAL.GetEntityObjectsByName(ProcedureName)
                If entidad Is Nothing OrElse entidad.Id <= 0 Then entidad = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProceduresDbInfo

                With entidad
                    .Name = $"{CLS_ProcedimientosBAL.ProcedureNameReject}{ClaveCiclo.ToUpper()}"
                    .Description = $"RECHAZO DOCUMENTO TELLME CICLO {ClaveCiclo.ToUpper()}"
                    .Code = $"Procedure_{ .Name}"
                    .StoredProcedure = ScriptsRejectTellme(ClaveCiclo)

                End With

                ProcedureId = proceduresBAL.Save(entidad)

                Dim parameterId As Integer = 0

                If parametersBAL.GetEntityObjects("@FOLIO", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@FOLIO"
                        .Description = "FOLIO"
                        .FieldType = "NUMERO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@INICIALES", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@INICIALES"
                        .Description = "INICIALES"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                        .EnvironmentVariable = 5
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@COMENTARIOS", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@COMENTARIOS"
                        .Description = "COMENTARIOS"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                    End With
                    parametersList.Add(parameter)
                End If

                ' As in the authorize method, a non-positive id leaves the queued parameters
                ' unsaved and the base procedure untouched.
                If ProcedureId > 0 Then

                    For Each item In parametersList
                        parameterId = parametersBAL.Save(item)
                    Next

                    entidad = proceduresBAL.GetEntityObjects(ProcedureId)
                    parametersList = parametersBAL.GetEntityObjectsList(parameterId)
                    proceduresBAL.UpdateBaseStoredProcedure(entidad)
                End If

                Return ProcedureId
            Catch ex As Exception
                Throw New Exception($"CLS_ProcedimientosBAL.CreateStoredProcedureReject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' The reject script writes no log row and assigns no folio; it only changes the state of
        ''' the pending row.
        ''' </summary>
        Public Function ScriptsRejectTellme(ClaveCiclo As String) As String
            Try
                Dim sb As New StringBuilder
                Dim MaestraDAL As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                ' The pending-documents table name is resolved once and reused in both the
                ' existence check and the UPDATE.
                Dim nombreTablaCicloDocumentosPendientes As String = MaestraDAL.GetHeaderTableName($"iCicloDocumentosPendientes_{ClaveCiclo}")

                'Rechazar
                sb.AppendLine($"IF EXISTS(SELECT NUM_DOC FROM {nombreTablaCicloDocumentosPendientes} WHERE NUM_DOC=@FOLIO AND INICIALES=@INICIALES AND ESTATUS={0} ) BEGIN")
                ' Runs only when the IF above found a row with this folio, these initials and
                ' ESTATUS 0. It sets RECHAZADO, the rejection date and comment, and ESTATUS 9,
                ' while its WHERE uses the folio alone. The {0} and {9} interpolations emit those
                ' literal numbers.
                sb.AppendLine($"   UPDATE {nombreTablaCicloDocumentosPendientes} SET RECHAZADO=1, FECHARECHAZADO=GETDATE(), ESTATUS={9}, COMENTARIORECHAZO=@COMENTARIOS WHERE NUM_DOC=@FOLIO;")
                sb.AppendLine("	SELECT 'HAS RECHAZADO CORRECTAMENTE ESTE DOCUMENTO' AS OK")
                sb.AppendLine("END ELSE BEGIN")
                sb.AppendLine("	SELECT 'EL DOCUMENTO YA NO ESTA DISPONIBLE PARA RECHAZARLO. CONSULTE EL TRACKING PARA MAS DETALLES' AS ERROR")
                sb.AppendLine("END")

                ' Uppercased the same way as the authorize script.
                Return sb.ToString.ToUpper
            Catch ex As Exception
                Throw New Exception($"CLS_ProcedimientosBAL.ScriptsAuthorizeTellme: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Differs from the other two Create methods in two ways: it registers three more
        ''' parameters for the target station, group and initials, each linked to a help list, and
        ''' it does not keep the ids of the parameters it saves.
        ''' </summary>
        Public Function CreateStoredProcedureToTransfer(ClaveCiclo As String) As Integer
            Try
                Dim proceduresBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_ProceduresDbBAL
                Dim parametersBAL As New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_ProgramParametersBAL

                Dim entidad As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProceduresDbInfo
                Dim parametersList As New List(Of CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo)

                Dim parameter As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                Dim parameterEntity As New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo

                Dim ProcedureName As String = $"{CLS_ProcedimientosBAL.ProcedureNameTransfer}{ClaveCiclo.ToUpper()}"
                Dim ProcedureId As Integer = 0

                entidad = proceduresBAL.GetEntityObjectsByName(ProcedureName)
                If entidad Is Nothing OrElse entidad.Id <= 0 Then entidad = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProceduresDbInfo

                With entidad
                    .Name = $"{CLS_ProcedimientosBAL.ProcedureNameTransfer}{ClaveCiclo.ToUpper()}"
                    .Description = $"TRANSFERIR DOCUMENTO TELLME CICLO {ClaveCiclo.ToUpper()}"
                    .Code = $"Procedure_{ .Name}"
                    .StoredProcedure = ScriptsTransferTellme(ClaveCiclo)
                End With

                ProcedureId = proceduresBAL.Save(entidad)

                If parametersBAL.GetEntityObjects("@FOLIO", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@FOLIO"
                        .Description = "FOLIO"
                        .FieldType = "NUMERO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@INICIALES", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@INICIALES"
                        .Description = "INICIALES"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                        .EnvironmentVariable = 5
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@COMENTARIOS", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@COMENTARIOS"
                        .Description = "COMENTARIOS"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@AESTACION", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@AESTACION"
                        .Description = "TRANSFIERE A ESTACION"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                        ' The GetOrCreate help calls here and for @AGRUPO and @AINICIALES run only
                        ' when that parameter is not yet registered, so an existing parameter
                        ' keeps its earlier IdHelp.
                        .IdHelp = (New BusinessLayer.Ayudas.CLS_AyudasBAL()).GetOrCreateStationsHelp(ClaveCiclo)
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@AGRUPO", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@AGRUPO"
                        .Description = "TRANSFIERE A GRUPO"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                        .IdHelp = (New BusinessLayer.Ayudas.CLS_AyudasBAL()).GetOrCreateGroupsHelp(ClaveCiclo)
                    End With
                    parametersList.Add(parameter)
                End If

                If parametersBAL.GetEntityObjects("@AINICIALES", ProcedureId) Is Nothing Then
                    parameter = New CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProgramParametersInfo
                    With parameter
                        .Name = "@AINICIALES"
                        .Description = "TRANSFIERE A INICIALES"
                        .FieldType = "TEXTO"
                        .Comparator = "="
                        .Type = "ENTRADA"
                        .DefaultValue = ""
                        .ProcedureId = ProcedureId
                        .IdHelp = (New BusinessLayer.Ayudas.CLS_AyudasBAL()).GetOrCreateUsersHelp(ClaveCiclo)
                    End With
                    parametersList.Add(parameter)
                End If

                ' Without a positive id, none of the six queued parameters are saved and the base
                ' procedure is not updated.
                If ProcedureId > 0 Then

                    For Each item In parametersList
                        parametersBAL.Save(item)
                    Next

                    entidad = proceduresBAL.GetEntityObjects(ProcedureId)
                    proceduresBAL.UpdateBaseStoredProcedure(entidad)
                End If

                Return ProcedureId
            Catch ex As Exception
                Throw New Exception($"CLS_ProcedimientosBAL.CreateStoredProcedureToTransfer: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' The transfer script checks the target station, group and initials against the cycle
        ''' configuration. On success it writes a log row with ESTATUS 6 and marks the pending row
        ''' as transferred. Each rejection path selects a single ERROR message and changes no data.
        ''' </summary>
        Public Function ScriptsTransferTellme(ByVal ClaveCiclo As String) As String
            Try
                Dim sb As New StringBuilder
                Dim MaestraDAL As New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim nombreTablaCicloDocumentosPendientes As String = MaestraDAL.GetHeaderTableName($"iCicloDocumentosPendientes_{ClaveCiclo}")
                ' These configuration and authorization table names carry no cycle suffix, so the
                ' SQL filters their rows by the cycle key read from the document.
                Dim nombreTablaConfigEstaciones As String = MaestraDAL.GetHeaderTableName("iCicloConfigEstaciones")
                Dim nombreTablaConfigGrupos As String = MaestraDAL.GetHeaderTableName("iCicloConfigGruposFirmantes")
                Dim nombreTablaConfigUsuarios As String = MaestraDAL.GetHeaderTableName("iCicloConfigUsuariosFirmantes")
                Dim nombreTablaAutorizaciones As String = MaestraDAL.GetHeaderTableName("iCicloAutorizaciones")
                Dim nombreTablaBitacora As String = MaestraDAL.GetHeaderTableName($"iCicloBitacora_{ClaveCiclo}")

                'Transferir
                sb.AppendLine("DECLARE @CLAVECICLO NVARCHAR(50)")
                ' Most variables get '' or 0 below because a SELECT @var = column that matches no
                ' row leaves the variable unchanged, and without a default it would stay NULL and
                ' the later comparisons would not be true. @SEGUIR_ORDEN and @SEGUIR_ORDEN_A get
                ' no default, so a station without a configuration row leaves them NULL.
                sb.AppendLine("DECLARE @CLAVEESTACION NVARCHAR(50)")
                sb.AppendLine("DECLARE @CLAVEGRUPO NVARCHAR(50)")
                sb.AppendLine("DECLARE @INICIALES_DOC NVARCHAR(50)")
                sb.AppendLine("DECLARE @SEGUIR_ORDEN BIT")
                sb.AppendLine("DECLARE @SEGUIR_ORDEN_A BIT")
                sb.AppendLine("DECLARE @ORDENESTACION INT")
                sb.AppendLine("DECLARE @ORDENESTACIONA INT")
                sb.AppendLine("DECLARE @ORDENGRUPO INT")
                sb.AppendLine("DECLARE @ORDENGRUPO_A INT")
                sb.AppendLine("DECLARE @ORDENUSUARIO INT")
                sb.AppendLine("DECLARE @ORDENUSUARIO_A INT")
                sb.AppendLine("DECLARE @CVE_BLOQ INTEGER")
                sb.AppendLine("DECLARE @FECHATRANSFERENCIA DATETIME")
                sb.AppendLine("DECLARE @NUM_DOC NUMERIC(9,0)")
                sb.AppendLine("DECLARE @SUPERVISOR BIT")
                sb.AppendLine("DECLARE @INICIALES_SUPERVISOR NVARCHAR(50)")
                sb.AppendLine("")
                sb.AppendLine("SET @CLAVECICLO = ''")
                sb.AppendLine("SET @CLAVEESTACION = ''")
                sb.AppendLine("SET @CLAVEGRUPO = ''")
                sb.AppendLine("SET @INICIALES_DOC = ''")
                sb.AppendLine("SET @ORDENGRUPO = 0")
                sb.AppendLine("SET @ORDENGRUPO_A = 0")
                sb.AppendLine("SET @ORDENUSUARIO = 0")
                sb.AppendLine("SET @ORDENUSUARIO_A = 0")
                sb.AppendLine("SET @SUPERVISOR = 0")
                sb.AppendLine("SET @INICIALES_SUPERVISOR = ''")
                sb.AppendLine("SET @ORDENESTACION =0")
                sb.AppendLine("SET @ORDENESTACIONA =0")
                sb.AppendLine("")
                ' Same entry check as the other scripts: the folio, the caller's initials and
                ' ESTATUS 0.
                sb.AppendLine($"IF EXISTS(SELECT NUM_DOC FROM {nombreTablaCicloDocumentosPendientes} WHERE NUM_DOC = @FOLIO  AND INICIALES=@INICIALES  AND ESTATUS = {0}) BEGIN")
                sb.AppendLine("")
                ' This read filters on folio and ESTATUS only. It captures the document's cycle,
                ' station, group and current holder's initials, which the later checks compare
                ' against.
                sb.AppendLine($"	SELECT @CLAVECICLO = CLAVECICLOESTACION, @CLAVEESTACION = CLAVEESTACION, @CLAVEGRUPO = CLAVEGRUPO, @INICIALES_DOC = INICIALES  FROM {nombreTablaCicloDocumentosPendientes} WHERE NUM_DOC = @FOLIO AND ESTATUS = {0}")
                ' The supervisor initials come from the authorization record whose CLAVE equals
                ' the document's cycle key. If several rows match, one of their values is kept; if
                ' none match, the variable stays ''.
                sb.AppendLine($"	SELECT @INICIALES_SUPERVISOR= SUPERVISOR FROM {nombreTablaAutorizaciones} WHERE NUM_DOC >0  AND CLAVE =@CLAVECICLO")
                sb.AppendLine("	SET @FECHATRANSFERENCIA = GETDATE()")
                ' The DES_BLOQ literal is built from the unresolved log table name, with quotes
                ' doubled, as in the authorize script.
                sb.AppendLine($"	SET @CVE_BLOQ = (SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ='{("iCicloBitacora_" & ClaveCiclo).Replace("'", "''")}' AND ESTATUS='A')")
                sb.AppendLine("	/*BOOK ESTACIONES*/")
                ' Reads the order flag and position of the document's current station and of the
                ' target station; if the target station is not found, @ORDENESTACIONA stays 0.
                sb.AppendLine($"	SELECT @SEGUIR_ORDEN= SEGUIRORDEN,@ORDENESTACION = ORDENESTACION FROM {nombreTablaConfigEstaciones} WHERE CLAVE = @CLAVEESTACION AND CLAVECICLOESTACION = @CLAVECICLO ")
                sb.AppendLine($"    SELECT @SEGUIR_ORDEN_A= SEGUIRORDEN,@ORDENESTACIONA = ORDENESTACION FROM {nombreTablaConfigEstaciones} WHERE CLAVE = @AESTACION AND CLAVECICLOESTACION = @CLAVECICLO ")
                ' A transfer may stay in the same station or move to one with an equal or higher
                ' ORDENESTACION. For example, current 2 and target 1 leads to the "lower order"
                ' ERROR at the end of this block, and so does a missing target whenever the
                ' current order is above 0.
                sb.AppendLine("	IF @ORDENESTACIONA>=@ORDENESTACION BEGIN")
                sb.AppendLine("")
                ' After a station change, the checks below use the target station and its
                ' SEGUIRORDEN. @ORDENGRUPO is copied from @ORDENGRUPO_A, which is still 0 at this
                ' point.
                sb.AppendLine("		IF @CLAVEESTACION<>@AESTACION BEGIN")
                sb.AppendLine("			SET @CLAVEESTACION= @AESTACION")
                sb.AppendLine("			SET @SEGUIR_ORDEN= @SEGUIR_ORDEN_A")
                sb.AppendLine("			SET @ORDENGRUPO = @ORDENGRUPO_A")
                sb.AppendLine("		END")
                sb.AppendLine("")
                sb.AppendLine("		--BOOK DE GRUPOS")
                ' The target group must be configured in the current value of @CLAVEESTACION for
                ' this cycle; otherwise the "group does not belong to the station" ERROR is
                ' returned.
                sb.AppendLine($"		IF EXISTS(SELECT *  FROM {nombreTablaConfigGrupos} WHERE NUM_DOC>0 AND CLAVECICLO = @CLAVECICLO AND CLAVEESTACION = @CLAVEESTACION AND CLAVEGRUPO = @AGRUPO) BEGIN")
                sb.AppendLine("			/*GRUPO ORIGEN*/")
                ' The origin group's order is looked up in @CLAVEESTACION, which after a station
                ' change is the target station. If the origin group is not configured there,
                ' @ORDENGRUPO stays 0.
                sb.AppendLine($"		    SELECT @ORDENGRUPO = ORDENENTREGA FROM {nombreTablaConfigGrupos} WHERE NUM_DOC>0 AND CLAVECICLO = @CLAVECICLO AND CLAVEESTACION = @CLAVEESTACION AND CLAVEGRUPO = @CLAVEGRUPO")
                sb.AppendLine("			/*GRUPO A TRANSFERIR*/")
                sb.AppendLine($"		    SELECT @ORDENGRUPO_A  = ORDENENTREGA FROM {nombreTablaConfigGrupos} WHERE NUM_DOC>0 AND CLAVECICLO = @CLAVECICLO AND CLAVEESTACION = @CLAVEESTACION AND CLAVEGRUPO = @AGRUPO")
                sb.AppendLine("")
                ' A SEGUIRORDEN of 1 applies the hierarchical rules; 0 or NULL sends control to
                ' the joint (MANCOMUNADO) rules in the ELSE branch.
                sb.AppendLine("			 IF @SEGUIR_ORDEN =1 BEGIN")
                sb.AppendLine("				 /*-----------------------JERARQUICO---------------------------------*/")
                ' Under the hierarchical rules the target group's order must be strictly greater
                ' than the origin's. With origin 2, a target of 2 or 1 is refused and a target of
                ' 3 proceeds.
                sb.AppendLine("			    IF @ORDENGRUPO = @ORDENGRUPO_A BEGIN")
                sb.AppendLine("					SELECT 'EL DOCUMENTO NO SE PUEDE TRANSFERIR AL MISMO GRUPO CUANDO ES SEGUIR EL ORDEN DE GRUPOS.' AS ERROR")
                sb.AppendLine("			    END ELSE BEGIN")
                sb.AppendLine("				    IF (@ORDENGRUPO_A < @ORDENGRUPO) BEGIN")
                sb.AppendLine("					    SELECT 'EL DOCUMENTO NO SE PUEDE TRANSFERIR A UN GRUPO INFERIOR AL GRUPO ORIGEN.'  AS ERROR")
                sb.AppendLine("				    END ELSE BEGIN")
                sb.AppendLine("					     /*---------------BOOK USUARIOS FIRMANTES-------------*/")
                ' The target initials must be configured as a signer of the target group in this
                ' station and cycle; otherwise the "user does not belong to the group" ERROR is
                ' returned.
                sb.AppendLine($"					     IF EXISTS(SELECT *  FROM {nombreTablaConfigUsuarios} WHERE NUM_DOC>0 AND CLAVECICLO = @CLAVECICLO AND CLAVEESTACION = @CLAVEESTACION AND CLAVEGRUPO = @AGRUPO AND INICIALES = @AINICIALES) BEGIN")
                ' The comparison is against the document's current holder read from the pending
                ' row, not against the caller's @INICIALES.
                sb.AppendLine("						    IF @AINICIALES = @INICIALES_DOC BEGIN")
                sb.AppendLine("							    SELECT 'EL DOCUMENTO NO SE PUEDE TRANSFERIR AL MISMO USUARIO'  AS ERROR")
                sb.AppendLine("						    END ELSE BEGIN")
                ' The supervisor flag is 1 when the caller's initials equal the cycle's supervisor
                ' initials, with NULL on either side compared as ''.
                sb.AppendLine("							    IF ISNULL(@INICIALES,'')= ISNULL(@INICIALES_SUPERVISOR,'') BEGIN")
                sb.AppendLine("								   SET @SUPERVISOR =1")
                sb.AppendLine("							    END ELSE BEGIN")
                sb.AppendLine("								   SET @SUPERVISOR =0")
                sb.AppendLine("							    END")
                sb.AppendLine("")
                sb.AppendLine($"							    INSERT INTO {nombreTablaBitacora} (CVE_BLOQ, FHA_ALTA,USUARIO,NUM_DOC,USUARIOFIRMANTE,INICIALES,CLAVECICLOESTACION,CLAVEGRUPO,FIRMAENCRIPTADA,CLAVEESTACION,")
                sb.AppendLine("									    FECHAENTREGA,BOOKID,DOCUMENTOID,ORDENENTREGA,FIRMADO,FECHAFIRMA,FIRMASUPERIOR,FIRMAMANCOMUNADA,COMENTARIOFIRMA,VISTO,FECHAVISTA,TRANSFERIDO,TRANSFERIDOA,TRANSFERIDOPOR,COMENTARIOTRANSFERENCIA,TRANSFERIDOAGRUPO,FECHATRANSFERIDO,AINICIALES,")
                sb.AppendLine("									    USUARIORECHAZO,INICIALESRECHAZO,COMENTARIORECHAZO,FECHARECHAZADO,RECHAZADO,	FECHAESCALACION,ESCALADOA,FECHAACCION,INFODOCUMENTO,SUPERVISOR,FINALIZADO,ESTATUS)")
                sb.AppendLine("")
                ' The log row copies the pending row but sets NUM_DOC to NULL and TRANSFERIDO to
                ' 1. TRANSFERIDOA and AINICIALES get the target initials, TRANSFERIDOPOR gets the
                ' current holder, and the comment, target group and time are filled in. FINALIZADO
                ' is 0 and ESTATUS is 6. Here the column list puts TRANSFERIDO before
                ' TRANSFERIDOA, and the SELECT follows that order.
                sb.AppendLine("							    SELECT @CVE_BLOQ, @FECHATRANSFERENCIA,USUARIO,NULL,USUARIOFIRMANTE,INICIALES,CLAVECICLOESTACION,CLAVEGRUPO,FIRMAENCRIPTADA,CLAVEESTACION,FECHAENTREGA,BOOKID,DOCUMENTOID,ORDENENTREGA,FIRMADO,FECHAFIRMA,FIRMASUPERIOR,FIRMAMANCOMUNADA,COMENTARIOFIRMA,")
                sb.AppendLine("									    VISTO,FECHAVISTA,1,@AINICIALES,@INICIALES_DOC,@COMENTARIOS,@AGRUPO,@FECHATRANSFERENCIA,@AINICIALES,USUARIORECHAZO,INICIALESRECHAZO,COMENTARIORECHAZO,FECHARECHAZADO,RECHAZADO,	")
                sb.AppendLine($"									    FECHAESCALACION,ESCALADOA,@FECHATRANSFERENCIA,INFODOCUMENTO,@SUPERVISOR,0,{6}")
                sb.AppendLine($"									    FROM {nombreTablaCicloDocumentosPendientes}  WHERE NUM_DOC=@FOLIO;")
                sb.AppendLine("")
                sb.AppendLine("							    SET @NUM_DOC = ((SELECT TOP 1 FOL_ACT FROM DBCONF_BLOQ WHERE CVE_BLOQ=@CVE_BLOQ AND ESTATUS='A')-1)")
                ' Uses the same folio numbering as the authorize script, keyed on
                ' @FECHATRANSFERENCIA, and no pause follows it.
                sb.AppendLine($"							    UPDATE {nombreTablaBitacora}  SET @NUM_DOC = NUM_DOC= @NUM_DOC + 1 WHERE NUM_DOC IS NULL AND FHA_ALTA = @FECHATRANSFERENCIA OPTION(MAXDOP 1);")
                sb.AppendLine("							    UPDATE DBCONF_BLOQ SET FOL_ACT=@NUM_DOC+1 WHERE CVE_BLOQ=@CVE_BLOQ;")
                sb.AppendLine("")
                ' The pending row gets ESTATUS 6, the target initials, group and station, the
                ' transferring holder and the supervisor flag. The WHERE matches on folio alone.
                sb.AppendLine($"							    UPDATE {nombreTablaCicloDocumentosPendientes} SET TRANSFERIDO=1,  FECHATRANSFERIDO=GETDATE(), ESTATUS={6}, COMENTARIOTRANSFERENCIA=@COMENTARIOS, AINICIALES=@AINICIALES , TRANSFERIDOA=@AINICIALES, TRANSFERIDOPOR=@INICIALES_DOC,TRANSFERIDOAGRUPO=@AGRUPO, SUPERVISOR =@SUPERVISOR, TRANSFERIDOAESTACION= @AESTACION WHERE NUM_DOC=@FOLIO")
                sb.AppendLine("							    SELECT 'HAS TRANSFERIDO CORRECTAMENTE ESTE DOCUMENTO' AS OK")
                sb.AppendLine("							END")
                sb.AppendLine("						END ELSE BEGIN")
                ' The group key is joined into the message at run time, so it appears as stored
                ' and is not affected by the script's uppercasing.
                sb.AppendLine("						    SELECT 'EL USUARIO SELECCIONADO NO PERTENECE AL GRUPO '+ @AGRUPO+' SELECCIONADO.' AS ERROR")
                sb.AppendLine("						END")
                sb.AppendLine("					END")
                sb.AppendLine("				END")
                sb.AppendLine("			 END ELSE BEGIN")
                sb.AppendLine("		         /*-------------------MANCOMUNADO----------------------*/")
                ' Under the joint rules the target group must have the same order as the origin
                ' group; any other order gives the ERROR at the end of this branch.
                sb.AppendLine("				 IF @ORDENGRUPO_A = @ORDENGRUPO BEGIN")
                sb.AppendLine("					/*BOOK USUARIOS FIRMANTES*/")
                sb.AppendLine($"					IF EXISTS(SELECT *  FROM {nombreTablaConfigUsuarios} WHERE NUM_DOC>0 AND CLAVECICLO = @CLAVECICLO AND CLAVEESTACION = @CLAVEESTACION AND CLAVEGRUPO = @AGRUPO AND INICIALES = @AINICIALES) BEGIN")
                sb.AppendLine("						IF @AINICIALES = @INICIALES_DOC BEGIN")
                sb.AppendLine("							SELECT 'EL DOCUMENTO NO SE PUEDE TRANSFERIR AL MISMO USUARIO' AS ERROR")
                sb.AppendLine("						END ELSE BEGIN")
                ' Reads the internal delivery order of the caller (by @INICIALES in the origin
                ' group) and of the target signer. Either value stays 0 when its row is missing.
                sb.AppendLine($"							SELECT  @ORDENUSUARIO = ORDENENTREGAINTERNO FROM {nombreTablaConfigUsuarios} WHERE NUM_DOC>0 AND CLAVECICLO = @CLAVECICLO AND CLAVEESTACION = @CLAVEESTACION AND CLAVEGRUPO = @CLAVEGRUPO  AND INICIALES = @INICIALES")
                sb.AppendLine($"							SELECT  @ORDENUSUARIO_A = ORDENENTREGAINTERNO FROM {nombreTablaConfigUsuarios} WHERE NUM_DOC>0 AND CLAVECICLO = @CLAVECICLO AND CLAVEESTACION = @CLAVEESTACION AND CLAVEGRUPO = @AGRUPO  AND INICIALES = @AINICIALES")
                ' The target must not come before the caller in internal order. With the caller at
                ' 3, a target at 2 is refused, and a target at 3 or 4 proceeds.
                sb.AppendLine("							IF @ORDENUSUARIO_A < @ORDENUSUARIO BEGIN")
                sb.AppendLine("								SELECT 'NO SE PUEDE TRANSFERIR A UN USUARIO CON ORDEN MENOR AL USUARIO ORIGEN.' AS ERROR")
                sb.AppendLine("							END ELSE BEGIN")
                sb.AppendLine("								IF ISNULL(@INICIALES,'')= ISNULL(@INICIALES_SUPERVISOR,'') BEGIN")
                sb.AppendLine("									SET @SUPERVISOR =1")
                sb.AppendLine("								END ELSE BEGIN")
                sb.AppendLine("									SET @SUPERVISOR =0")
                sb.AppendLine("								END")
                sb.AppendLine("")
                sb.AppendLine($"								INSERT INTO {nombreTablaBitacora} (CVE_BLOQ, FHA_ALTA,USUARIO,NUM_DOC,USUARIOFIRMANTE,INICIALES,CLAVECICLOESTACION,CLAVEGRUPO,FIRMAENCRIPTADA,CLAVEESTACION,")
                sb.AppendLine("								                     FECHAENTREGA,BOOKID,DOCUMENTOID,ORDENENTREGA,FIRMADO,FECHAFIRMA,FIRMASUPERIOR,FIRMAMANCOMUNADA,COMENTARIOFIRMA,VISTO,FECHAVISTA,TRANSFERIDO,TRANSFERIDOA,TRANSFERIDOPOR,COMENTARIOTRANSFERENCIA,TRANSFERIDOAGRUPO,FECHATRANSFERIDO,AINICIALES,")
                sb.AppendLine("									                 USUARIORECHAZO,INICIALESRECHAZO,COMENTARIORECHAZO,FECHARECHAZADO,RECHAZADO,	FECHAESCALACION,ESCALADOA,FECHAACCION,INFODOCUMENTO,SUPERVISOR,FINALIZADO,ESTATUS)")
                sb.AppendLine("")
                sb.AppendLine("								SELECT @CVE_BLOQ, @FECHATRANSFERENCIA,USUARIO,NULL,USUARIOFIRMANTE,INICIALES,CLAVECICLOESTACION,CLAVEGRUPO,FIRMAENCRIPTADA,CLAVEESTACION,FECHAENTREGA,BOOKID,DOCUMENTOID,ORDENENTREGA,FIRMADO,FECHAFIRMA,FIRMASUPERIOR,FIRMAMANCOMUNADA,COMENTARIOFIRMA,")
                sb.AppendLine("									    VISTO,FECHAVISTA,1,@AINICIALES,@INICIALES_DOC,@COMENTARIOS,@AGRUPO,@FECHATRANSFERENCIA,@AINICIALES,USUARIORECHAZO,INICIALESRECHAZO,COMENTARIORECHAZO,FECHARECHAZADO,RECHAZADO,	")
                sb.AppendLine($"									    FECHAESCALACION,ESCALADOA,@FECHATRANSFERENCIA,INFODOCUMENTO,@SUPERVISOR,0,{6}")
                sb.AppendLine($"									    FROM {nombreTablaCicloDocumentosPendientes}  WHERE NUM_DOC=@FOLIO;")
                sb.AppendLine("")
                sb.AppendLine("								SET @NUM_DOC = ((SELECT TOP 1 FOL_ACT FROM DBCONF_BLOQ WHERE CVE_BLOQ=@CVE_BLOQ AND ESTATUS='A')-1)")
                sb.AppendLine($"								UPDATE {nombreTablaBitacora}  SET @NUM_DOC = NUM_DOC= @NUM_DOC + 1 WHERE NUM_DOC IS NULL AND FHA_ALTA = @FECHATRANSFERENCIA OPTION(MAXDOP 1);")
                sb.AppendLine("								UPDATE DBCONF_BLOQ SET FOL_ACT=@NUM_DOC+1 WHERE CVE_BLOQ=@CVE_BLOQ;")
                sb.AppendLine("")
                ' Matches the hierarchical update except that SUPERVISOR on the pending row is not
                ' written here; the flag is recorded only in the log row.
                sb.AppendLine($"								UPDATE {nombreTablaCicloDocumentosPendientes} SET TRANSFERIDO=1,  FECHATRANSFERIDO=GETDATE(), ESTATUS={6}, COMENTARIOTRANSFERENCIA=@COMENTARIOS, AINICIALES=@AINICIALES , TRANSFERIDOA=@AINICIALES, TRANSFERIDOPOR=@INICIALES_DOC,TRANSFERIDOAGRUPO=@AGRUPO, TRANSFERIDOAESTACION= @AESTACION WHERE NUM_DOC=@FOLIO")
                sb.AppendLine("								SELECT 'HAS TRANSFERIDO CORRECTAMENTE ESTE DOCUMENTO' AS OK")
                sb.AppendLine("						  END")
                sb.AppendLine("						END")
                sb.AppendLine("					END ELSE BEGIN")
                sb.AppendLine("						SELECT 'EL USUARIO SELECCIONADO NO PERTENECE AL GRUPO '+ @AGRUPO+' SELECCIONADO.' AS ERROR")
                sb.AppendLine("					END")
                sb.AppendLine("				END ELSE BEGIN")
                ' Reached under the joint rules when the target group's order differs from the
                ' origin's.
                sb.AppendLine("						SELECT 'EL DOCUMENTO NO SE PUEDE TRANSFERIR A UN GRUPO DIFERENTE CUANDO ES NO SEGUIR EL ORDEN DE GRUPOS.' AS ERROR")
                sb.AppendLine("				END")
                sb.AppendLine("			 END")
                sb.AppendLine("		END ELSE BEGIN")
                sb.AppendLine("			SELECT 'EL GRUPO SELECCIONADO NO PERTENECE A LA ESTACION SELECCIONADA.' AS ERROR")
                sb.AppendLine("		END")
                sb.AppendLine("	END ELSE BEGIN")
                ' Reached when the target station's order is lower than the current one, including
                ' a missing target while the current order is above 0.
                sb.AppendLine("        SELECT 'NO SE PUEDE TRANSFERIR EL DOCUMENTO A UNA ESTACION CON UN ORDEN INFERIOR.' AS ERROR")
                sb.AppendLine("	END")
                sb.AppendLine("END ELSE BEGIN")
                ' Reached when no pending row matches the folio, the caller's initials and ESTATUS
                ' 0.
                sb.AppendLine("	SELECT 'EL DOCUMENTO YA NO ESTA DISPONIBLE PARA TRANSFERIRLO. CONSULTE EL TRACKING PARA MAS DETALLES' AS ERROR")
                sb.AppendLine("END")

                ' Uppercased like the other scripts; only values joined in at run time, such as
                ' @AGRUPO, keep their stored case.
                Return sb.ToString.ToUpper
            Catch ex As Exception
                Throw New Exception($"CLS_ProcedimientosBAL.ScriptsAuthorizeTellme: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Regenerates all three procedures for each authorization record whose Finalizado is true,
        ''' using its Clave as the cycle key. A Nothing list does nothing. An exception from any
        ''' cycle stops the loop, so earlier cycles stay processed and later ones are not reached.
        ''' </summary>
        Sub CheckStoreProcedure()
            Try
                Dim BAL As New CLS_iCicloAutorizacionesBAL()
                Dim modelList = BAL.GetEntityObjectList()

                If Not modelList Is Nothing Then
                    For Each item In modelList
                        If item.Finalizado Then
                            ' Runs in the order authorize, reject, transfer. Each call looks its
                            ' record up by name first, so running again rewrites the script of a
                            ' record it finds.
                            Me.CreateStoredProcedureAuthorize(item.Clave)
                            Me.CreateStoredProcedureReject(item.Clave)
                            Me.CreateStoredProcedureToTransfer(item.Clave)
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw New Exception($"CLS_ProcedimientosBAL.CheckStoreProcedure: {ex.Message}")
            End Try
        End Sub
    End Class
End Namespace
