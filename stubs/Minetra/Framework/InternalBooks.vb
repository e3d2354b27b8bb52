' Stand-in for the maker's framework LORVAVEX.MINETRA.CoreFoundation eBook internal books (buttons, stored
' procedures and their parameters, reports, subsets, filters, integrators, layouts, schedules, module book
' registrations), written from the callers in AutorizaNET only. Each internal book is a real book of the
' registry whose columns are the properties of its entity.
Imports System.Data
Imports System.Reflection
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks

    ''' <summary>An internal book holding objects of type T: one header row per object, Id = NUM_DOC.
    ''' Lists and objects are kept as XML text.</summary>
    Friend Class InternalBook(Of T As New)
        Private Shared ReadOnly Ready As New HashSet(Of String)
        Private ReadOnly BookName As String, IdName As String
        Private ReadOnly Renames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        ''' <param name="Renames">pairs property name, column name</param>
        Public Sub New(BookName As String, IdName As String, ParamArray Renames As String())
            Me.BookName = BookName : Me.IdName = IdName
            For i As Integer = 0 To Renames.Length - 2 Step 2
                Me.Renames(Renames(i)) = Renames(i + 1)
            Next
        End Sub

        Private Function Props() As IEnumerable(Of PropertyInfo)
            Return GetType(T).GetProperties().Where(Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 AndAlso p.Name <> IdName)
        End Function

        Public Function Column(p As PropertyInfo) As String
            Return If(Renames.ContainsKey(p.Name), Renames(p.Name), p.Name)
        End Function

        Private Shared Function Kind(t As Type) As String
            t = If(Nullable.GetUnderlyingType(t), t)
            If t Is GetType(String) OrElse t Is GetType(Char) Then Return "TEXTO"
            If t Is GetType(Boolean) Then Return "SINO"
            If t Is GetType(Date) Then Return "FECHA"
            If t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(Decimal) Then Return "NUMERO"
            Return "XML"
        End Function

        Public ReadOnly Property Table As String
            Get
                Ensure()
                Return Functions.GetHeaderTableName(BookName)
            End Get
        End Property

        ''' <summary>Creates the book (or adds the columns it lacks) once per database.</summary>
        Public Sub Ensure()
            Dim key As String = PROCNASA.GLOBAL.CONFIG.SystemConnectionString & "|" & BookName
            Registry.Ensure(Registry.Cs(Nothing))
            SyncLock Ready
                If Ready.Contains(key) Then Return
                Dim tpl As New CLS_Template(BookName) With {.Description = BookName, .Version = "1", .TemplateType = CLS_TemplateInfo.eType.Internal}
                Dim i As Integer = 0
                For Each p As PropertyInfo In Props()
                    i += 1
                    Dim k As String = Kind(p.PropertyType)
                    tpl.Fields.Add(New CLS_Template_Fields With {.FieldName = Column(p), .Description = p.Name, .FieldType = If(k = "XML", "TEXTO", k), .TabIndex = i, .SectionType = "E"c})
                Next
                Dim changed As Boolean
                Call New CLS_Book().VerifyBookStruct(New CLS_BookInfo With {.Name = BookName, .Description = BookName}, tpl, changed)
                Ready.Add(key)
            End SyncLock
        End Sub

        ''' <summary>Inserts (Id = 0) or updates the object; returns and sets its Id.</summary>
        Public Function Save(Item As T) As Integer
            Ensure()
            Dim fields As New List(Of CLS_FieldValues)
            For Each p As PropertyInfo In Props()
                Dim v As Object = p.GetValue(Item)
                If v IsNot Nothing AndAlso Kind(p.PropertyType) = "XML" Then
                    Using w As New IO.StringWriter
                        Dim s As New Xml.Serialization.XmlSerializer(p.PropertyType)
                        s.Serialize(w, v)
                        v = w.ToString()
                    End Using
                End If
                fields.Add(New CLS_FieldValues(Column(p), v))
            Next
            Dim idProp As PropertyInfo = GetType(T).GetProperty(IdName)
            Dim id As Integer = CInt(idProp.GetValue(Item))
            id = If(id > 0, Functions.UpdateinBook(BookName, fields, Nothing, id), Functions.InsertinBook(BookName, fields))
            If idProp.CanWrite Then idProp.SetValue(Item, id)
            Return id
        End Function

        Public Function Find(Where As String, ParamArray Params As Object()) As List(Of T)
            Dim dt As DataTable = Db.Query(String.Format("SELECT * FROM [{0}] WHERE NUM_DOC > 0{1} ORDER BY NUM_DOC", Table, If(String.IsNullOrEmpty(Where), "", " AND " & Where)), Registry.Cs(Nothing), Params)
            Return dt.Rows.Cast(Of DataRow)().Select(Function(r) Load(r)).ToList()
        End Function

        Public Function GetById(Id As Integer) As T
            Return Find("NUM_DOC = @id", "@id", Id).FirstOrDefault()
        End Function

        ''' <summary>Objects equal to the example in every text that is not empty and every number that is not 0.</summary>
        Public Function FindBy(Example As T) As List(Of T)
            Dim conds As New List(Of String), prm As New List(Of Object)
            For Each p As PropertyInfo In Props()
                Dim v As Object = p.GetValue(Example), k As String = Kind(p.PropertyType)
                If (k = "TEXTO" AndAlso Not String.IsNullOrEmpty(CStr(v))) OrElse (k = "NUMERO" AndAlso v IsNot Nothing AndAlso Convert.ToDouble(v) <> 0) Then
                    conds.Add(String.Format("[{0}] = @p{1}", Column(p), conds.Count))
                    prm.AddRange({"@p" & (conds.Count - 1), If(TypeOf v Is [Enum], Convert.ToInt32(v), v)})
                End If
            Next
            Return Find(String.Join(" AND ", conds), prm.ToArray())
        End Function

        ''' <summary>Logical delete: the folio turns negative.</summary>
        Public Sub Delete(Id As Integer)
            Db.Execute(String.Format("UPDATE [{0}] SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = @id", Table), Registry.Cs(Nothing), "@id", Id)
        End Sub

        Private Function Load(r As DataRow) As T
            Dim item As New T
            GetType(T).GetProperty(IdName).SetValue(item, CInt(r("NUM_DOC")))
            For Each p As PropertyInfo In Props()
                Dim col As String = Column(p)
                If Not r.Table.Columns.Contains(col) OrElse IsDBNull(r(col)) Then Continue For
                Dim t As Type = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                Select Case Kind(t)
                    Case "XML"
                        Using rd As New IO.StringReader(CStr(r(col)))
                            p.SetValue(item, New Xml.Serialization.XmlSerializer(t).Deserialize(rd))
                        End Using
                    Case Else
                        p.SetValue(item, If(t.IsEnum, [Enum].ToObject(t, Convert.ToInt32(r(col))), Convert.ChangeType(r(col), t)))
                End Select
            Next
            Return item
        End Function
    End Class

    ''' <summary>The internal books, which every ERP database holds.</summary>
    Friend Module InternalBookList
        Public Sub EnsureAll()
            CLS_Button.Book.Ensure() : CLS_ProceduresDbBAL.Book.Ensure() : CLS_ProgramParametersBAL.Book.Ensure() : CLS_SubSet.Book.Ensure()
            CLS_IntegratorConfig_BAL.Book.Ensure() : CLS_IntegratorPage_BAL.Book.Ensure() : CLS_IntegratorSubset_BAL.Book.Ensure()
            CLS_eControlLayout_BAL.Book.Ensure() : CLS_eSchedulesConfig_BAL.Book.Ensure() : CLS_AppExtAssemblyBookConfig.Book.Ensure()
            CLS_TemplateFilters.Book.Ensure() : CLS_ReportBAL.Book.Ensure() : CLS_ButtonsGroup_BAL.Book.Ensure()
        End Sub
    End Module

    ''' <summary>SQL type of a parameter of a stored procedure built by the stand-in.</summary>
    Friend Module Procedures
        Public Function ParamType(FieldType As String) As String
            Select Case UCase(FieldType)
                Case "NUMERO" : Return "FLOAT"
                Case "FECHA" : Return "DATETIME"
                Case "SINO" : Return "BIT"
                Case Else : Return "NVARCHAR(MAX)"
            End Select
        End Function

        ''' <summary>(Re)creates procedure Name with the parameters (name, field type) around Body.</summary>
        Public Sub Create(Name As String, Params As IEnumerable(Of KeyValuePair(Of String, String)), Body As String)
            Dim c As String = Registry.Cs(Nothing)
            Drop(Name)
            Dim prm As String = String.Join(", ", Params.Select(Function(p) String.Format("{0} {1} = NULL", If(p.Key.StartsWith("@"), p.Key, "@" & p.Key), ParamType(p.Value))))
            Db.Execute(String.Format("CREATE PROCEDURE [{0}] {1}" & vbCrLf & "AS" & vbCrLf & "BEGIN" & vbCrLf & "{2}" & vbCrLf & "END", Name, prm, Body), c)
        End Sub

        Public Sub Drop(Name As String)
            Db.Execute(String.Format("IF OBJECT_ID('{0}') IS NOT NULL DROP PROCEDURE [{0}]", Name), Registry.Cs(Nothing))
        End Sub
    End Module

    ''' <summary>Process buttons (book iProcess).</summary>
    Public Class CLS_Button
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_ButtonInfo)("iProcess", "Id")

        Public Function GetEntityObject(Id As Integer) As CLS_ButtonInfo
            Return Book.GetById(Id)
        End Function

        Public Function FindBy(Filter As CLS_ButtonInfo) As List(Of CLS_ButtonInfo)
            Return Book.FindBy(Filter)
        End Function

        Public Function Save(Button As CLS_ButtonInfo) As Integer
            Return Book.Save(Button)
        End Function

        Public Shared Function Exists(Code As String) As Boolean
            Return Book.Find("Code = @c", "@c", Code).Count > 0
        End Function

        Public Sub UploadIconImageFile(ButtonId As Integer, IconPath As String, UserInitials As String)
            Book.Ensure()
            Call New CLS_FileFieldAttachmentBAL().UploadFile(New CLS_Book().GetId("iProcess"), "E", ButtonId, "IconPath", UserInitials, IconPath)
        End Sub

        Public Function DownloadIconImageFile(ButtonId As Integer) As Byte()
            Book.Ensure()
            Return New CLS_FileFieldAttachmentBAL().DownloadFile(New CLS_Book().GetId("iProcess"), "E", ButtonId, "IconPath")
        End Function
    End Class

    ''' <summary>Stored procedures registered in book ProceduresDb; the procedure itself is usp_Name.</summary>
    Public Class CLS_ProceduresDbBAL
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_ProceduresDbInfo)("ProceduresDb", "Id")

        Public Function GetEntityObjects(Id As Integer) As CLS_ProceduresDbInfo
            Return Book.GetById(Id)
        End Function

        Public Function GetEntityObjectsByName(Name As String) As CLS_ProceduresDbInfo
            Return Book.Find("Name = @n", "@n", Name).FirstOrDefault()
        End Function

        Public Function Save(Info As CLS_ProceduresDbInfo) As Integer
            Return Book.Save(Info)
        End Function

        ''' <summary>Creates usp_Name from the body and the parameters saved for the procedure.</summary>
        Public Sub UpdateBaseStoredProcedure(Info As CLS_ProceduresDbInfo)
            Dim prm = New CLS_ProgramParametersBAL().GetEntityObjectsList(Info.Id).Select(Function(p) New KeyValuePair(Of String, String)(p.Name, p.FieldType))
            Procedures.Create("usp_" & Info.Name, prm, Info.StoredProcedure)
        End Sub
    End Class

    ''' <summary>Parameters of the registered procedures (book ProgramParameters).</summary>
    Public Class CLS_ProgramParametersBAL
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_ProgramParametersInfo)("ProgramParameters", "Id")

        Public Function GetEntityObjects(Name As String, ProcedureId As Integer) As CLS_ProgramParametersInfo
            Return Book.Find("Name = @n AND ProcedureId = @p", "@n", Name, "@p", ProcedureId).FirstOrDefault()
        End Function

        Public Function GetEntityObjectsList(ProcedureId As Integer) As List(Of CLS_ProgramParametersInfo)
            Return Book.Find("ProcedureId = @p", "@p", ProcedureId)
        End Function

        Public Function Save(Info As CLS_ProgramParametersInfo) As Integer
            Return Book.Save(Info)
        End Function
    End Class

    ''' <summary>Subsets (saved lists over a report).</summary>
    Public Class CLS_SubSet
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_SubsetInfo)("SubSet", "Id")

        Public Function GetSubSetConfiguration(Code As String) As CLS_SubsetInfo
            Return Book.Find("Code = @c", "@c", Code).FirstOrDefault()
        End Function

        Public Function Save(Info As CLS_SubsetInfo) As Integer
            Return Book.Save(Info)
        End Function

        Public Sub Delete(Id As Integer)
            Book.Delete(Id)
        End Sub
    End Class

    Public Class CLS_IntegratorConfig_BAL
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_IntegratorConfig_Info)("IntegratorConfig", "Id")

        Public Function GetIntegratorConfig(Key As String) As CLS_IntegratorConfig_Info
            Return Book.Find("[Key] = @k", "@k", Key).FirstOrDefault()
        End Function

        Public Function Save(Info As CLS_IntegratorConfig_Info) As Integer
            Return Book.Save(Info)
        End Function

        ''' <summary>Deletes the integrator with its pages and subsets.</summary>
        Public Sub Delete(Key As String)
            For Each i As CLS_IntegratorConfig_Info In Book.Find("[Key] = @k", "@k", Key)
                Book.Delete(i.Id)
            Next
            For Each p As CLS_IntegratorPage_Info In CLS_IntegratorPage_BAL.Book.Find("ConfigurationKey = @k", "@k", Key)
                CLS_IntegratorPage_BAL.Book.Delete(p.Id)
            Next
            For Each s As CLS_IntegratorSubset_Info In CLS_IntegratorSubset_BAL.Book.Find("ConfigurationKey = @k", "@k", Key)
                CLS_IntegratorSubset_BAL.Book.Delete(s.Id)
            Next
        End Sub
    End Class

    Public Class CLS_IntegratorPage_BAL
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_IntegratorPage_Info)("IntegratorPage", "Id")

        Public Function GetPage(ConfigurationKey As String, Name As String) As CLS_IntegratorPage_Info
            Return Book.Find("ConfigurationKey = @k AND Name = @n", "@k", ConfigurationKey, "@n", Name).FirstOrDefault()
        End Function

        Public Function Save(Page As CLS_IntegratorPage_Info) As Integer
            Return Book.Save(Page)
        End Function
    End Class

    Public Class CLS_IntegratorSubset_BAL
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_IntegratorSubset_Info)("IntegratorSubset", "Id")

        Public Function GetSubset(ConfigurationKey As String, SubsetKey As String) As CLS_IntegratorSubset_Info
            Return Book.Find("ConfigurationKey = @k AND SubsetKey = @s", "@k", ConfigurationKey, "@s", SubsetKey).FirstOrDefault()
        End Function

        Public Function Save(Info As CLS_IntegratorSubset_Info) As Integer
            Return Book.Save(Info)
        End Function
    End Class

    ''' <summary>Default layouts of the controls of a form.</summary>
    Public Class CLS_eControlLayout_BAL
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_eControlLayout_Info)("eControlLayout", "Id")

        Public Function GetDefaultLayout(FormName As String, LayoutName As String, ExtraKey As String) As CLS_eControlLayout_Info
            Return Book.Find("FormName = @f AND LayoutName = @l AND ISNULL(ExtraKey, '') = @e AND IsDefault = 1", "@f", FormName, "@l", LayoutName, "@e", If(ExtraKey, "")).FirstOrDefault()
        End Function

        ''' <summary>Stores the layout as the default one of its form, control and key.</summary>
        Public Sub SaveDefaultLayout(Info As CLS_eControlLayout_Info)
            Dim old As CLS_eControlLayout_Info = GetDefaultLayout(Info.FormName, Info.LayoutName, Info.ExtraKey)
            If old IsNot Nothing AndAlso Info.Id <= 0 Then Info.Id = old.Id
            Info.IsDefault = True
            Book.Save(Info)
        End Sub
    End Class

    Public Class CLS_eSchedulesConfig_BAL
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_eSchedulesConfig_Info)("eSchedulesConfig", "Id")

        ''' <summary>Id of the configuration with that code, 0 when there is none.</summary>
        Public Function GetId(Code As String) As Integer
            Dim i As CLS_eSchedulesConfig_Info = Book.Find("Code = @c", "@c", Code).FirstOrDefault()
            Return If(i Is Nothing, 0, i.Id)
        End Function

        Public Function GetEntityObject(Id As Integer) As CLS_eSchedulesConfig_Info
            Return Book.GetById(Id)
        End Function

        Public Function Save(Info As CLS_eSchedulesConfig_Info) As Integer
            Return Book.Save(Info)
        End Function
    End Class

    ''' <summary>Schedules (calendar views) for a pick list.</summary>
    Public Class CLS_ScheduleConfigBAL
        Public Function GetSimpleHelpTable() As DataTable
            Return Db.Query(String.Format("SELECT NUM_DOC AS Id, Code AS Clave, Name AS Nombre FROM [{0}] WHERE NUM_DOC > 0 ORDER BY Code", CLS_eSchedulesConfig_BAL.Book.Table), Registry.Cs(Nothing))
        End Function
    End Class

    ''' <summary>Processes (buttons of book iProcess) for a pick list: Id, Nombre, Clave.</summary>
    Public Class CLS_CicloDeFirmasBAL
        Public Function GetProcessHelpTable() As DataTable
            Return Db.Query(String.Format("SELECT NUM_DOC AS Id, Prompt AS Nombre, Code AS Clave FROM [{0}] WHERE NUM_DOC > 0 ORDER BY Code", CLS_Button.Book.Table), Registry.Cs(Nothing))
        End Function
    End Class

    ''' <summary>Groups of process buttons.</summary>
    Public Class CLS_ButtonsGroup_BAL
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_ButtonsGroup_Info)("ButtonsGroup", "Id")

        Public Function GetAllGroups() As List(Of CLS_ButtonsGroup_Info)
            Return Book.Find("")
        End Function
    End Class

    ''' <summary>Books that an extension assembly (module) declares.</summary>
    Public Class CLS_AppExtAssemblyBookConfig
        Public Property Id As Integer
        Public Property AssemblyName As String
        Public Property BookId As Integer
        Public Property BookName As String
        Public Property Description As String
        Public Property TemplateVersion As String

        Friend Shared ReadOnly Book As New InternalBook(Of CLS_AppExtAssemblyBookConfig)("AppExtAssemblyBookConfig", "Id")

        Public Shared Sub RegisterBookStruct(AssemblyName As String, BookId As Integer, Struct As CLS_BookStructure)
            Dim item As CLS_AppExtAssemblyBookConfig = Book.Find("AssemblyName = @a AND BookName = @b", "@a", AssemblyName, "@b", Struct.Book.Name).FirstOrDefault()
            If item Is Nothing Then item = New CLS_AppExtAssemblyBookConfig
            item.AssemblyName = AssemblyName : item.BookId = BookId : item.BookName = Struct.Book.Name
            item.Description = Struct.Description : item.TemplateVersion = Struct.Template.Version
            Book.Save(item)
        End Sub
    End Class

    ''' <summary>A saved filter over a template (book TemplateFilters_Sist), its own repository.</summary>
    Public Class CLS_TemplateFilters
        Friend Shared ReadOnly Book As New InternalBook(Of CLS_TemplateFilters)("TemplateFilters_Sist", "FilterId", "FilterSelection", "FilterString", "FilterDescription", "FilterDescrip")

        Public Property FilterId As Integer
        Public Property TemplateId As Integer
        Public Property FilterDescription As String
        Public Property FilterSelection As String
        Public Property FilterCollection As List(Of CLS_TemplateFilters_Detail)

        ''' <summary>Filters equal to the example (its description, template ...).</summary>
        Public Shared Function FindBy(Filter As CLS_TemplateFilters) As List(Of CLS_TemplateFilters)
            Return Book.FindBy(Filter)
        End Function

        Public Function Save() As Integer
            Return Book.Save(Me)
        End Function
    End Class

    Public Class CLS_TemplateFilters_Detail
        Public Property VariableName As String
        Public Property Concatena As String
        Public Property FieldName As String
        Public Property FieldDescription As String
        Public Property FieldBookType As String
        Public Property SectionType As String
        Public Property [Operator] As String
        Public Property DefValue As String
        Public Property Ask As Boolean
    End Class

End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer

    ''' <summary>Reports: the SQL of each is kept as a stored procedure usp_RPT_Name whose parameters are its questions.</summary>
    Public Class CLS_ReportBAL
        Friend Shared ReadOnly Book As New InternalBooks.InternalBook(Of CLS_ReportInfo)("Reports", "Id")

        Public Function GetReport(Name As String) As CLS_ReportInfo
            Return Book.Find("Name = @n", "@n", Name).FirstOrDefault()
        End Function

        ''' <summary>Saves the report and (re)creates its procedure. Questions Nothing keeps the stored ones.</summary>
        Public Function Save(Report As CLS_ReportInfo, Questions As List(Of CLS_ReportQuestionInfo)) As Integer
            If Questions IsNot Nothing Then Report.Questions = Questions
            Report.StoredProcedure = "usp_RPT_" & Report.Name
            Book.Save(Report)
            Dim prm = If(Report.Questions, New List(Of CLS_ReportQuestionInfo)).Select(Function(q) New KeyValuePair(Of String, String)(q.FilterName, q.FieldType))
            InternalBooks.Procedures.Create(Report.StoredProcedure, prm, Report.SQLStatement)
            Return Report.Id
        End Function

        Public Sub Delete(Id As Integer)
            Dim r As CLS_ReportInfo = Book.GetById(Id)
            If r Is Nothing Then Return
            Book.Delete(Id)
            InternalBooks.Procedures.Drop(r.StoredProcedure)
        End Sub
    End Class

End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

    Public Class CLS_ReportInfo
        Public Enum eReportType
            Listado = 0
            Grafica = 1
        End Enum

        Public Property Id As Integer
        Public Property Name As String
        Public Property Description As String
        Public Property ReportType As eReportType
        Public Property SQLStatement As String
        Public Property StoredProcedure As String
        ''' <summary>Whether the module may rewrite the report (on by default).</summary>
        Public Property ActualizarPorChk As Boolean = True
        Public Property Questions As List(Of CLS_ReportQuestionInfo)
    End Class

    Public Class CLS_ReportQuestionInfo
        Public Enum eEnvironmentVariables
            None = 0
            UserId = 1
        End Enum

        Public Property FilterName As String
        Public Property FilterPrompt As String
        Public Property FieldType As String
        Public Property CompareOperator As String
        Public Property Obligatorio As Boolean
        Public Property EnvironmentVariable As eEnvironmentVariables
    End Class

End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

    Public Class CLS_ButtonInfo
        Public Enum eProgramName
            GRAL
            Eventos3
            TaskListHelp
        End Enum
        Public Enum eSectionProgramName
            MODULE01_DESCRIPTION
            SbBarraEventos
        End Enum
        Public Enum eType
            Proceso = 0
            Exe = 1
            ExternalApp = 2
        End Enum

        Public Property Id As Integer
        Public Property Code As String
        Public Property Prompt As String
        Public Property Description As String
        Public Property Enabled As Boolean
        Public Property ExeFullPath As String
        Public Property ExeParameters As String
        Public Property GroupKey As String
        Public Property IconPath As String
        Public Property IdConfiguracion As Integer
        Public Property MinetraOptionType As Integer
        Public Property MinetraParameters As String
        Public Property OptionTypeId As Integer
        Public Property Order As Integer
        Public Property ProcessType As eType
        Public Property ProgramName As String
        Public Property ProgramSectionName As String
        Public Property StoredProcedure As String
        Public Property UpdateAfterExecution As Boolean
    End Class

    Public Class CLS_ButtonsGroup_Info
        Public Property Id As Integer
        Public Property Clave As String
        Public Property Nombre As String
    End Class

    Public Class CLS_ParameterInfo
        ''' <summary>Configuration parameters of the ERP a button can be tied to.</summary>
        Public Enum eConfigParam
            WorkFlowsComponentName = 1
        End Enum
    End Class

    Public Class CLS_OptionTypeInfo
        Public Enum eMinetraElement
            Proceso = 1
            Reporte = 2
        End Enum
    End Class

    Public Class CLS_ProceduresDbInfo
        Public Property Id As Integer
        Public Property Name As String
        Public Property Code As String
        Public Property Description As String
        Public Property StoredProcedure As String
    End Class

    Public Class CLS_ProgramParametersInfo
        Public Property Id As Integer
        Public Property ProcedureId As Integer
        Public Property Name As String
        Public Property Description As String
        Public Property FieldType As String
        Public Property Comparator As String
        Public Property Type As String
        Public Property DefaultValue As String
        Public Property EnvironmentVariable As Integer
        Public Property IdHelp As Integer
    End Class

    Public Class CLS_SubsetInfo
        Public Enum eSubSetSourceType
            Book = 0
            Report = 1
        End Enum

        Public Property Id As Integer
        Public Property Code As String
        Public Property Title As String
        Public Property SourceId As Integer
        Public Property SourceType As eSubSetSourceType
        Public Property AllowEdit As Boolean
        Public Property AllowNew As Boolean
        Public Property DisplayEmailButton As Boolean
        Public Property DisplayExcelButton As Boolean
        Public Property DisplayPreviewButton As Boolean
    End Class

    Public Class CLS_IntegratorConfig_Info
        Public Property Id As Integer
        Public Property Key As String
        Public Property Name As String
        Public Property Description As String
        Public Property BookName As String
    End Class

    Public Class CLS_IntegratorPage_Info
        Public Enum ePageType
            ePageType_Capture = 0
            ePageType_MultimediaControl = 1
        End Enum

        Public Class CLS_FieldRelation_Info
            Public Property ParentFieldName As String
            Public Property FieldName As String
        End Class

        Public Property Id As Integer
        Public Property ConfigurationKey As String
        Public Property Name As String
        Public Property Description As String
        Public Property BookName As String
        Public Property ViewKey As String
        Public Property ReportKey As String
        Public Property OrderIndex As Integer
        Public Property PageType As ePageType
        Public Property FieldsRelations As New List(Of CLS_FieldRelation_Info)
    End Class

    Public Class CLS_IntegratorSubset_Info
        Public Property Id As Integer
        Public Property ConfigurationKey As String
        Public Property SubsetKey As String
        Public Property SubsetName As String
    End Class

    Public Class CLS_eControlLayout_Info
        Public Property Id As Integer
        Public Property FormName As String
        Public Property LayoutName As String
        Public Property ExtraKey As String
        Public Property LayoutXml As String
        Public Property IsDefault As Boolean
    End Class

    Public Class CLS_eSchedulesConfig_Info
        Public Enum eDateType
            Libre = 0
            Usuario = 1
            Book = 2
        End Enum
        Public Enum xEScheduleDateType
            Libre = 0
            Usuario = 1
            Book = 2
        End Enum
        Public Enum eStartDateType
            Libre = 0
            [Default] = 1
        End Enum
        Public Enum eIntervalType
            Ninguno = 0
            Dias = 1
            Semanas = 2
            Meses = 3
        End Enum

        Public Class DateInfo
            Public Property Type As eDateType
            Public Property StartDate As Date?
            Public Property AptEndDate As Date?
            Public Property BookName As String
            Public Property FieldName As String
            Public Property DocumentNumber As Integer
            Public Property IntervalType As eIntervalType
            Public Property IntervalValue As Integer
            Public Property Exclude As Boolean
        End Class

        Public Class AppointmentMappingInfo
            Public Property AppointmentId As String
            Public Property Subject As String
            Public Property Start As String
            Public Property [End] As String
            Public Property Description As String
            Public Property AllDay As String
            Public Property Label As String
            Public Property Status As String
            Public Property Location As String
            Public Property ResourceId As String
        End Class

        Public Class MappingInfo
            Public Property Id As String
            Public Property DisplayName As String
            Public Property Color As String
        End Class

        Public Property Id As Integer
        Public Property Code As String
        Public Property Name As String
        Public Property Description As String
        Public Property OutOfInterval As Boolean
        Public Property AptStartDateTimeOfDay As String
        Public Property AptEndDateTimeOfDay As String
        Public Property AppointmentFilterId As Integer
        Public Property ResourceFilterId As Integer
        Public Property FlyoutHtmlText As String
        Public Property AppointmentDataSource As String
        Public Property AppointmentStatusDataSource As String
        Public Property AppointmentLabelDataSource As String
        Public Property ResourceDataSource As String
        Public Property StartDateInfo As New DateInfo
        Public Property EndDateInfo As New DateInfo
        Public Property AppointmentMapping As New AppointmentMappingInfo
        Public Property AppointmentStatusMapping As New MappingInfo
        Public Property AppointmentLabelMapping As New MappingInfo
        Public Property ResourceMapping As New MappingInfo
    End Class

End Namespace
