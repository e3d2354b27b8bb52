Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Namespace BusinessLayer.Reportes
Public Class CLS_ReportesBAL
    ''' <summary>
    ''' These values are the stored report names used for lookup. Changing one means reports already
    ''' saved under the old name are no longer found by GetReport.
    ''' </summary>
    Public Const GetResumeTotalDD As String = "GetResumenTotalDD"
    Public Const GetResumeTotalDDGeneral As String = "GetResumenTotalDDGeneral"
    ''' <summary>
    ''' Constants ending in an underscore are prefixes. The cycle key is appended to them, giving
    ''' one saved report per cycle.
    ''' </summary>
    Public Const GetReportNameGeneric As String = "GetDocumentosDigitales_"
    Public Const GeHistorialDocumento = "GetHistorialDocumento"
    Public Const GeHistorialCiclo = "GetHistorialCiclo"
    Public Const GetDocumentosPendientes As String = "GetDocumentosPendientes_"
    Public Const GetDocumentosFirmados As String = "GetDocumentosFirmados_"
    Public Const GetDocumentosRechazados As String = "GetDocumentosRechazados_"
    Public Const GetDocumentosTransferidos As String = "GetDocumentosTransferidos_"
    Public Const GetDocumentosEscalados As String = "GetDocumentosEscalados_"
    Public Const GetDocumentosFinalizados As String = "GetDocumentosFinalizados_"
    Public Const GetDocumentoDigital As String = "GetDocumentoDigital"
    Public Const GetDocumentosAdjuntos As String = "GetDocumentosAdjuntos_"
    ''' <summary>
    '''Obtiene o crea el reporte de resumen total de Documentos Digitales All
    ''' </summary>
    Function GetOrCreateResumeTotalDDGeneral() As Integer
        ' Every step runs inside this block, so a failure in lookup, SQL building or saving
        ' surfaces as one exception naming this method.
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloAutorizacionesDAL
            ' The summary SQL takes no cycle key, so a single report serves all cycles.
            Dim StringSQL As String = DAL.ScriptsResumeTotalDDGeneral
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport(GetResumeTotalDDGeneral)
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = GetResumeTotalDDGeneral
            ReportInfo.Description = "Resumen general de totales documentos digitales."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PAINICIALES As New CLS_ReportQuestionInfo
            Dim PASUPERVISOR As New CLS_ReportQuestionInfo

            'Pregunta 1
            PAINICIALES.FilterName = "@INICIALES"
            PAINICIALES.FilterPrompt = "INICIALES"
            PAINICIALES.FieldType = "TEXTO"
            PAINICIALES.CompareOperator = "="
            PAINICIALES.Obligatorio = True
            ListaPreguntas.Add(PAINICIALES)

            'Pregunta2
            PASUPERVISOR.FilterName = "@SUPERVISOR"
            ' The supervisor flag is asked for as text, and the prompt expects 0 for no and 1 for
            ' yes.
            PASUPERVISOR.FilterPrompt = "SUPERVISOR (0 - NO, 1- SI)"
            PASUPERVISOR.FieldType = "TEXTO"
            PASUPERVISOR.CompareOperator = "="
            PASUPERVISOR.Obligatorio = True
            ListaPreguntas.Add(PASUPERVISOR)


            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            ' The rethrown exception carries only the original message prefixed with the method
            ' name. The original exception is not attached as inner, so its type and stack trace
            ' are lost here.
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateResumeTotalDDGeneral: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    '''Obtiene o crea el reporte de documentos digitales de un ciclo de autorizacion
    ''' </summary>
    Function GetOrCreateReportCycleGeneric(ClaveCiclo As String, NombreCiclo As String, BookNameOrigen As String)
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            'declaracion de variable para la creacion del sql
            Dim FuncionesBAL As New Funciones.CLS_FuncionesBAL
            ' The SQL is rebuilt on every call, even when the report is found and ActualizarPorChk
            ' then prevents saving.
            Dim StringSQL As String = FuncionesBAL.CreateScriptsGeneric(ClaveCiclo, BookNameOrigen)
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport($"{GetReportNameGeneric}{ClaveCiclo}")
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = $"{GetReportNameGeneric}{ClaveCiclo}"
            ReportInfo.Description = $"Documentos digitales ciclo autorizacion {NombreCiclo} [{ClaveCiclo}]"
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL
            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                ' No question list is passed here, so this report gets no filter prompts, unlike
                ' every other report in this class.
                IdReport = BAL.Save(ReportInfo, Nothing)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateBookCycleGeneric: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Keeps the single document history report, with mandatory cycle key and document id prompts,
    ''' in step with the SQL from StringDocumentHistory.
    ''' </summary>
    Function GetOrCreateDocumentHistory() As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloBitacoraBAL
            Dim StringSQL As String = DAL.StringDocumentHistory
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport(GeHistorialDocumento)
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = GeHistorialDocumento
            ReportInfo.Description = "Historial de un documento en especifico."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PACLAVE_CICLO As New CLS_ReportQuestionInfo
            Dim PADOCUMENTOID As New CLS_ReportQuestionInfo

            'Pregunta 1
            PACLAVE_CICLO.FilterName = "@CLAVE_CICLO"
            PACLAVE_CICLO.FilterPrompt = "Clave del ciclo"
            PACLAVE_CICLO.FieldType = "TEXTO"
            PACLAVE_CICLO.CompareOperator = "="
            PACLAVE_CICLO.Obligatorio = True
            'Pregunta 2
            PADOCUMENTOID.FilterName = "@DOCUMENTOID"
            PADOCUMENTOID.FilterPrompt = "DocumentoId del documento autorizado"
            ' @DOCUMENTOID is typed as text in this report, while the digital document and
            ' attached-documents reports type it as a number.
            PADOCUMENTOID.FieldType = "TEXTO"
            PADOCUMENTOID.CompareOperator = "="
            PADOCUMENTOID.Obligatorio = True

            'Agrega las preguntas al reporte
            ListaPreguntas.Add(PACLAVE_CICLO)
            ListaPreguntas.Add(PADOCUMENTOID)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateDocumentHistory: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Keeps the single cycle history report in step with StringCycleHistory. It has eight prompts,
    ''' six of them marked mandatory.
    ''' </summary>
    Function GetOrCreateCycleHistory() As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloBitacoraBAL
            Dim StringSQL As String = DAL.StringCycleHistory
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport(GeHistorialCiclo)
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = GeHistorialCiclo
            ReportInfo.Description = "Historial de documentos por ciclo."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PAANIO As New CLS_ReportQuestionInfo
            Dim PAMES As New CLS_ReportQuestionInfo
            Dim PATIPOFECHA As New CLS_ReportQuestionInfo
            Dim PACLAVE_CICLO As New CLS_ReportQuestionInfo
            Dim PACLAVE_ESTACION As New CLS_ReportQuestionInfo
            Dim PACLAVE_GRUPO As New CLS_ReportQuestionInfo
            Dim PALIBERADOR As New CLS_ReportQuestionInfo
            Dim PAESTRUCTURA As New CLS_ReportQuestionInfo

            'Pregunta 1
            PAANIO.FilterName = "@ANIO"
            PAANIO.FilterPrompt = "Año a consultar"
            PAANIO.FieldType = "NUMERO"
            PAANIO.CompareOperator = "="
            PAANIO.Obligatorio = True
            'Pregunta 2
            PAMES.FilterName = "@MES"
            PAMES.FilterPrompt = "Mes a consultar"
            PAMES.FieldType = "NUMERO"
            PAMES.CompareOperator = "="
            PAMES.Obligatorio = True

            'Pregunta 3
            PATIPOFECHA.FilterName = "@TIPOFECHA"
            ' The answer is entered as text even though only 0 or 1 is expected. 0 selects the
            ' delivery date and 1 the signing date.
            PATIPOFECHA.FilterPrompt = "Fecha (0 Entrega, 1 Firma)"
            PATIPOFECHA.FieldType = "TEXTO"
            PATIPOFECHA.CompareOperator = "="
            PATIPOFECHA.Obligatorio = True

            'Pregunta 4
            PACLAVE_CICLO.FilterName = "@CLAVE_CICLO"
            PACLAVE_CICLO.FilterPrompt = "Clave del ciclo"
            PACLAVE_CICLO.FieldType = "TEXTO"
            PACLAVE_CICLO.CompareOperator = "="
            PACLAVE_CICLO.Obligatorio = True

            'Pregunta 5
            PACLAVE_ESTACION.FilterName = "@CLAVE_ESTACION"
            PACLAVE_ESTACION.FilterPrompt = "Clave de estacion"
            PACLAVE_ESTACION.FieldType = "TEXTO"
            ' Obligatorio is not set on this question, so it keeps the default of
            ' CLS_ReportQuestionInfo. The same applies to @CLAVE_GRUPO below, unlike the other six
            ' questions.
            PACLAVE_ESTACION.CompareOperator = "="

            'Pregunta 6
            PACLAVE_GRUPO.FilterName = "@CLAVE_GRUPO"
            PACLAVE_GRUPO.FilterPrompt = "Clave de grupo"
            PACLAVE_GRUPO.FieldType = "TEXTO"
            PACLAVE_GRUPO.CompareOperator = "="

            'Pregunta 7
            PALIBERADOR.FilterName = "@USER"
            PALIBERADOR.FilterPrompt = "Usuario del ciclo"
            PALIBERADOR.FieldType = "TEXTO"
            PALIBERADOR.CompareOperator = "="
            PALIBERADOR.Obligatorio = True

            'Pregunta 8
            PAESTRUCTURA.FilterName = "@ESTRUCTURA"
            ' 0 loads the result rows and 1 loads only the structure, as the prompt states.
            PAESTRUCTURA.FilterPrompt = "0 cargar resultados, 1 cargar estructura"
            PAESTRUCTURA.FieldType = "NUMERO"
            PAESTRUCTURA.CompareOperator = "="
            PAESTRUCTURA.Obligatorio = True

            'Agrega las preguntas al reporte
            ListaPreguntas.Add(PAANIO)
            ListaPreguntas.Add(PAMES)
            ListaPreguntas.Add(PATIPOFECHA)
            ListaPreguntas.Add(PACLAVE_CICLO)
            ListaPreguntas.Add(PACLAVE_ESTACION)
            ListaPreguntas.Add(PACLAVE_GRUPO)
            ListaPreguntas.Add(PALIBERADOR)
            ListaPreguntas.Add(PAESTRUCTURA)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateCycleHistory: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Keeps one pending-documents report per cycle key. The name is the prefix followed by the
    ''' key, for example "GetDocumentosPendientes_ABC".
    ''' </summary>
    Function GetOrCreateDocumentosPendientes(ClaveCiclo As String) As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloDocumentosPendientesDAL
            ' The SQL depends on the cycle key, so each cycle's report holds its own statement.
            Dim StringSQL As String = DAL.ScriptsDocumentosPendientes(ClaveCiclo)
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport($"{GetDocumentosPendientes}{ClaveCiclo}")
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = $"{GetDocumentosPendientes}{ClaveCiclo}"
            ReportInfo.Description = $"Documentos Pendientes ciclo ({ClaveCiclo})."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PAINICIALES As New CLS_ReportQuestionInfo

            'Pregunta 1
            PAINICIALES.FilterName = "@INICIALES"
            PAINICIALES.FilterPrompt = "INICIALES"
            PAINICIALES.FieldType = "TEXTO"
            PAINICIALES.CompareOperator = "="
            PAINICIALES.Obligatorio = True
            ' This binds @INICIALES to the UserId environment variable. The summary-total report's
            ' @INICIALES has no such binding.
            PAINICIALES.EnvironmentVariable = CLS_ReportQuestionInfo.eEnvironmentVariables.UserId

            ListaPreguntas.Add(PAINICIALES)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreatePendientes: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Keeps one signed-documents report per cycle key, named as the prefix followed by the key.
    ''' </summary>
    Function GetOrCreateDocumentosFirmados(ClaveCiclo As String) As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloDocumentosFirmadosDAL
            Dim StringSQL As String = DAL.ScriptsDocumentosFirmados(ClaveCiclo)
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport($"{GetDocumentosFirmados}{ClaveCiclo}")
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = $"{GetDocumentosFirmados}{ClaveCiclo}"
            ReportInfo.Description = $"Documentos Firmados ciclo ({ClaveCiclo})."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PAINICIALES As New CLS_ReportQuestionInfo

            'Pregunta 1
            PAINICIALES.FilterName = "@INICIALES"
            PAINICIALES.FilterPrompt = "INICIALES"
            PAINICIALES.FieldType = "TEXTO"
            PAINICIALES.CompareOperator = "="
            PAINICIALES.Obligatorio = True
            PAINICIALES.EnvironmentVariable = CLS_ReportQuestionInfo.eEnvironmentVariables.UserId

            ListaPreguntas.Add(PAINICIALES)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateDocumentosFirmados: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Keeps one rejected-documents report per cycle key, named as the prefix followed by the key.
    ''' </summary>
    Function GetOrCreateDocumentosRechazados(ClaveCiclo As String) As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloDocumentosRechazadosDAL
            Dim StringSQL As String = DAL.ScriptsDocumentosRechazados(ClaveCiclo)
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport($"{GetDocumentosRechazados}{ClaveCiclo}")
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = $"{GetDocumentosRechazados}{ClaveCiclo}"
            ReportInfo.Description = $"Documentos Rechazados ciclo ({ClaveCiclo})."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PAINICIALES As New CLS_ReportQuestionInfo

            'Pregunta 1
            PAINICIALES.FilterName = "@INICIALES"
            PAINICIALES.FilterPrompt = "INICIALES"
            PAINICIALES.FieldType = "TEXTO"
            PAINICIALES.CompareOperator = "="
            PAINICIALES.Obligatorio = True
            PAINICIALES.EnvironmentVariable = CLS_ReportQuestionInfo.eEnvironmentVariables.UserId

            ListaPreguntas.Add(PAINICIALES)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateDocumentosRechazados: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Keeps one completed-documents report per cycle key, named as the prefix followed by the key.
    ''' </summary>
    Function GetOrCreateDocumentosFinalizados(ClaveCiclo As String) As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloDocumentosFinalizadosDAL
            Dim StringSQL As String = DAL.ScriptsDocumentosFinalizados(ClaveCiclo)
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport($"{GetDocumentosFinalizados}{ClaveCiclo}")
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = $"{GetDocumentosFinalizados}{ClaveCiclo}"
            ReportInfo.Description = $"Documentos Finalizados ciclo ({ClaveCiclo})."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PAINICIALES As New CLS_ReportQuestionInfo

            'Pregunta 1
            PAINICIALES.FilterName = "@INICIALES"
            PAINICIALES.FilterPrompt = "INICIALES"
            PAINICIALES.FieldType = "TEXTO"
            PAINICIALES.CompareOperator = "="
            PAINICIALES.Obligatorio = True
            PAINICIALES.EnvironmentVariable = CLS_ReportQuestionInfo.eEnvironmentVariables.UserId

            ListaPreguntas.Add(PAINICIALES)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateDocumentosFinalizados: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Keeps one escalated-documents report per cycle key, named as the prefix followed by the key.
    ''' </summary>
    Function GetOrCreateDocumentosEscalados(ClaveCiclo As String) As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloDocumentosEscaladosDAL
            Dim StringSQL As String = DAL.ScriptsDocumentosEscalados(ClaveCiclo)
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport($"{GetDocumentosEscalados}{ClaveCiclo}")
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = $"{GetDocumentosEscalados}{ClaveCiclo}"
            ReportInfo.Description = $"Documentos Escalados ciclo ({ClaveCiclo})."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PAINICIALES As New CLS_ReportQuestionInfo

            'Pregunta 1
            PAINICIALES.FilterName = "@INICIALES"
            PAINICIALES.FilterPrompt = "INICIALES"
            PAINICIALES.FieldType = "TEXTO"
            PAINICIALES.CompareOperator = "="
            PAINICIALES.Obligatorio = True
            PAINICIALES.EnvironmentVariable = CLS_ReportQuestionInfo.eEnvironmentVariables.UserId

            ListaPreguntas.Add(PAINICIALES)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateDocumentosEscalados: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Keeps one transferred-documents report per cycle key, named as the prefix followed by the
    ''' key.
    ''' </summary>
    Function GetOrCreateDocumentosTransferidos(ClaveCiclo As String) As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloDocumentosTransferidosDAL
            Dim StringSQL As String = DAL.ScriptsDocumentosTransferidos(ClaveCiclo)
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport($"{GetDocumentosTransferidos}{ClaveCiclo}")
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = $"{GetDocumentosTransferidos}{ClaveCiclo}"
            ReportInfo.Description = $"Documentos Transferidos ciclo ({ClaveCiclo})."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PAINICIALES As New CLS_ReportQuestionInfo

            'Pregunta 1
            PAINICIALES.FilterName = "@INICIALES"
            PAINICIALES.FilterPrompt = "INICIALES"
            PAINICIALES.FieldType = "TEXTO"
            PAINICIALES.CompareOperator = "="
            PAINICIALES.Obligatorio = True
            PAINICIALES.EnvironmentVariable = CLS_ReportQuestionInfo.eEnvironmentVariables.UserId

            ListaPreguntas.Add(PAINICIALES)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateDocumentosTransferidos: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Keeps the single digital document details report, with mandatory cycle key and numeric
    ''' document id prompts.
    ''' </summary>
    Function GetOrCreateDocumentoDigital() As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloFieldsBookDD_DAL
            Dim StringSQL As String = DAL.ScriptsDocumentosDigitales()
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport(GetDocumentoDigital)
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = GetDocumentoDigital
            ReportInfo.Description = "Detalles Documento Digital."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PACLAVE_CICLO As New CLS_ReportQuestionInfo
            Dim PADOCUMENTOID As New CLS_ReportQuestionInfo
            ' The prompt text repeats the filter name without the @ prefix, unlike the wording
            ' used in the document history report.
            PACLAVE_CICLO.FilterName = "@CLAVE_CICLO"
            PACLAVE_CICLO.FilterPrompt = "CLAVE_CICLO"
            PACLAVE_CICLO.FieldType = "TEXTO"
            PACLAVE_CICLO.CompareOperator = "="
            PACLAVE_CICLO.Obligatorio = True

            PADOCUMENTOID.FilterName = "@DOCUMENTOID"
            PADOCUMENTOID.FilterPrompt = "DOCUMENTOID"
            ' @DOCUMENTOID is a number here and in the attached-documents report, but text in the
            ' document history report.
            PADOCUMENTOID.FieldType = "NUMERO"
            PADOCUMENTOID.CompareOperator = "="
            PADOCUMENTOID.Obligatorio = True

            ListaPreguntas.Add(PACLAVE_CICLO)
            ListaPreguntas.Add(PADOCUMENTOID)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateDocumentosTransferidos: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Only cycles flagged Finalizado get per-cycle reports. A Nothing list is skipped without
    ''' error.
    ''' </summary>
    Sub CheckReports()
        Try
            Dim BAL As New CLS_iCicloAutorizacionesBAL
            Dim Items As List(Of CLS_iCicloAutorizacionesInfo) = BAL.GetEntityObjectList
            If Not Items Is Nothing Then
                ' An exception for any cycle is rethrown, which stops processing of all cycles
                ' after it.
                For Each CicloInfo As CLS_iCicloAutorizacionesInfo In Items
                    If CicloInfo.Finalizado Then
                        CheckReportsByCycle(CicloInfo)
                    End If
                Next
            End If
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.CheckReports: {ex.Message}")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the seven per-cycle reports in this order and discards the returned ids. If one call
    ''' fails, the calls after it are not made for this cycle.
    ''' </summary>
    Sub CheckReportsByCycle(CicloInfo As CLS_iCicloAutorizacionesInfo)
        Try
            GetOrCreateDocumentosPendientes(CicloInfo.Clave)
            GetOrCreateDocumentosFirmados(CicloInfo.Clave)
            GetOrCreateDocumentosRechazados(CicloInfo.Clave)
            GetOrCreateDocumentosFinalizados(CicloInfo.Clave)
            GetOrCreateDocumentosEscalados(CicloInfo.Clave)
            GetOrCreateDocumentosTransferidos(CicloInfo.Clave)
            ' The attached-documents report is refreshed here together with the six status
            ' reports, so each finished cycle gets all seven.
            GetOrCreateReportAttachedDocuments(CicloInfo.Clave)
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.CheckReportsByCycle: {ex.Message}")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps one attached-files report per cycle key. Its only prompt is the document id, because
    ''' the cycle is already fixed by the name and the SQL.
    ''' </summary>
    Function GetOrCreateReportAttachedDocuments(ClaveCiclo As String) As Integer
        Try
            Dim IdReport As Integer = 0
            Dim MTO As New CLS_MAESTRA
            Dim DAL As New CLS_iCicloDocumentosAdjuntosDAL
            ' The statement comes from CreateScripsDocumentosAdjuntos for this cycle key and is
            ' rebuilt on every call.
            Dim StringSQL As String = DAL.CreateScripsDocumentosAdjuntos(ClaveCiclo)
            Dim BAL As New CLS_ReportBAL
            'Busca si existe el reporte
            Dim ReportInfo As CLS_ReportInfo = BAL.GetReport($"{GetDocumentosAdjuntos}{ClaveCiclo}")
            'Si no recupera la informacion, se crea un nuevo objeto
            If (ReportInfo Is Nothing OrElse ReportInfo.Id <= 0) Then
                ReportInfo = New CLS_ReportInfo
            End If
            'Establece los nuevos valores
            ReportInfo.Name = $"{GetDocumentosAdjuntos}{ClaveCiclo}"
            ReportInfo.Description = $"Archivos Adjuntos ciclo ({ClaveCiclo})."
            ReportInfo.ReportType = CLS_ReportInfo.eReportType.Listado
            ReportInfo.SQLStatement = StringSQL


            '**** Crea las preguntas del catalogo. ****'
            Dim ListaPreguntas As New List(Of CLS_ReportQuestionInfo)
            Dim PADOCUMENTOID As New CLS_ReportQuestionInfo

            'Pregunta 1
            PADOCUMENTOID.FilterName = "@DOCUMENTOID"
            PADOCUMENTOID.FilterPrompt = "DocumentoId"
            PADOCUMENTOID.FieldType = "NUMERO"
            PADOCUMENTOID.CompareOperator = "="
            PADOCUMENTOID.Obligatorio = True

            ListaPreguntas.Add(PADOCUMENTOID)

            'Actualiza el reporte solo si se ha bandereado esta opcion desde la base de datos
            If ReportInfo.ActualizarPorChk Then
                IdReport = BAL.Save(ReportInfo, ListaPreguntas)
            End If
            'Si esta especificado un id de reporte, se encontro el reporte en memoria o en la base de datos, y se actualizo si fue requerido
            If ReportInfo.Id > 0 Then
                IdReport = ReportInfo.Id
            End If
            Return IdReport
        Catch ex As Exception
            Throw New Exception($"CLS_ReportesBAL.GetOrCreateReportAttachedDocuments: {ex.Message}")
        End Try
    End Function

End Class
End Namespace
