' Stand-in for the maker's framework LORVAVEX.MINETRA.CoreFoundation eBook: the book registry (DBMAESTRA,
' DBCONF_BLOQ), templates, book tables and the generic insert/update of book records. Written from the
' callers in AutorizaNET only.
Imports System.Data
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer

Namespace LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
    ''' <summary>One column and its value for InsertinBook/UpdateinBook.</summary>
    Public Class CLS_FieldValues
        Public Property FieldName As String
        Public Property Value As Object
        Public Property Type As eBook.DataLayer.ModEnums.FieldType

        Public Sub New(FieldName As String, Value As Object, Optional Type As eBook.DataLayer.ModEnums.FieldType = eBook.DataLayer.ModEnums.FieldType.Text)
            Me.FieldName = FieldName
            Me.Value = Value
            Me.Type = Type
        End Sub
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer

    Public Module ModEnums
        ''' <summary>Column kind of a field value. Callers spell the kinds in many ways; the values are the kinds:
        ''' 1 text, 2 key, 3 number, 4 date, 5 yes/no.</summary>
        Public Enum FieldType
            Text = 1 : Texto = 1 : TextType = 1 : [String] = 1 : STR = 1 : eTexto = 1 : cTEXTO = 1 : _Alfanumerico = 1
            Alphanumeric = 1 : Descriptive = 1 : Abierto = 1 : Caracter = 1 : [Char] = 1 : SName = 1 : MultiLine = 1
            Key = 2 : eAlfanumerico = 2
            Numeric = 3 : Numerico = 3 : Number = 3 : NumberType = 3 : N_Number = 3 : NumericInt = 3 : [Integer] = 3 : INT = 3
            [DECIMAL] = 3 : eNumerico = 3 : cFLOAT = 3 : _Flotante = 3 : LISTA = 3 : Reference = 3
            DateTime = 4 : [Date] = 4 : DAT = 4 : DateType = 4 : DateHour = 4 : Fecha = 4 : _Fecha = 4
            Bit = 5 : BitType = 5 : [Boolean] = 5 : LOG = 5 : Logico = 5 : SiNo = 5 : _SiNo = 5 : YesNo = 5 : eBooleano = 5 : OptionType = 5
        End Enum
    End Module

    ''' <summary>Reads the book registry: the physical tables of a book.</summary>
    Public Class CLS_MAESTRA
        Public Function GetHeaderTableName(BookName As String) As String
            Return Functions.GetHeaderTableName(BookName)
        End Function

        Public Function GetDetailTableName(BookName As String) As String
            Dim r As DataRow = Registry.FindBook(BookName, Nothing)
            Return If(r Is Nothing, "", Db.Str(r("TAB_DET")))
        End Function
    End Class

    ''' <summary>Generic persistence of book records. NUM_DOC is drawn from DBCONF_BLOQ.FOL_ACT.</summary>
    Public Module Functions
        Public Function GetHeaderTableName(BookName As String, Optional ConnectionString As String = Nothing) As String
            Dim r As DataRow = Registry.FindBook(BookName, ConnectionString)
            Return If(r Is Nothing, "", Db.Str(r("TAB_ENC")))
        End Function

        Public Function InsertinBook(BookName As String, HeaderFields As List(Of CLS_FieldValues), Optional DetailFields As List(Of List(Of CLS_FieldValues)) = Nothing, Optional ConnectionString As String = Nothing) As Integer
            Return Save(BookName, HeaderFields, DetailFields, 0, ConnectionString)
        End Function

        Public Function UpdateinBook(BookName As String, HeaderFields As List(Of CLS_FieldValues), Optional DetailFields As List(Of List(Of CLS_FieldValues)) = Nothing, Optional Id As Integer = 0, Optional ConnectionString As String = Nothing) As Integer
            If Id <= 0 Then Throw New Exception(String.Format("UpdateinBook: folio {0} no válido para el book {1}.", Id, BookName))
            Return Save(BookName, HeaderFields, DetailFields, Id, ConnectionString)
        End Function

        Private Function Save(BookName As String, HeaderFields As List(Of CLS_FieldValues), DetailFields As List(Of List(Of CLS_FieldValues)), Id As Integer, ConnectionString As String) As Integer
            Dim cs As String = Registry.Cs(ConnectionString)
            Dim book As DataRow = Registry.FindBook(BookName, cs)
            If book Is Nothing Then Throw New Exception(String.Format("El book {0} no existe.", BookName))
            Dim enc As String = Db.Str(book("TAB_ENC")), det As String = Db.Str(book("TAB_DET"))
            Dim sql As New System.Text.StringBuilder, prm As New List(Of Object) From {"@cve", CInt(book("CVE_BLOQ")), "@usr", If(PROCNASA.GLOBAL.gUsuario Is Nothing, "", PROCNASA.GLOBAL.gUsuario.Login)}
            sql.AppendLine("DECLARE @n INT;")
            If Id = 0 Then
                sql.AppendLine("SELECT @n = FOL_ACT FROM DBCONF_BLOQ WHERE CVE_BLOQ = @cve AND ESTATUS = 'A';")
                sql.AppendLine("UPDATE DBCONF_BLOQ SET FOL_ACT = @n + 1 WHERE CVE_BLOQ = @cve AND ESTATUS = 'A';")
                sql.AppendLine(InsertSql(enc, "CVE_BLOQ, NUM_DOC, FHA_ALTA, USUARIO", "@cve, @n, GETDATE(), @usr", HeaderFields, "h", prm))
            Else
                prm.AddRange({"@id", Id})
                sql.AppendLine("SET @n = @id;")
                Dim sets As New List(Of String)
                For i As Integer = 0 To If(HeaderFields Is Nothing, 0, HeaderFields.Count) - 1
                    sets.Add(String.Format("[{0}] = @h{1}", HeaderFields(i).FieldName, i))
                    prm.AddRange({"@h" & i, Value(HeaderFields(i))})
                Next
                If sets.Count > 0 Then sql.AppendLine(String.Format("UPDATE [{0}] SET {1} WHERE NUM_DOC = @n;", enc, String.Join(", ", sets)))
                If DetailFields IsNot Nothing AndAlso det <> "" Then sql.AppendLine(String.Format("DELETE FROM [{0}] WHERE NUM_DOC = @n;", det))
            End If
            If DetailFields IsNot Nothing AndAlso det <> "" Then
                For r As Integer = 0 To DetailFields.Count - 1
                    sql.AppendLine(InsertSql(det, "CVE_BLOQ, NUM_DOC, IdDET, FHA_ALTA, USUARIO", String.Format("@cve, @n, {0}, GETDATE(), @usr", r + 1), DetailFields(r), "d" & r & "_", prm))
                Next
            End If
            sql.AppendLine("SELECT @n;")
            Return CInt(Db.Scalar(sql.ToString(), cs, prm.ToArray()))
        End Function

        Private Function InsertSql(Table As String, Columns As String, Values As String, Fields As List(Of CLS_FieldValues), Prefix As String, Prm As List(Of Object)) As String
            Dim cols As New System.Text.StringBuilder(Columns), vals As New System.Text.StringBuilder(Values)
            For i As Integer = 0 To If(Fields Is Nothing, 0, Fields.Count) - 1
                cols.AppendFormat(", [{0}]", Fields(i).FieldName)
                vals.AppendFormat(", @{0}{1}", Prefix, i)
                Prm.AddRange({"@" & Prefix & i, Value(Fields(i))})
            Next
            Return String.Format("INSERT INTO [{0}] ({1}) VALUES ({2});", Table, cols, vals)
        End Function

        ''' <summary>The value as the column takes it: no value, or an unset date, is NULL; yes/no is a bit.</summary>
        Private Function Value(Field As CLS_FieldValues) As Object
            Dim v As Object = Field.Value
            If v Is Nothing Then Return DBNull.Value
            If TypeOf v Is Date AndAlso CDate(v) = Date.MinValue Then Return DBNull.Value
            If TypeOf v Is [Enum] Then Return Convert.ToInt32(v)
            If Field.Type = ModEnums.FieldType.Bit AndAlso Not TypeOf v Is Boolean AndAlso IsNumeric(v) Then Return CDbl(v) <> 0
            Return v
        End Function
    End Module

    ''' <summary>The registry tables and the lookups over them (not part of the maker's surface).</summary>
    Friend Module Registry
        Private ReadOnly Ready As New HashSet(Of String)

        Public Function Cs(ConnectionString As String) As String
            Return If(String.IsNullOrEmpty(ConnectionString), PROCNASA.GLOBAL.CONFIG.SystemConnectionString, ConnectionString)
        End Function

        ''' <summary>Creates the registry tables, the internal books and the ERP's demo book and processes (ErpData) when the database lacks them.</summary>
        Public Sub Ensure(ConnectionString As String)
            SyncLock Ready
                If Ready.Contains(ConnectionString) Then Return
                Db.Execute("IF OBJECT_ID('DBMAESTRA') IS NULL CREATE TABLE DBMAESTRA (CVE_BLOQ INT NOT NULL, TAB_ENC NVARCHAR(128) NULL, TAB_DET NVARCHAR(128) NULL);" &
                    "IF OBJECT_ID('DBCONF_BLOQ') IS NULL CREATE TABLE DBCONF_BLOQ (CVE_BLOQ INT NOT NULL, DES_BLOQ NVARCHAR(200) NULL, NOM_LARGO NVARCHAR(500) NULL, CVE_DOC INT NULL, FOL_ACT INT NULL, ESTATUS NVARCHAR(1) NULL, MODULO NVARCHAR(200) NULL, BOOKTYPE NVARCHAR(50) NULL);" &
                    "IF OBJECT_ID('DBPLANTILLA') IS NULL CREATE TABLE DBPLANTILLA (CVE_DOC INT NOT NULL, NOMBRE NVARCHAR(200) NULL, DESCRIPCION NVARCHAR(500) NULL, VERSION NVARCHAR(50) NULL, TIPO INT NULL);" &
                    "IF OBJECT_ID('DBPLANTILLA_CAMPOS') IS NULL CREATE TABLE DBPLANTILLA_CAMPOS (CVE_DOC INT NOT NULL, FieldName NVARCHAR(128) NULL, Description NVARCHAR(500) NULL, FieldType NVARCHAR(20) NULL, SectionType NVARCHAR(1) NULL, TabIndex INT NULL, Length INT NULL, Width INT NULL, Coord_X INT NULL, Coord_Y INT NULL, Letter NVARCHAR(10) NULL, isMandatory BIT NULL, BaseField INT NULL, Hide BIT NULL, MultiLine BIT NULL, Read_Only BIT NULL, IsEmail BIT NULL, DefaultValue NVARCHAR(1000) NULL, UseColor BIT NULL, Documentation NVARCHAR(4000) NULL);" &
                    "IF OBJECT_ID('DBARCHIVOS') IS NULL CREATE TABLE DBARCHIVOS (CVE_BLOQ INT NOT NULL, NUM_DOC INT NOT NULL, SECCION NVARCHAR(1) NULL, CAMPO NVARCHAR(128) NULL, USUARIO NVARCHAR(50) NULL, FHA_ALTA DATETIME NULL, NOMBRE NVARCHAR(500) NULL, DATOS VARBINARY(MAX) NULL);", ConnectionString)
                Ready.Add(ConnectionString)
                BusinessLayer.InternalBooks.InternalBookList.EnsureAll()
                ErpData.SeedBooks() : ErpData.SeedProcesses()
            End SyncLock
        End Sub

        Private Const BookSelect As String = "SELECT c.CVE_BLOQ, c.DES_BLOQ, c.NOM_LARGO, c.CVE_DOC, c.MODULO, c.BOOKTYPE, m.TAB_ENC, m.TAB_DET FROM DBCONF_BLOQ c INNER JOIN DBMAESTRA m ON m.CVE_BLOQ = c.CVE_BLOQ WHERE c.ESTATUS = 'A' AND "

        Public Function FindBook(BookName As String, ConnectionString As String) As DataRow
            Dim c As String = Cs(ConnectionString)
            Ensure(c)
            Dim dt As DataTable = Db.Query(BookSelect & "c.DES_BLOQ = @n", c, "@n", BookName)
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function

        Public Function FindBook(BookId As Integer, ConnectionString As String) As DataRow
            Dim c As String = Cs(ConnectionString)
            Ensure(c)
            Dim dt As DataTable = Db.Query(BookSelect & "c.CVE_BLOQ = @n", c, "@n", BookId)
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function

        Public Function NextKey(Table As String, Column As String, ConnectionString As String) As Integer
            Return CInt(Db.Scalar(String.Format("SELECT ISNULL(MAX({1}), 0) + 1 FROM {0}", Table, Column), ConnectionString))
        End Function

        ''' <summary>SQL type of a template field.</summary>
        Public Function SqlType(Field As CLS_Template_Fields) As String
            Select Case UCase(Field.FieldType)
                Case "NUMERO" : Return "FLOAT"
                Case "FECHA" : Return "DATETIME"
                Case "SINO" : Return "BIT"
                Case Else : Return If(Field.Length > 0 AndAlso Field.Length <= 4000, String.Format("NVARCHAR({0})", Field.Length), "NVARCHAR(MAX)")
            End Select
        End Function
    End Module

End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

    Public Class CLS_BookInfo
        Public Property Id As Integer
        Public Property Name As String
        Public Property Description As String
        Public Property IsForModule As Boolean
        Public Property ModuleName As String
        Public Property HeaderTableName As String
        Public Property DetailTableName As String
        Public Property TemplateId As Integer
        Public Property MandatoryParameters As String
        Public Property MandatoryProcess As String
    End Class

    Public Class CLS_TemplateInfo
        Public Enum eType
            User = 0
            [Module] = 1
            Internal = 2
        End Enum
    End Class

End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer

    ''' <summary>A book as a module declares it: the book and its template.</summary>
    Public Class CLS_BookStructure
        Public Property AssemblyName As String
        Public Property Book As CLS_BookInfo
        Public Property Description As String
        Public Property Template As CLS_Template

        Public Sub New(AssemblyName As String, Book As CLS_BookInfo, Description As String, Template As CLS_Template)
            Me.AssemblyName = AssemblyName
            Me.Book = Book
            Me.Description = Description
            Me.Template = Template
        End Sub
    End Class

    Public Class CLS_BookInfoBAL
    End Class

    ''' <summary>The books of the registry.</summary>
    Public Class CLS_Book
        Private Shared Function ToInfo(r As DataRow) As CLS_BookInfo
            If r Is Nothing Then Return Nothing
            Return New CLS_BookInfo With {.Id = CInt(r("CVE_BLOQ")), .Name = Db.Str(r("DES_BLOQ")), .Description = Db.Str(r("NOM_LARGO")),
                .TemplateId = If(IsDBNull(r("CVE_DOC")), 0, CInt(r("CVE_DOC"))), .ModuleName = Db.Str(r("MODULO")), .IsForModule = Db.Str(r("MODULO")) <> "",
                .HeaderTableName = Db.Str(r("TAB_ENC")), .DetailTableName = Db.Str(r("TAB_DET"))}
        End Function

        ''' <summary>The active book of that name, or Nothing.</summary>
        Public Function GetBook(BookName As String) As CLS_BookInfo
            Return ToInfo(Registry.FindBook(BookName, Nothing))
        End Function

        Public Function GetBook(BookId As Integer) As CLS_BookInfo
            Return ToInfo(Registry.FindBook(BookId, Nothing))
        End Function

        Public Function GetId(BookName As String) As Integer
            Dim b As CLS_BookInfo = GetBook(BookName)
            Return If(b Is Nothing, 0, b.Id)
        End Function

        Public Function GetBookName(BookId As Integer) As String
            Dim b As CLS_BookInfo = GetBook(BookId)
            Return If(b Is Nothing, "", b.Name)
        End Function

        ''' <summary>Books of the registry: cve_bloq, des_bloq, nom_largo, booktype, cve_doc.</summary>
        Public Function GetSimpleHelpTable(Optional ConnectionString As String = Nothing) As DataTable
            Dim c As String = Registry.Cs(ConnectionString)
            Registry.Ensure(c)
            Return Db.Query("SELECT CVE_BLOQ AS cve_bloq, DES_BLOQ AS des_bloq, NOM_LARGO AS nom_largo, BOOKTYPE AS booktype, CVE_DOC AS cve_doc FROM DBCONF_BLOQ WHERE ESTATUS = 'A' ORDER BY DES_BLOQ", c)
        End Function

        ''' <summary>Takes the book out of the registry; its tables stay.</summary>
        Public Sub DeleteLogic(BookId As Integer)
            Dim c As String = Registry.Cs(Nothing)
            Registry.Ensure(c)
            Db.Execute("UPDATE DBCONF_BLOQ SET ESTATUS = 'B' WHERE CVE_BLOQ = @b", c, "@b", BookId)
        End Sub

        ''' <summary>
        ''' Creates the book's header and detail tables from its template and registers it, or, when the book
        ''' exists, stores the template again and adds the columns its tables lack (ChangeFields tells if any).
        ''' Returns the book id.
        ''' </summary>
        Public Function VerifyBookStruct(Book As CLS_BookInfo, Template As CLS_Template, ByRef ChangeFields As Boolean) As Integer
            Dim c As String = Registry.Cs(Nothing)
            Dim r As DataRow = Registry.FindBook(Book.Name, c)
            Dim fields As IEnumerable(Of CLS_Template_Fields) = If(Template.Fields, New CLS_Template_Field_Collection)
            Dim bookType As String = If(Template.TemplateType = CLS_TemplateInfo.eType.Internal, "07_BooksInternos", If(Book.IsForModule, "03_BooksDeLosModulos", "01_BooksDeUsuario"))
            If r Is Nothing Then
                Dim cve As Integer = Registry.NextKey("DBMAESTRA", "CVE_BLOQ", c)
                Template.Id = 0
                Template.Save()
                Dim enc As String = String.Format("dbENC{0:00000}", cve), det As String = String.Format("dbDET{0:00000}", cve)
                Db.Execute(CreateSql(enc, "NUM_DOC INT NULL", fields.Where(Function(f) f.SectionType <> "D"c)), c)
                Db.Execute(CreateSql(det, "NUM_DOC INT NULL, IdDET INT NULL", fields.Where(Function(f) f.SectionType = "D"c)), c)
                Db.Execute("INSERT INTO DBMAESTRA (CVE_BLOQ, TAB_ENC, TAB_DET) VALUES (@b, @e, @d);" &
                           "INSERT INTO DBCONF_BLOQ (CVE_BLOQ, DES_BLOQ, NOM_LARGO, CVE_DOC, FOL_ACT, ESTATUS, MODULO, BOOKTYPE) VALUES (@b, @n, @l, @t, 1, 'A', @m, @k);", c,
                           "@b", cve, "@e", enc, "@d", det, "@n", Book.Name, "@l", If(Book.Description, Book.Name), "@t", Template.Id, "@m", If(Book.ModuleName, ""), "@k", bookType)
                ChangeFields = True
            Else
                Template.Id = If(IsDBNull(r("CVE_DOC")), 0, CInt(r("CVE_DOC")))
                Template.Save()
                ChangeFields = AddMissing(Db.Str(r("TAB_ENC")), fields.Where(Function(f) f.SectionType <> "D"c), c) Or
                               AddMissing(Db.Str(r("TAB_DET")), fields.Where(Function(f) f.SectionType = "D"c), c)
                Db.Execute("UPDATE DBCONF_BLOQ SET CVE_DOC = @t, MODULO = @m WHERE CVE_BLOQ = @b", c, "@t", Template.Id, "@m", If(Book.ModuleName, ""), "@b", CInt(r("CVE_BLOQ")))
            End If
            Dim info As CLS_BookInfo = GetBook(Book.Name)
            Book.Id = info.Id : Book.HeaderTableName = info.HeaderTableName : Book.DetailTableName = info.DetailTableName : Book.TemplateId = info.TemplateId
            Return info.Id
        End Function

        Private Shared Function CreateSql(Table As String, KeyColumns As String, Fields As IEnumerable(Of CLS_Template_Fields)) As String
            Dim cols As String = String.Concat(Fields.Select(Function(f) String.Format(", [{0}] {1} NULL", f.FieldName, Registry.SqlType(f))))
            Return String.Format("IF OBJECT_ID('{0}') IS NULL CREATE TABLE [{0}] (CVE_BLOQ INT NULL, {1}, FHA_ALTA DATETIME NULL, USUARIO NVARCHAR(50) NULL{2});", Table, KeyColumns, cols)
        End Function

        Private Shared Function AddMissing(Table As String, Fields As IEnumerable(Of CLS_Template_Fields), c As String) As Boolean
            Dim have As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataRow In Db.Query("SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @t", c, "@t", Table).Rows
                have.Add(CStr(row(0)))
            Next
            Dim added As Boolean = False
            For Each f As CLS_Template_Fields In Fields
                If have.Add(f.FieldName) Then
                    Db.Execute(String.Format("ALTER TABLE [{0}] ADD [{1}] {2} NULL", Table, f.FieldName, Registry.SqlType(f)), c)
                    added = True
                End If
            Next
            Return added
        End Function
    End Class

    ''' <summary>Template (field layout) of a book, stored in DBPLANTILLA/DBPLANTILLA_CAMPOS.</summary>
    Public Class CLS_Template
        Public Property Id As Integer
        Public Property Name As String
        Public Property Description As String
        Public Property Version As String
        Public Property TemplateType As CLS_TemplateInfo.eType
        Public Property Fields As New CLS_Template_Field_Collection

        Public Sub New(Name As String)
            Me.Name = Name
        End Sub

        ''' <summary>Loads a stored template.</summary>
        Public Sub New(TemplateId As Integer)
            Dim c As String = Registry.Cs(Nothing)
            Registry.Ensure(c)
            Dim dt As DataTable = Db.Query("SELECT NOMBRE, DESCRIPCION, VERSION, TIPO FROM DBPLANTILLA WHERE CVE_DOC = @t", c, "@t", TemplateId)
            If dt.Rows.Count = 0 Then Return
            Id = TemplateId
            Name = Db.Str(dt.Rows(0)("NOMBRE")) : Description = Db.Str(dt.Rows(0)("DESCRIPCION")) : Version = Db.Str(dt.Rows(0)("VERSION"))
            TemplateType = CType(If(IsDBNull(dt.Rows(0)("TIPO")), 0, CInt(dt.Rows(0)("TIPO"))), CLS_TemplateInfo.eType)
            Fields = CLS_Template_Field_Collection.getTemplateFields(TemplateId)
        End Sub

        ''' <summary>Stores the template and its fields (a new id when Id is 0).</summary>
        Friend Sub Save()
            Dim c As String = Registry.Cs(Nothing)
            If Id <= 0 Then
                Id = Registry.NextKey("DBPLANTILLA", "CVE_DOC", c)
                Db.Execute("INSERT INTO DBPLANTILLA (CVE_DOC) VALUES (@t)", c, "@t", Id)
            End If
            Db.Execute("UPDATE DBPLANTILLA SET NOMBRE = @n, DESCRIPCION = @d, VERSION = @v, TIPO = @k WHERE CVE_DOC = @t; DELETE FROM DBPLANTILLA_CAMPOS WHERE CVE_DOC = @t;", c,
                       "@n", Name, "@d", Description, "@v", Version, "@k", CInt(TemplateType), "@t", Id)
            For Each f As CLS_Template_Fields In Fields
                Db.Execute("INSERT INTO DBPLANTILLA_CAMPOS (CVE_DOC, FieldName, Description, FieldType, SectionType, TabIndex, Length, Width, Coord_X, Coord_Y, Letter, isMandatory, BaseField, Hide, MultiLine, Read_Only, IsEmail, DefaultValue, UseColor, Documentation) " &
                           "VALUES (@t, @a, @b, @c, @d, @e, @f, @g, @h, @i, @j, @k, @l, @m, @n, @o, @p, @q, @r, @s)", c,
                           "@t", Id, "@a", f.FieldName, "@b", f.Description, "@c", f.FieldType, "@d", If(f.SectionType = "D"c, "D", "E"), "@e", f.TabIndex, "@f", f.Length, "@g", f.Width,
                           "@h", f.Coord_X, "@i", f.Coord_Y, "@j", f.Letter, "@k", f.isMandatory, "@l", f.BaseField, "@m", f.Hide, "@n", f.MultiLine, "@o", f.Read_Only,
                           "@p", f.IsEmail, "@q", f.DefaultValue, "@r", f.UseColor, "@s", f.Documentation)
            Next
        End Sub
    End Class

    ''' <summary>One field of a template.</summary>
    Public Class CLS_Template_Fields
        ''' <summary>Section codes of a field.</summary>
        Public Class TIPO_SECCION
            Public Const ENCABEZADO As Char = "E"c
            Public Const DETALLES As Char = "D"c
        End Class

        Public Property FieldName As String
        Public Property Description As String
        Public Property FieldType As String
        Public Property SectionType As Char = "E"c
        Public Property TabIndex As Integer
        Public Property Length As Integer
        Public Property Width As Integer
        Public Property Coord_X As Integer
        Public Property Coord_Y As Integer
        Public Property Letter As String
        Public Property isMandatory As Boolean
        Public Property BaseField As Integer
        Public Property Hide As Boolean
        Public Property MultiLine As Boolean
        Public Property Read_Only As Boolean
        Public Property IsEmail As Boolean
        Public Property DefaultValue As String
        Public Property UseColor As Boolean
        Public Property Documentation As String
        Public Property ActualizaChecka As Boolean
    End Class

    Public Class CLS_Template_Field_Collection
        Inherits List(Of CLS_Template_Fields)

        Public Overloads Function Contains(FieldName As String) As Boolean
            Return Me.Any(Function(f) String.Equals(f.FieldName, FieldName, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Shared Function Make(Fields As IEnumerable(Of CLS_Template_Fields)) As CLS_Template_Field_Collection
            Dim r As New CLS_Template_Field_Collection
            r.AddRange(Fields)
            Return r
        End Function

        ''' <summary>Stored fields of a template, of one section ("E"/"D") or of all.</summary>
        Public Shared Function getTemplateFields(TemplateId As Integer, Optional Section As String = Nothing) As CLS_Template_Field_Collection
            Dim c As String = Registry.Cs(Nothing)
            Registry.Ensure(c)
            Dim r As New CLS_Template_Field_Collection
            For Each row As DataRow In Db.Query("SELECT * FROM DBPLANTILLA_CAMPOS WHERE CVE_DOC = @t ORDER BY TabIndex", c, "@t", TemplateId).Rows
                If Not String.IsNullOrEmpty(Section) AndAlso Not String.Equals(Db.Str(row("SectionType")), Section, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim f As New CLS_Template_Fields
                For Each p As Reflection.PropertyInfo In GetType(CLS_Template_Fields).GetProperties()
                    If row.Table.Columns.Contains(p.Name) AndAlso Not IsDBNull(row(p.Name)) Then p.SetValue(f, Convert.ChangeType(row(p.Name), p.PropertyType))
                Next
                r.Add(f)
            Next
            Return r
        End Function

        Public Shared Function getMadatoryFields(Fields As CLS_Template_Field_Collection) As CLS_Template_Field_Collection
            Return Make(Fields.Where(Function(f) f.isMandatory))
        End Function

        ''' <summary>Fields marked as base fields, in their base order.</summary>
        Public Shared Function getBaseFields(Fields As CLS_Template_Field_Collection) As CLS_Template_Field_Collection
            Return Make(Fields.Where(Function(f) f.BaseField > 0).OrderBy(Function(f) f.BaseField))
        End Function

        Public Shared Function SortFieldsByTabIndex(Fields As CLS_Template_Field_Collection) As CLS_Template_Field_Collection
            Return Make(Fields.OrderBy(Function(f) f.TabIndex))
        End Function
    End Class

    ''' <summary>Files kept in a file field of a book record (table DBARCHIVOS).</summary>
    Public Class CLS_FileFieldAttachmentBAL
        Public Function UploadFile(BookId As Integer, Section As String, DocumentId As Integer, FieldName As String, UserInitials As String, FilePath As String) As Boolean
            Dim c As String = Registry.Cs(Nothing)
            Registry.Ensure(c)
            Db.Execute("DELETE FROM DBARCHIVOS WHERE CVE_BLOQ = @b AND NUM_DOC = @d AND SECCION = @s AND CAMPO = @f;" &
                       "INSERT INTO DBARCHIVOS (CVE_BLOQ, NUM_DOC, SECCION, CAMPO, USUARIO, FHA_ALTA, NOMBRE, DATOS) VALUES (@b, @d, @s, @f, @u, GETDATE(), @n, @x);", c,
                       "@b", BookId, "@d", DocumentId, "@s", Section, "@f", FieldName, "@u", UserInitials, "@n", IO.Path.GetFileName(FilePath), "@x", IO.File.ReadAllBytes(FilePath))
            Return True
        End Function

        Friend Function DownloadFile(BookId As Integer, Section As String, DocumentId As Integer, FieldName As String) As Byte()
            Dim c As String = Registry.Cs(Nothing)
            Registry.Ensure(c)
            Dim v As Object = Db.Scalar("SELECT DATOS FROM DBARCHIVOS WHERE CVE_BLOQ = @b AND NUM_DOC = @d AND SECCION = @s AND CAMPO = @f", c, "@b", BookId, "@d", DocumentId, "@s", Section, "@f", FieldName)
            Return If(v Is Nothing OrElse IsDBNull(v), Nothing, CType(v, Byte()))
        End Function
    End Class

End Namespace
