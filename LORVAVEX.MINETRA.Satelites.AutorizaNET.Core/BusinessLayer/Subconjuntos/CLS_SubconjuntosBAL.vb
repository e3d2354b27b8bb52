' Makes sure each authorization cycle has a fixed family of report-backed subsets, creating any
' that are missing. Each GetOrCreate method looks a subset up by a code built from a fixed prefix
' plus the cycle key, and returns it if found. Otherwise it looks up the report whose name is
' built the same way, and saves a new read-only subset pointing at that report. CheckSubsets walks
' every finished cycle and hands each to CheckSubsetsByCycle, which creates the pending subset
' first, adds its four action buttons, then creates the other five subsets. Every method wraps any
' error in a new exception prefixed with its own name.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Cuentas
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procedimientos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Reportes
Imports System.IO
Imports LORVAVEX.PROCNASA.GLOBAL

Namespace BusinessLayer.Subconjuntos

    ''' <summary>
    ''' Has no fields and keeps no state between calls; each method creates its own CLS_SubSet,
    ''' CLS_ReportBAL or button objects, so calls are independent and can be repeated, because
    ''' existing subsets and buttons are found by code or prompt and never duplicated by this class.
    ''' </summary>
    Public Class CLS_SubconjuntosBAL
        ''' <summary>
        ''' The generic prefix is joined to the cycle key with no separator ("SUBSET_" + "C01" gives
        ''' "SUBSET_C01"), while the per-state prefixes below get an underscore between prefix and
        ''' key.
        ''' </summary>
        Public Const DefaultSubsetCodeGeneric As String = "SUBSET_"
        ''' <summary>
        ''' The per-state codes are built as prefix + "_" + key, e.g. "SUBSET_PENDIENTES_CICLO_C01"
        ''' for key "C01"; lookups and saves must build the code in exactly this form or an existing
        ''' subset will not be found and a second one would be created.
        ''' </summary>
        Public Const DefaultSubsetCodePending As String = "SUBSET_PENDIENTES_CICLO"
        Public Const DefaultSubsetCodeSigned As String = "SUBSET_FIRMADOS_CICLO"
        Public Const DefaultSubsetCodeTransferred As String = "SUBSET_TRANSFERIDOS_CICLO"
        Public Const DefaultSubsetCodeScaled As String = "SUBSET_ESCALADOS_CICLO"
        Public Const DefaultSubsetCodeRejected As String = "SUBSET_RECHAZADOS_CICLO"
        Public Const DefaultSubsetCodeFinished As String = "SUBSET_FINALIZADOS_CICLO"

        ''' <summary>
        ''' Este método se encarga de verificar si existe un subconjunto con un código por default, si no existe, lo crea.
        ''' </summary>
        Public Function GetOrCreateGenericSubset(ByVal ClaveCiclo As String, ByVal NombreCiclo As String) As CLS_SubsetInfo
            Try
                ' Setting the return value first means a path that reaches End Function without a
                ' Return, which happens when no matching report exists, yields Nothing to the
                ' caller.
                GetOrCreateGenericSubset = Nothing

                ' The same code string is used both to look up the subset and to store it on a
                ' newly created one, so a later call finds what this call saved.
                Dim Code As String = String.Format("{0}{1}", DefaultSubsetCodeGeneric, ClaveCiclo)
                Dim BAL As New CLS_SubSet()
                ' A non-Nothing result means the subset already exists, and it is returned as
                ' stored, without checking or changing its settings.
                Dim SubsetInfo As CLS_SubsetInfo = BAL.GetSubSetConfiguration(Code)

                ' Only the lookup by code decides whether to create; a subset whose report was
                ' later removed is still returned here.
                If SubsetInfo IsNot Nothing Then
                    Return SubsetInfo
                End If

                Dim ReportBAL As New CLS_ReportBAL
                ' The source report must already exist under the name "GetDocumentosDigitales_" +
                ' key, e.g. "GetDocumentosDigitales_C01"; this method never creates reports.
                Dim ReportName As String = String.Format("{0}{1}", "GetDocumentosDigitales_", ClaveCiclo)
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)

                ' An Id of zero or less is taken as "report not found", and no subset is created.
                ' If GetReport returned Nothing instead, reading Id would throw, and the Catch
                ' below would rewrap the error.
                If ReportInfo.Id > 0 Then
                    SubsetInfo = New CLS_SubsetInfo()
                    ' New subsets are read-only views: no editing, no new rows and no email, Excel
                    ' or preview buttons.
                    SubsetInfo.AllowEdit = False
                    SubsetInfo.AllowNew = False
                    SubsetInfo.Code = Code
                    SubsetInfo.DisplayEmailButton = False
                    SubsetInfo.DisplayExcelButton = False
                    SubsetInfo.DisplayPreviewButton = False
                    SubsetInfo.SourceId = ReportInfo.Id
                    SubsetInfo.SourceType = CLS_SubsetInfo.eSubSetSourceType.Report
                    ' Unlike the per-state titles, this one shows both the cycle name and key,
                    ' e.g. "Documentos_D Ciclo 1 [C01]".
                    SubsetInfo.Title = String.Format("Documentos_D {0} [{1}]", NombreCiclo, ClaveCiclo)
                    ' Save returns the new identifier, which is copied onto the object so callers
                    ' get a subset with a usable Id rather than the default.
                    SubsetInfo.Id = BAL.Save(SubsetInfo)
                    Return SubsetInfo
                End If
            Catch ex As Exception
                ' Only the message of the inner error is kept, behind this method's name. Nested
                ' calls therefore stack prefixes, e.g. "CLS_SubconjuntosBAL.CheckSubsetsByCycle:
                ' CLS_SubconjuntosBAL.GetOrCreateSubsetPending: ...".
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.GetOrCreateGenericSubset: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Este método se encarga de verificar si existe un subconjunto para determinado ciclo, si no existe un subconjunto para el ciclo pendiente lo crea
        ''' </summary>
        Public Function GetOrCreateSubsetPending(ByVal ClaveCiclo As String) As Integer
            Try
                ' Unlike its siblings this method returns just the Id; 0 means no subset exists
                ' and none could be created because the report is missing.
                ' AddButtonToSubsetPendingCycle relies on that 0 to skip adding buttons.
                GetOrCreateSubsetPending = 0

                Dim BAL As New CLS_SubSet()
                ' The code string is built here and again when saving; both must stay identical
                ' for later lookups to find the saved subset.
                Dim SubsetInfo As CLS_SubsetInfo = BAL.GetSubSetConfiguration(String.Format("{0}_{1}", DefaultSubsetCodePending, ClaveCiclo))

                ' An existing subset returns its stored Id without further checks.
                If SubsetInfo IsNot Nothing Then
                    Return SubsetInfo.Id
                End If

                Dim ReportBAL As New CLS_ReportBAL
                Dim ReportName As String = String.Format("{0}{1}", "GetDocumentosPendientes_", ClaveCiclo)
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)

                ' The report "GetDocumentosPendientes_" + key must already exist; with Id <= 0 the
                ' method falls through and returns the 0 set above.
                If ReportInfo.Id > 0 Then
                    SubsetInfo = New CLS_SubsetInfo()
                    SubsetInfo.AllowEdit = False
                    SubsetInfo.AllowNew = False
                    ' This must match the lookup code built above character for character.
                    SubsetInfo.Code = String.Format("{0}_{1}", DefaultSubsetCodePending, ClaveCiclo)
                    SubsetInfo.DisplayEmailButton = False
                    SubsetInfo.DisplayExcelButton = False
                    SubsetInfo.DisplayPreviewButton = False
                    SubsetInfo.SourceId = ReportInfo.Id
                    SubsetInfo.SourceType = CLS_SubsetInfo.eSubSetSourceType.Report
                    ' The title puts the cycle key in parentheses, e.g. "Documentos Pendientes
                    ' (C01)".
                    SubsetInfo.Title = String.Format("Documentos Pendientes ({0})", ClaveCiclo)
                    SubsetInfo.Id = BAL.Save(SubsetInfo)
                    ' Returns the Id produced by Save, which becomes the SubsetId passed to
                    ' AddButtonToSubsetPendingCycle.
                    Return SubsetInfo.Id
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.GetOrCreateSubsetPending: {0}", ex.Message))
            End Try

        End Function

        ''' <summary>
        ''' Este método se encarga de verificar si existe un subconjunto para documentos firmados, si no existe lo crea
        ''' </summary>
        Public Function GetOrCreateSubsetSigned(ByVal ClaveCiclo As String) As CLS_SubsetInfo
            Try
                ' Nothing is returned when the report "GetDocumentosFirmados_" + key does not
                ' exist.
                GetOrCreateSubsetSigned = Nothing

                Dim BAL As New CLS_SubSet()
                Dim SubsetInfo As CLS_SubsetInfo = BAL.GetSubSetConfiguration(String.Format("{0}_{1}", DefaultSubsetCodeSigned, ClaveCiclo))

                ' Same get-or-create pattern as the pending subset, but the whole subset object is
                ' returned instead of only its Id.
                If SubsetInfo IsNot Nothing Then
                    Return SubsetInfo
                End If

                Dim ReportBAL As New CLS_ReportBAL
                Dim ReportName As String = String.Format("{0}{1}", "GetDocumentosFirmados_", ClaveCiclo)
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)

                ' No subset is created unless the matching report was found with a positive Id.
                If ReportInfo.Id > 0 Then
                    SubsetInfo = New CLS_SubsetInfo()
                    SubsetInfo.AllowEdit = False
                    SubsetInfo.AllowNew = False
                    SubsetInfo.Code = String.Format("{0}_{1}", DefaultSubsetCodeSigned, ClaveCiclo)
                    SubsetInfo.DisplayEmailButton = False
                    SubsetInfo.DisplayExcelButton = False
                    SubsetInfo.DisplayPreviewButton = False
                    SubsetInfo.SourceId = ReportInfo.Id
                    SubsetInfo.SourceType = CLS_SubsetInfo.eSubSetSourceType.Report
                    SubsetInfo.Title = String.Format("Documentos Firmados ({0})", ClaveCiclo)
                    SubsetInfo.Id = BAL.Save(SubsetInfo)
                    Return SubsetInfo
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.GetOrCreateSubsetSigned: {0}", ex.Message))
            End Try

        End Function

        ''' <summary>
        ''' Este método se encarga de verificar si existe un subconjunto para documentos transferidos, si no existe lo crea
        ''' </summary>
        Public Function GetOrCreateSubsetTransferred(ByVal ClaveCiclo As String) As CLS_SubsetInfo
            Try
                ' Returns Nothing if neither the subset nor the report
                ' "GetDocumentosTransferidos_" + key exists.
                GetOrCreateSubsetTransferred = Nothing

                Dim BAL As New CLS_SubSet()
                Dim SubsetInfo As CLS_SubsetInfo = BAL.GetSubSetConfiguration(String.Format("{0}_{1}", DefaultSubsetCodeTransferred, ClaveCiclo))

                If SubsetInfo IsNot Nothing Then
                    Return SubsetInfo
                End If

                Dim ReportBAL As New CLS_ReportBAL
                Dim ReportName As String = String.Format("{0}{1}", "GetDocumentosTransferidos_", ClaveCiclo)
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)

                ' Creation happens only when the report lookup gives a positive Id; otherwise the
                ' method ends without a Return.
                If ReportInfo.Id > 0 Then
                    SubsetInfo = New CLS_SubsetInfo()
                    SubsetInfo.AllowEdit = False
                    SubsetInfo.AllowNew = False
                    SubsetInfo.Code = String.Format("{0}_{1}", DefaultSubsetCodeTransferred, ClaveCiclo)
                    SubsetInfo.DisplayEmailButton = False
                    SubsetInfo.DisplayExcelButton = False
                    SubsetInfo.DisplayPreviewButton = False
                    SubsetInfo.SourceId = ReportInfo.Id
                    SubsetInfo.SourceType = CLS_SubsetInfo.eSubSetSourceType.Report
                    SubsetInfo.Title = String.Format("Documentos Transferidos ({0})", ClaveCiclo)
                    SubsetInfo.Id = BAL.Save(SubsetInfo)
                    Return SubsetInfo
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.GetOrCreateSubsetTransferred: {0}", ex.Message))
            End Try

        End Function

        ''' <summary>
        ''' Este método se encarga de verificar si existe un subconjunto para documentos escalados, si no existe lo crea
        ''' </summary>
        Public Function GetOrCreateSubsetScaled(ByVal ClaveCiclo As String) As CLS_SubsetInfo
            Try
                GetOrCreateSubsetScaled = Nothing

                Dim BAL As New CLS_SubSet()
                ' Looks up "SUBSET_ESCALADOS_CICLO_" + key; the report it falls back to is
                ' "GetDocumentosEscalados_" + key.
                Dim SubsetInfo As CLS_SubsetInfo = BAL.GetSubSetConfiguration(String.Format("{0}_{1}", DefaultSubsetCodeScaled, ClaveCiclo))

                If SubsetInfo IsNot Nothing Then
                    Return SubsetInfo
                End If

                Dim ReportBAL As New CLS_ReportBAL
                Dim ReportName As String = String.Format("{0}{1}", "GetDocumentosEscalados_", ClaveCiclo)
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)

                ' With no report found, the Nothing set at the start is returned.
                If ReportInfo.Id > 0 Then
                    SubsetInfo = New CLS_SubsetInfo()
                    SubsetInfo.AllowEdit = False
                    SubsetInfo.AllowNew = False
                    SubsetInfo.Code = String.Format("{0}_{1}", DefaultSubsetCodeScaled, ClaveCiclo)
                    SubsetInfo.DisplayEmailButton = False
                    SubsetInfo.DisplayExcelButton = False
                    SubsetInfo.DisplayPreviewButton = False
                    SubsetInfo.SourceId = ReportInfo.Id
                    SubsetInfo.SourceType = CLS_SubsetInfo.eSubSetSourceType.Report
                    SubsetInfo.Title = String.Format("Documentos Escalados ({0})", ClaveCiclo)
                    SubsetInfo.Id = BAL.Save(SubsetInfo)
                    Return SubsetInfo
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.GetOrCreateSubsetScaled: {0}", ex.Message))
            End Try

        End Function

        ''' <summary>
        ''' Este método se encarga de verificar si existe un subconjunto para documentos rechazados, si no existe lo crea
        ''' </summary>
        Public Function GetOrCreateSubsetRejected(ByVal ClaveCiclo As String) As CLS_SubsetInfo
            Try
                GetOrCreateSubsetRejected = Nothing

                Dim BAL As New CLS_SubSet()
                ' Looks up "SUBSET_RECHAZADOS_CICLO_" + key; the report it falls back to is
                ' "GetDocumentosRechazados_" + key.
                Dim SubsetInfo As CLS_SubsetInfo = BAL.GetSubSetConfiguration(String.Format("{0}_{1}", DefaultSubsetCodeRejected, ClaveCiclo))

                If SubsetInfo IsNot Nothing Then
                    Return SubsetInfo
                End If

                Dim ReportBAL As New CLS_ReportBAL
                Dim ReportName As String = String.Format("{0}{1}", "GetDocumentosRechazados_", ClaveCiclo)
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)

                If ReportInfo.Id > 0 Then
                    SubsetInfo = New CLS_SubsetInfo()
                    SubsetInfo.AllowEdit = False
                    SubsetInfo.AllowNew = False
                    SubsetInfo.Code = String.Format("{0}_{1}", DefaultSubsetCodeRejected, ClaveCiclo)
                    SubsetInfo.DisplayEmailButton = False
                    SubsetInfo.DisplayExcelButton = False
                    SubsetInfo.DisplayPreviewButton = False
                    SubsetInfo.SourceId = ReportInfo.Id
                    SubsetInfo.SourceType = CLS_SubsetInfo.eSubSetSourceType.Report
                    SubsetInfo.Title = String.Format("Documentos Rechazados ({0})", ClaveCiclo)
                    SubsetInfo.Id = BAL.Save(SubsetInfo)
                    Return SubsetInfo
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.GetOrCreateSubsetRejected: {0}", ex.Message))
            End Try

        End Function


        ''' <summary>
        ''' Este método se encarga de verificar si existe un subconjunto para documentos finalizados, si no existe lo crea
        ''' </summary>
        Public Function GetOrCreateSubsetFinished(ByVal ClaveCiclo As String) As CLS_SubsetInfo
            Try
                GetOrCreateSubsetFinished = Nothing

                Dim BAL As New CLS_SubSet()
                ' Looks up "SUBSET_FINALIZADOS_CICLO_" + key; the report it falls back to is
                ' "GetDocumentosFinalizados_" + key.
                Dim SubsetInfo As CLS_SubsetInfo = BAL.GetSubSetConfiguration(String.Format("{0}_{1}", DefaultSubsetCodeFinished, ClaveCiclo))

                If SubsetInfo IsNot Nothing Then
                    Return SubsetInfo
                End If

                Dim ReportBAL As New CLS_ReportBAL
                Dim ReportName As String = String.Format("{0}{1}", "GetDocumentosFinalizados_", ClaveCiclo)
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)

                ' As in the other per-state methods, a missing report leaves the subset uncreated
                ' and returns Nothing.
                If ReportInfo.Id > 0 Then
                    SubsetInfo = New CLS_SubsetInfo()
                    SubsetInfo.AllowEdit = False
                    SubsetInfo.AllowNew = False
                    SubsetInfo.Code = String.Format("{0}_{1}", DefaultSubsetCodeFinished, ClaveCiclo)
                    SubsetInfo.DisplayEmailButton = False
                    SubsetInfo.DisplayExcelButton = False
                    SubsetInfo.DisplayPreviewButton = False
                    SubsetInfo.SourceId = ReportInfo.Id
                    SubsetInfo.SourceType = CLS_SubsetInfo.eSubSetSourceType.Report
                    SubsetInfo.Title = String.Format("Documentos Finalizados ({0})", ClaveCiclo)
                    SubsetInfo.Id = BAL.Save(SubsetInfo)
                    Return SubsetInfo
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.GetOrCreateSubsetFinished: {0}", ex.Message))
            End Try

        End Function
        ''' <summary>
        ''' Este método verifica, para cada ciclo finalizado, si existen los subconjuntos por default y de no encontrarse los crea
        ''' </summary>
        Public Sub CheckSubsets()
            Try

                Dim BAL As New CLS_iCicloAutorizacionesBAL()
                ' Loads every cycle and filters in memory on Finalizado below.
                Dim CycleList As List(Of CLS_iCicloAutorizacionesInfo) = BAL.GetEntityObjectList()

                ' A Nothing list is treated as no cycles, and the method does nothing.
                If CycleList IsNot Nothing Then
                    For Each Ciclo As CLS_iCicloAutorizacionesInfo In CycleList
                        ' Only finished cycles get subsets; unfinished cycles are skipped and may
                        ' be picked up by a later call once finished.
                        If Ciclo.Finalizado Then
                            CheckSubsetsByCycle(Ciclo)
                        End If
                    Next
                End If


            Catch ex As Exception
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.CheckSubsets: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Verifica si existen los subconjuntos del ciclo, de no encontrarse los crea
        ''' </summary>
        ''' <param name="CicloInfo"></param>
        Public Sub CheckSubsetsByCycle(ByVal CicloInfo As CLS_iCicloAutorizacionesInfo)
            Try
                ' The pending subset is created first because its Id is needed to attach buttons
                ' on the next line.
                Dim IdSubsetPending As Integer = GetOrCreateSubsetPending(CicloInfo.Clave)
                ' If the pending report is missing, the Id is 0 and the button step does nothing,
                ' while the other subsets below are still attempted.
                AddButtonToSubsetPendingCycle(IdSubsetPending, CicloInfo.Clave)
                ' The returned subsets are not used further; these calls exist to make each subset
                ' exist. A Nothing result (missing report) is not an error, but any exception
                ' stops the remaining calls for this cycle and, through CheckSubsets, for all
                ' later cycles too.
                Dim SubsetSigned As CLS_SubsetInfo = GetOrCreateSubsetSigned(CicloInfo.Clave)
                Dim SubsetRejected As CLS_SubsetInfo = GetOrCreateSubsetRejected(CicloInfo.Clave)
                Dim SubsetFinished As CLS_SubsetInfo = GetOrCreateSubsetFinished(CicloInfo.Clave)
                Dim SubsetScaled As CLS_SubsetInfo = GetOrCreateSubsetScaled(CicloInfo.Clave)
                Dim SubsetTransferred As CLS_SubsetInfo = GetOrCreateSubsetTransferred(CicloInfo.Clave)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.CheckSubsetsByCycle: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Este método se encarga de buscar y agregar los botones al subconjunto de documentos pendientes, en caso de no existir los botones por default, se crean.
        ''' </summary>
        ''' <param name="SubsetId">Id del subconjunto</param>
        Public Function AddButtonToSubsetPendingCycle(ByVal SubsetId As Integer, ByVal ClaveCiclo As String) As Boolean
            Try
                Dim FuncionesBAL As New CLS_FuncionesBAL()
                Dim ProceduresBAL As New CLS_ProcedimientosBAL()
                Dim ReportsBAL As New CLS_ReportesBAL()

                ' Reset for each button before use, so a path left over from an earlier button is
                ' never reused.
                Dim ParameterFilePath As String = ""

                Dim ButtonId As Integer = 0

                ' A SubsetId of 0 or less (the pending subset could not be created) skips
                ' everything, and the method still returns True.
                If SubsetId > 0 Then
                    Dim ButtonsBAL As New CLS_Button
                    ' The filter matches an existing button by subset, program, section and prompt
                    ' text; renaming a prompt would make the next run create a duplicate under the
                    ' new name.
                    Dim Filter As New CLS_ButtonInfo
                    Filter.IdConfiguracion = SubsetId
                    Filter.ProgramName = CLS_ButtonInfo.eProgramName.Eventos3.ToString()
                    Filter.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.SbBarraEventos.ToString()
                    Filter.Prompt = "Autorizar"
                    Dim ButtonsList As List(Of CLS_ButtonInfo) = ButtonsBAL.FindBy(Filter)
                    ' A Nothing list or an empty list both mean the button is missing; the same
                    ' filter object is then filled in and saved as the new button.
                    If ButtonsList Is Nothing OrElse ButtonsList.Count <= 0 Then
                        Filter.IdConfiguracion = SubsetId
                        Filter.ProgramName = CLS_ButtonInfo.eProgramName.Eventos3.ToString()
                        Filter.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.SbBarraEventos.ToString()
                        Filter.Prompt = "Autorizar"
                        Filter.ProcessType = CLS_ButtonInfo.eType.Proceso
                        Filter.MinetraOptionType = CLS_OptionTypeInfo.eMinetraElement.Proceso
                        Filter.Description = "Mediante esta opción usted podrá Autorizar un documento."
                        ' The stored procedure is created only when the button is missing, so
                        ' existing buttons never trigger procedure creation; its returned id links
                        ' the button to that procedure.
                        Filter.OptionTypeId = ProceduresBAL.CreateStoredProcedureAuthorize(ClaveCiclo)
                        ' Passes the document folio to the procedure as its first filter; the
                        ' other state buttons use the same mapping.
                        Filter.MinetraParameters = "FILTER_RESP01=&FOLIO"
                        Filter.Enabled = True
                        Filter.UpdateAfterExecution = True
                        Filter.Order = 1
                        ' The icon is optional: it is attached only when a path came back and that
                        ' file exists, otherwise the button is saved without one.
                        ParameterFilePath = FuncionesBAL.GetResourceIcon_Path("BtnSign", ClaveCiclo)

                        If Not String.IsNullOrEmpty(ParameterFilePath) Then
                            If File.Exists(ParameterFilePath) Then
                                Filter.IconPath = ParameterFilePath
                            End If
                        End If
                        ' Save must run before the upload, because the upload needs the new
                        ' button's Id.
                        ButtonId = ButtonsBAL.Save(Filter)
                        ' IconPath is set only above when the file exists, so an empty value here
                        ' means there is nothing to upload.
                        If Not String.IsNullOrEmpty(Filter.IconPath) Then
                            ButtonsBAL.UploadIconImageFile(ButtonId, Filter.IconPath, gUsuario.Iniciales)
                        End If
                    End If

                    ' A fresh object is used so no fields from the previous button leak into the
                    ' next search or save.
                    Filter = New CLS_ButtonInfo
                    Filter.IdConfiguracion = SubsetId
                    Filter.ProgramName = CLS_ButtonInfo.eProgramName.Eventos3.ToString()
                    Filter.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.SbBarraEventos.ToString()
                    Filter.Prompt = "Rechazar"
                    ButtonsList = ButtonsBAL.FindBy(Filter)
                    If ButtonsList Is Nothing OrElse ButtonsList.Count <= 0 Then
                        Filter.IdConfiguracion = SubsetId
                        Filter.ProgramName = CLS_ButtonInfo.eProgramName.Eventos3.ToString()
                        Filter.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.SbBarraEventos.ToString()
                        Filter.Prompt = "Rechazar"
                        Filter.ProcessType = CLS_ButtonInfo.eType.Proceso
                        Filter.MinetraOptionType = CLS_OptionTypeInfo.eMinetraElement.Proceso
                        Filter.Description = "Mediante esta opción usted podrá rechazar un documento."
                        Filter.OptionTypeId = ProceduresBAL.CreateStoredProcedureReject(ClaveCiclo)
                        Filter.MinetraParameters = "FILTER_RESP01=&FOLIO"
                        Filter.Enabled = True
                        Filter.UpdateAfterExecution = True
                        ' Order values 1 to 4 fix the position of Autorizar, Rechazar, Transferir
                        ' and Tracking in the bar.
                        Filter.Order = 2
                        ParameterFilePath = FuncionesBAL.GetResourceIcon_Path("BtnReject", ClaveCiclo)

                        If Not String.IsNullOrEmpty(ParameterFilePath) Then
                            If File.Exists(ParameterFilePath) Then
                                Filter.IconPath = ParameterFilePath
                            End If
                        End If
                        ButtonId = ButtonsBAL.Save(Filter)
                        If Not String.IsNullOrEmpty(Filter.IconPath) Then
                            ButtonsBAL.UploadIconImageFile(ButtonId, Filter.IconPath, gUsuario.Iniciales)
                        End If
                    End If

                    Filter = New CLS_ButtonInfo
                    Filter.IdConfiguracion = SubsetId
                    Filter.ProgramName = CLS_ButtonInfo.eProgramName.Eventos3.ToString()
                    Filter.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.SbBarraEventos.ToString()
                    Filter.Prompt = "Transferir"
                    ButtonsList = ButtonsBAL.FindBy(Filter)
                    If ButtonsList Is Nothing OrElse ButtonsList.Count <= 0 Then
                        Filter.IdConfiguracion = SubsetId
                        Filter.ProgramName = CLS_ButtonInfo.eProgramName.Eventos3.ToString()
                        Filter.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.SbBarraEventos.ToString()
                        Filter.Prompt = "Transferir"
                        Filter.ProcessType = CLS_ButtonInfo.eType.Proceso
                        Filter.MinetraOptionType = CLS_OptionTypeInfo.eMinetraElement.Proceso
                        Filter.Description = "Mediante esta opción usted podrá transferir un documento."
                        Filter.OptionTypeId = ProceduresBAL.CreateStoredProcedureToTransfer(ClaveCiclo)
                        Filter.MinetraParameters = "FILTER_RESP01=&FOLIO"
                        Filter.Enabled = True
                        Filter.UpdateAfterExecution = True
                        Filter.Order = 3
                        ParameterFilePath = FuncionesBAL.GetResourceIcon_Path("BtnTransfer", ClaveCiclo)

                        If Not String.IsNullOrEmpty(ParameterFilePath) Then
                            If File.Exists(ParameterFilePath) Then
                                Filter.IconPath = ParameterFilePath
                            End If
                        End If
                        ButtonId = ButtonsBAL.Save(Filter)
                        If Not String.IsNullOrEmpty(Filter.IconPath) Then
                            ButtonsBAL.UploadIconImageFile(ButtonId, Filter.IconPath, gUsuario.Iniciales)
                        End If
                    End If

                    Filter = New CLS_ButtonInfo
                    Filter.IdConfiguracion = SubsetId
                    Filter.ProgramName = CLS_ButtonInfo.eProgramName.Eventos3.ToString()
                    Filter.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.SbBarraEventos.ToString()
                    Filter.Prompt = "Tracking"
                    ButtonsList = ButtonsBAL.FindBy(Filter)
                    If ButtonsList Is Nothing OrElse ButtonsList.Count <= 0 Then
                        Filter.IdConfiguracion = SubsetId
                        Filter.ProgramName = CLS_ButtonInfo.eProgramName.Eventos3.ToString()
                        Filter.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.SbBarraEventos.ToString()
                        Filter.Prompt = "Tracking"
                        Filter.ProcessType = CLS_ButtonInfo.eType.Proceso
                        ' Unlike the three process buttons, Tracking opens a report;
                        ' ReportsBAL.GetOrCreateDocumentHistory supplies its id.
                        Filter.MinetraOptionType = CLS_OptionTypeInfo.eMinetraElement.Reporte
                        Filter.Description = "Mediante esta opción usted podrá obtener el tracking de un documento."
                        Filter.OptionTypeId = ReportsBAL.GetOrCreateDocumentHistory()
                        ' Passes two values, the cycle key and the document id, as the report's
                        ' first and second filters, where the process buttons pass only the folio.
                        Filter.MinetraParameters = "FILTER_RESP01=CLAVECICLOESTACION;FILTER_RESP02=DOCUMENTOID"
                        Filter.Enabled = True
                        ' Tracking only reads history, so the view is not refreshed after it runs,
                        ' unlike the three process buttons.
                        Filter.UpdateAfterExecution = False
                        Filter.Order = 4
                        ' The icon key is spelled "BntTracking", unlike the other "Btn" keys; the
                        ' icon is found only if a resource exists under that exact key.
                        ParameterFilePath = FuncionesBAL.GetResourceIcon_Path("BntTracking", ClaveCiclo)

                        If Not String.IsNullOrEmpty(ParameterFilePath) Then
                            If File.Exists(ParameterFilePath) Then
                                Filter.IconPath = ParameterFilePath
                            End If
                        End If
                        ButtonId = ButtonsBAL.Save(Filter)
                        If Not String.IsNullOrEmpty(Filter.IconPath) Then
                            ButtonsBAL.UploadIconImageFile(ButtonId, Filter.IconPath, gUsuario.Iniciales)
                        End If
                    End If
                End If

                ' True is returned whether buttons were created, already existed, or were skipped
                ' for a non-positive SubsetId; failures come out only as exceptions.
                Return True
            Catch ex As Exception
                ' The prefix names AddButtonToSubsetCycle rather than this method's own name, so
                ' logs must be searched for that text.
                Throw New Exception(String.Format("CLS_SubconjuntosBAL.AddButtonToSubsetCycle: {0}", ex.Message))
            End Try
        End Function

    End Class

End Namespace
