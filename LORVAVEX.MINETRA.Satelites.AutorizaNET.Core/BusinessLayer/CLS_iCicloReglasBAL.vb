' Wraps one rules data-access object for business callers and also builds SQL-style filter text
' and an eBook book definition for the iCicloReglas table. The constructor creates the data-access
' instance. Each data method then delegates to it and rethrows any failure as a new Exception
' whose message starts with the method's name. The three GenerateFilterString variants read detail
' rows in order and emit one comparison clause per row, joined by AND/OR. Along the way they check
' field names and numeric values through CheckFieldName and CheckNumber and take operator symbols
' from SimbolosComparativos by index. ConvertDatasetRegla packs rules and their details into a
' related header/detail DataSet, and GetBookStructure joins GetTemplateFieldCollection with
' BookName and TemplateVersion into a book definition.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer

Namespace BusinessLayer
''' <summary>
''' Clase de Negocio para la tabla iCicloReglas. 
''' </summary>
''' <remarks></remarks>
Public Class CLS_iCicloReglasBAL
#Region "Base Methods.. this methods will be on EACH Class"
    ''' <summary>
    ''' It references iCicloReglas Table.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const BookName As String = "iCicloReglas"

    ''' <summary>
    ''' Written into the template's Version by GetBookStructure, next to BookName, which serves
    ''' there as the book name, the book description and the template name.
    ''' </summary>
    Public Const TemplateVersion As String = "1.0.0.0"

    ''' <summary>
    ''' The single data-access instance behind this object; ConnectionString passes straight through
    ''' to its property, so this class keeps no connection string of its own.
    ''' </summary>
    Dim iCicloReglasDAL As CLS_iCicloReglasDAL
    ''' <summary>
    ''' Used to handle the ConnectionString to open a connection with a database.
    ''' </summary>
    ''' <value>It returns or modifies the Connection taken from the Client data Class.</value>
    ''' <returns>A string variable with the connection.</returns>
    ''' <remarks></remarks>
    Public Property ConnectionString() As String
        Get
            ' Reads the data-access object's value directly, so it reflects whatever was last
            ' assigned through this property or on that object.
            Return iCicloReglasDAL.ConnectionString
        End Get
        Set(ByVal value As String)
            iCicloReglasDAL.ConnectionString = value
        End Set
    End Property
    ''' <summary>
    ''' The default constructor. It creates a new iCicloReglasDAL Class instance
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Without this assignment, the first ConnectionString access or data call on the new
        ' object would throw a NullReferenceException, because every member reaches the data layer
        ' through this field.
        iCicloReglasDAL = New CLS_iCicloReglasDAL
    End Sub
    ''' <summary>
    ''' Generate an Object Entity with specific values, taken from the database.
    ''' </summary>
    ''' <param name="Id">Referes the Table Entity id. </param>
    ''' <returns>A CLS_iCicloReglasInfo object.</returns>
    ''' <remarks></remarks>
    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloReglasInfo
        Try
            ' Any exception from the data layer is replaced by a plain Exception carrying only the
            ' original message behind a prefix, e.g. a failure with message "X" surfaces as
            ' "CLS_iCicloReglasBAL.GetEntityObject : X"; callers that test for specific exception
            ' types see only Exception here.
            Return iCicloReglasDAL.GetEntityObject(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Generate a header table with specific values, taken from the database.
    ''' </summary>
    ''' <param name="Id">Referes the Table Entity id. </param>
    ''' <returns>A DataTable.</returns>
    ''' <remarks></remarks>
    Public Function GetEntityObjectEnc(ByVal Id As Integer) As DataTable
        Try
            ' ConvertDatasetRegla calls this with Id 0 and adds new header rows to the table that
            ' comes back, so the returned table must carry the columns that method fills
            ' (ClaveEstacion, Clave, FilterString, Num_Doc and the rest).
            Return iCicloReglasDAL.GetEntityObjectEnc(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.GetEntityObjectEnc : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The filter builders pick symbols by position: 0 "=", 1 "&gt;", 2 "&lt;", 3 "&gt;=", 4
    ''' "&lt;=", 5 "&lt;&gt;", 6 "LIKE", 7 "IN". Reordering or inserting entries changes the
    ''' operator in every clause they generate.
    ''' </summary>
    Dim SimbolosComparativos() As String = {"=", ">", "<", ">=", "<=", "<>", "LIKE", "IN"}

    ''' <summary>
    ''' Accepts a name only if every character is a letter or digit, or one of _ @ # $ and dot; the
    ''' first other character throws. An empty name has no characters to test and so passes,
    ''' returning an empty string.
    ''' </summary>
    Private Function CheckFieldName(ByVal FieldName As String) As String
        For Each c As Char In FieldName
            ' Example: "Clave_Estacion" and "O.Monto" pass, while "Clave Estacion" fails on the
            ' space and throws "Nombre de campo no válido: Clave Estacion". Char.IsLetterOrDigit
            ' also accepts non-ASCII letters such as accented ones.
            If Not (Char.IsLetterOrDigit(c) OrElse "_@#$.".IndexOf(c) >= 0) Then
                Throw New Exception($"Nombre de campo no válido: {FieldName}")
            End If
        Next
        ' The filter builders ignore this return value and call the method only for its exception;
        ' the name they insert is read again from the row.
        Return FieldName
    End Function

    ''' <summary>
    ''' Checks one piece of a numeric filter value; the filter builders split DefaultValue on commas
    ''' and pass each piece here, so "10,2.5" is checked as "10" and "2.5".
    ''' </summary>
    Private Function CheckNumber(ByVal Value As String) As String
        Dim Parsed As Decimal
        ' NumberStyles.Float with the invariant culture accepts surrounding whitespace, a leading
        ' sign, a dot as decimal separator and an exponent, so " -1.5", "1e3" and "2.5" pass. A
        ' comma decimal such as "2,5" never reaches here whole, since the caller already split it
        ' into "2" and "5". An empty piece fails and throws.
        If Not Decimal.TryParse(Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Parsed) Then
            Throw New Exception($"Valor numérico no válido: {Value}")
        End If
        ' Returns the text as given rather than the parsed Decimal, so a value like "1e3" passes
        ' the check and still reaches the filter as 1e3, not 1000.
        Return Value
    End Function

#End Region

    Public Function ListRulesStation(ByVal ListaEstacionesInfo As List(Of CLS_iCicloConfigEstacionesInfo)) As List(Of CLS_iCicloReglasInfo)
        Try
            ' Passes the station list through to the data layer unchanged; an error comes back
            ' prefixed with "CLS_iCicloReglasBAL.ListRulesStation:".
            Return iCicloReglasDAL.ListRulesStation(ListaEstacionesInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.ListRulesStation: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Inserta o actualiza la información a la tabla. 
    ''' </summary>
    ''' <param name="iCicloReglasInfo">Un objeto CLS_iCicloReglasInfo. </param>
    ''' <returns>Un Integer con el Id insertado o actualizado.</returns>
    ''' <remarks></remarks>
    Public Function Save(ByVal iCicloReglasInfo As CLS_iCicloReglasInfo) As Integer
        Try
            ' A Nothing argument throws inside the Try, so the caller sees the message wrapped
            ' once more: "CLS_iCicloReglasBAL.Save: No recibí el parámetro correcto para guardar
            ' los datos."
            If iCicloReglasInfo IsNot Nothing Then
                Dim ObjectId As Integer
                With iCicloReglasInfo
                    ' An Id of exactly 0 means a new record: Insert runs and its return value
                    ' becomes the result. Any other Id, negative ones included, takes the Update
                    ' path.
                    If (iCicloReglasInfo.Id = 0) Then
                        ObjectId = iCicloReglasDAL.Insert(iCicloReglasInfo)
                    Else
                        iCicloReglasDAL.Update(iCicloReglasInfo)
                        ' Update's own return value is not used; the result on this path is the Id
                        ' the caller already supplied, so Save returns that same number back.
                        ObjectId = .Id
                    End If
                    Return ObjectId
                End With
            Else
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.Save: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Delete database information on iCicloReglas Table.
    ''' </summary>
    ''' <param name="Id">Integer value Parent Identificator </param>
    ''' <remarks>It calls to the iCicloReglasDAL.Delete Function.</remarks>
    Public Function Delete(ByVal Id As Integer) As Integer
        Try
            ' Returns whatever integer the data layer's Delete produces for this Id, unchanged.
            Return iCicloReglasDAL.Delete(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.Delete: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Check if the inserted value for Clave is valid. 
    ''' </summary>
    ''' <param name="ClaveRegla">Variable da String with Clave value.</param>
    ''' <returns>A Boolean result.</returns>
    ''' <remarks>iCicloReglasDAL.ValidateRuleKey function is it called.</remarks>
    Public Function ValidateRuleKey(ByVal ClaveRegla As String, ByVal ClaveEstacion As String, ByVal ClaveCiclo As String) As Boolean
        Try
            ' The Boolean comes straight from the data layer, which receives the rule, station and
            ' cycle keys in this order.
            Return iCicloReglasDAL.ValidateRuleKey(ClaveRegla, ClaveEstacion, ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.ValidateRuleKey: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Check if the inserted value for Clave is valid. 
    ''' </summary>
    ''' <param name="ClaveDET">Variable da String with ClaveDET value.</param>
    ''' <returns>A Boolean result.</returns>
    ''' <remarks>iCicloReglasDAL.ValidateDetailKey function is it called.</remarks>
    Public Function ValidateDetailKey(ByVal ClaveRegla As String, ByVal ClaveDET As String, ByVal ClaveEstacion As String, ByVal ClaveCiclo As String) As Boolean
        Try
            ' Same pass-through as ValidateRuleKey, with the detail key added as the second
            ' argument.
            Return iCicloReglasDAL.ValidateDetailKey(ClaveRegla, ClaveDET, ClaveEstacion, ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.ValidateDetailKey :{0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds filter text from rows that need the columns DefaultValue, OperadorLogico,
    ''' dbFieldName, dbFieldNameType and OperadorComparacion. Example: a row (Y, Clave, texto,
    ''' "Igual a", A1) followed by (Y, Monto, numero, "Mayor que", 5) yields " CLAVE = 'A1' AND
    ''' MONTO &gt; 5". The first row adds no connector because the text is still empty. A missing
    ''' column makes the row indexer throw, and the error is wrapped with this method's name.
    ''' </summary>
    Public Function GenerateFilterString(ByRef dt As DataTable) As String
        Try
            Dim FilterText As String = String.Empty
            Dim Coma As String = String.Empty

            ' Nothing or a table with no rows falls through to return String.Empty, so callers get
            ' an empty filter rather than an exception.
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    For Each nRow As DataRow In dt.Rows
                        ' Removes single and double quotes from the value and writes the result
                        ' back into the row. The caller's table therefore holds the stripped value
                        ' after the call, e.g. O'Brien becomes OBrien and later appears as
                        ' 'OBrien'.
                        nRow("DefaultValue") = nRow("DefaultValue").ToString.Replace("'", "").Replace(Chr(34), "")
                        ' The enum member's ToString gives its name, so the uppercased
                        ' OperadorLogico must read exactly "Y" for AND or "O" for OR. Any other
                        ' value, including empty, adds no connector before this row's clause.
                        If nRow("OperadorLogico").ToString.ToUpper = CLS_EnumInfo.OperadoresLogicos.Y.ToString Then
                            ' if it is empty, there is only ONE reglas string result, so OperadorLogico does not exist
                            If (Not ((String.IsNullOrEmpty(FilterText)))) Then
                                FilterText = $"{FilterText} AND"
                            End If
                        ElseIf nRow("OperadorLogico").ToString.ToUpper = CLS_EnumInfo.OperadoresLogicos.O.ToString Then
                            If (Not ((String.IsNullOrEmpty(FilterText)))) Then
                                FilterText = $"{FilterText} OR"
                            End If
                        End If
                        ' Runs before any clause for the row is appended, so a bad name aborts the
                        ' whole call and no partial filter is returned.
                        CheckFieldName(nRow("dbFieldName").ToString)
                        ' Type names are compared in upper case on both sides, so "Texto", "TEXTO"
                        ' and "texto" all match. Rows of type clave are handled exactly like
                        ' texto.
                        If nRow("dbFieldNameType").ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.texto.ToString.ToUpper Or nRow("dbFieldNameType").ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.clave.ToString.ToUpper Then
                            ' Spaces are removed from the stored operator and underscores from the
                            ' enum name before both are uppercased. For example "Mayor o igual"
                            ' becomes "MAYOROIGUAL", and so does Mayor_o_igual, so human-readable
                            ' operator text matches its enum member.
                            If nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                ' The column name is uppercased and the value is wrapped in single
                                ' quotes, giving e.g. " CLAVE = 'A1'". Each clause starts with a
                                ' space, so it attaches cleanly after the previous text or
                                ' connector.
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(0)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(1)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(2)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(3)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(4)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(5)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Similar_a.ToString.Replace("_", "").ToUpper Then
                                ' Similar_a wraps the value in percent signs on both sides, so
                                ' "abc" becomes LIKE '%abc%' and matches the value anywhere in the
                                ' column.
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(6)} '%{nRow("DefaultValue").ToString}%'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                ' 1. Split the list
                                ' 2. Create the List
                                Dim LST_Values() As String = nRow("DefaultValue").ToString.Replace("'", "").Split(",")
                                ' DefaultValue is split on commas without trimming, so "MX, US"
                                ' gives the items 'MX' and ' US' with the leading space kept
                                ' inside the quotes.
                                Dim FieldList As String = String.Empty
                                ' Quotes each item and joins the items with commas; the first item
                                ' starts the list because FieldList is still empty. "MX,US"
                                ' therefore builds 'MX','US'.
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"'{nValue}'"
                                    Else
                                        FieldList = $"{FieldList},'{nValue}'"
                                    End If
                                Next
                                ' Emits e.g. " PAIS IN ('MX','US')". An empty DefaultValue splits
                                ' into one empty item and yields IN ('').
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If

                        ElseIf nRow("dbFieldNameType").ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.numero.ToString.ToUpper Then
                            ' Every comma-separated piece must parse as a number before any
                            ' numeric clause is written. For example "1,2,x" throws on x, wrapped
                            ' as "CLS_iCicloReglasBAL.GenerateFilterString: Valor numérico no
                            ' válido: x".
                            For Each nNumber As String In nRow("DefaultValue").ToString.Split(",")
                                CheckNumber(nNumber)
                            Next
                            If nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                ' Numeric values are written without quotes, exactly as stored
                                ' after quote stripping, e.g. " MONTO = 5".
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(0)} {nRow("DefaultValue").ToString}"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(1)} {nRow("DefaultValue").ToString}"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(2)} {nRow("DefaultValue").ToString}"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(3)} {nRow("DefaultValue").ToString}"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(4)} {nRow("DefaultValue").ToString}"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(5)} {nRow("DefaultValue").ToString}"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                ' Same split as the text list, but items are left unquoted, so
                                ' "1,2,3" becomes IN (1,2,3). CheckNumber has already vetted each
                                ' piece.
                                Dim LST_Values() As String = nRow("DefaultValue").ToString.Replace("'", "").Split(",")
                                Dim FieldList As String = String.Empty
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"{nValue}"
                                    Else
                                        FieldList = $"{FieldList},{nValue}"
                                    End If
                                Next
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If
                        ElseIf nRow("dbFieldNameType").ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.archivo.ToString.ToUpper Then
                            ' Archivo fields support only Igual a, Diferente a and En la lista.
                            ' They use the same quoted form as text; any other operator adds no
                            ' clause for the row.
                            If nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(0)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(5)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                Dim LST_Values() As String = nRow("DefaultValue").ToString.Replace("'", "").Split(",")
                                Dim FieldList As String = String.Empty
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"'{nValue}'"
                                    Else
                                        FieldList = $"{FieldList},'{nValue}'"
                                    End If
                                Next
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If
                        ElseIf nRow("dbFieldNameType").ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.sino.ToString.ToUpper Then
                            ' The value becomes 0 only when it reads "FALSE" in any letter case.
                            ' Everything else, including "No", "0" and an empty string, becomes 1.
                            ' The number is written unquoted, e.g. " ACTIVO <> 0".
                            Dim _Value As Decimal = 0
                            If nRow("DefaultValue").ToString.ToUpper = "FALSE" Then
                                _Value = 0
                            Else
                                _Value = 1
                            End If
                            If nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(0)} {_Value}"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(5)} {_Value}"
                            End If
                        ElseIf nRow("dbFieldNameType").ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.fecha.ToString.ToUpper Then
                            ' Dates are quoted as given and never parsed, so the stored text must
                            ' already be in a form the consuming query accepts. LIKE and IN are
                            ' not offered for this type.
                            If nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(0)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(1)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(2)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(3)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(4)} '{nRow("DefaultValue").ToString}'"
                            ElseIf nRow("OperadorComparacion").ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow("dbFieldName").ToString.ToUpper} {SimbolosComparativos(5)} '{nRow("DefaultValue").ToString}'"
                            End If
                        End If
                    Next
                End If
            End If
            ' A non-empty result always begins with a space, because every clause is prefixed with
            ' one; callers typically append it after their own text, e.g. "WHERE" & filter.
            Return FilterText
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.GenerateFilterString: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Same clause rules as GenerateFilterString, but it reads CLS_iCicloReglasDETInfo objects
    ''' instead of DataRows. Each object is first normalized so its string members are never Nothing
    ''' when ToString and ToUpper are called on them.
    ''' </summary>
    Public Function GenerateFilterString2(ByRef ListDet As List(Of CLS_iCicloReglasDETInfo)) As String
        Try
            Dim FilterText As String = String.Empty
            Dim Coma As String = String.Empty

            If ListDet IsNot Nothing Then
                If ListDet.Count > 0 Then
                    For Each nRow As CLS_iCicloReglasDETInfo In ListDet
                        ' Quotes are stripped only when a value exists; a Nothing value is turned
                        ' into "" further down, after this step.
                        If nRow.DefaultValue IsNot Nothing Then
                            nRow.DefaultValue = nRow.DefaultValue.ToString.Replace("'", "").Replace(Chr(34), "")
                        End If
                        ' These assignments change the caller's objects, and the list is walked in
                        ' place. ClaveFiltro, ClaveRegla and dbDescFieldName are not read later in
                        ' this method; the other members are, and would otherwise raise
                        ' NullReferenceException on their ToString calls.
                        If nRow.ClaveFiltro Is Nothing Then
                            nRow.ClaveFiltro = ""
                        End If
                        If nRow.ClaveRegla Is Nothing Then
                            nRow.ClaveRegla = ""
                        End If

                        If nRow.dbDescFieldName Is Nothing Then
                            nRow.dbDescFieldName = ""
                        End If

                        If nRow.dbFieldName Is Nothing Then
                            nRow.dbFieldName = ""
                        End If

                        If nRow.dbFieldNameType Is Nothing Then
                            nRow.dbFieldNameType = ""
                        End If

                        If nRow.DefaultValue Is Nothing Then
                            nRow.DefaultValue = ""
                        End If

                        If nRow.OperadorComparacion Is Nothing Then
                            nRow.OperadorComparacion = ""
                        End If

                        If nRow.OperadorLogico Is Nothing Then
                            nRow.OperadorLogico = ""
                        End If

                        ' After normalization an absent OperadorLogico is "", which matches
                        ' neither Y nor O, so that row gets no connector.
                        If nRow.OperadorLogico.ToString.ToUpper = CLS_EnumInfo.OperadoresLogicos.Y.ToString Then
                            ' if it is empty, there is only ONE reglas string result, so OperadorLogico does not exist
                            If (Not ((String.IsNullOrEmpty(FilterText)))) Then
                                FilterText = $"{FilterText} AND"
                            End If
                        ElseIf nRow.OperadorLogico.ToString.ToUpper = CLS_EnumInfo.OperadoresLogicos.O.ToString Then
                            If (Not ((String.IsNullOrEmpty(FilterText)))) Then
                                FilterText = $"{FilterText} OR"
                            End If
                        End If
                        ' An empty dbFieldName passes CheckFieldName, and the clause is then
                        ' written with no column name, e.g. "  = 'A1'".
                        CheckFieldName(nRow.dbFieldName)
                        If nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.texto.ToString.ToUpper Or nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.clave.ToString.ToUpper Then
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(1)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(2)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(3)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(4)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Similar_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(6)} '%{nRow.DefaultValue.ToString}%'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                ' 1. Split the list
                                ' 2. Create the List
                                Dim LST_Values() As String = nRow.DefaultValue.ToString.Replace("'", "").Split(",")
                                Dim FieldList As String = String.Empty
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"'{nValue}'"
                                    Else
                                        FieldList = $"{FieldList},'{nValue}'"
                                    End If
                                Next
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If

                        ElseIf nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.numero.ToString.ToUpper Then
                            ' Validates each comma piece the same way as the DataTable version. An
                            ' empty DefaultValue fails here, so a numeric rule needs a value.
                            For Each nNumber As String In nRow.DefaultValue.ToString.Split(",")
                                CheckNumber(nNumber)
                            Next
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(1)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(2)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(3)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(4)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                Dim LST_Values() As String = nRow.DefaultValue.ToString.Replace("'", "").Split(",")
                                Dim FieldList As String = String.Empty
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"{nValue}"
                                    Else
                                        FieldList = $"{FieldList},{nValue}"
                                    End If
                                Next
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If
                        ElseIf nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.archivo.ToString.ToUpper Then
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                Dim LST_Values() As String = nRow.DefaultValue.ToString.Replace("'", "").Split(",")
                                Dim FieldList As String = String.Empty
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"'{nValue}'"
                                    Else
                                        FieldList = $"{FieldList},'{nValue}'"
                                    End If
                                Next
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If
                        ElseIf nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.sino.ToString.ToUpper Then
                            Dim _Value As Decimal = 0
                            ' An absent DefaultValue becomes "" during normalization and therefore
                            ' maps to 1, not 0.
                            If nRow.DefaultValue.ToString.ToUpper = "FALSE" Then
                                _Value = 0
                            Else
                                _Value = 1
                            End If
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} {_Value}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} {_Value}"
                            End If
                        ElseIf nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.fecha.ToString.ToUpper Then
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(1)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(2)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(3)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(4)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} {nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} '{nRow.DefaultValue.ToString}'"
                            End If
                        End If
                    Next
                End If
            End If
            ' Same empty-result and leading-space behavior as GenerateFilterString.
            Return FilterText
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.GenerateFilterString2: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Identical to GenerateFilterString2, except that every column name is written with the prefix
    ''' "O.". The output therefore only fits a query in which O. resolves to the table holding these
    ''' columns.
    ''' </summary>
    Public Function GenerateFilterString3(ByRef ListDet As List(Of CLS_iCicloReglasDETInfo)) As String

        Try
            Dim FilterText As String = String.Empty
            Dim Coma As String = String.Empty

            If ListDet IsNot Nothing Then
                If ListDet.Count > 0 Then
                    For Each nRow As CLS_iCicloReglasDETInfo In ListDet
                        If nRow.DefaultValue IsNot Nothing Then
                            nRow.DefaultValue = nRow.DefaultValue.ToString.Replace("'", "").Replace(Chr(34), "")
                        End If
                        If nRow.ClaveFiltro Is Nothing Then
                            nRow.ClaveFiltro = ""
                        End If
                        If nRow.ClaveRegla Is Nothing Then
                            nRow.ClaveRegla = ""
                        End If

                        If nRow.dbDescFieldName Is Nothing Then
                            nRow.dbDescFieldName = ""
                        End If

                        If nRow.dbFieldName Is Nothing Then
                            nRow.dbFieldName = ""
                        End If

                        If nRow.dbFieldNameType Is Nothing Then
                            nRow.dbFieldNameType = ""
                        End If

                        If nRow.DefaultValue Is Nothing Then
                            nRow.DefaultValue = ""
                        End If

                        If nRow.OperadorComparacion Is Nothing Then
                            nRow.OperadorComparacion = ""
                        End If

                        If nRow.OperadorLogico Is Nothing Then
                            nRow.OperadorLogico = ""
                        End If

                        ' Here "O" is the OR member of OperadoresLogicos; it has no link to the
                        ' "O." text placed before column names below.
                        If nRow.OperadorLogico.ToString.ToUpper = CLS_EnumInfo.OperadoresLogicos.Y.ToString Then
                            ' if it is empty, there is only ONE reglas string result, so OperadorLogico does not exist
                            If (Not ((String.IsNullOrEmpty(FilterText)))) Then
                                FilterText = $"{FilterText} AND"
                            End If
                        ElseIf nRow.OperadorLogico.ToString.ToUpper = CLS_EnumInfo.OperadoresLogicos.O.ToString Then
                            If (Not ((String.IsNullOrEmpty(FilterText)))) Then
                                FilterText = $"{FilterText} OR"
                            End If
                        End If
                        CheckFieldName(nRow.dbFieldName)
                        If nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.texto.ToString.ToUpper Or nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.clave.ToString.ToUpper Then
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                ' Produces e.g. " O.CLAVE = 'A1'". The name is checked by
                                ' CheckFieldName before the prefix is added, so the stored
                                ' dbFieldName itself must not already contain it for this form.
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(1)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(2)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(3)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(4)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Similar_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(6)} '%{nRow.DefaultValue.ToString}%'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                ' 1. Split the list
                                ' 2. Create the List
                                Dim LST_Values() As String = nRow.DefaultValue.ToString.Replace("'", "").Split(",")
                                Dim FieldList As String = String.Empty
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"'{nValue}'"
                                    Else
                                        FieldList = $"{FieldList},'{nValue}'"
                                    End If
                                Next
                                ' Example: a clave column Pais with "MX,US" becomes " O.PAIS IN
                                ' ('MX','US')".
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If

                        ElseIf nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.numero.ToString.ToUpper Then
                            ' Numeric pieces are validated before any numeric clause for the row
                            ' is appended, just as in the other two builders.
                            For Each nNumber As String In nRow.DefaultValue.ToString.Split(",")
                                CheckNumber(nNumber)
                            Next
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(1)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(2)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(3)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(4)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} {nRow.DefaultValue.ToString}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                Dim LST_Values() As String = nRow.DefaultValue.ToString.Replace("'", "").Split(",")
                                Dim FieldList As String = String.Empty
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"{nValue}"
                                    Else
                                        FieldList = $"{FieldList},{nValue}"
                                    End If
                                Next
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If
                        ElseIf nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.archivo.ToString.ToUpper Then
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.En_la_lista.ToString.Replace("_", "").ToUpper Then
                                Dim LST_Values() As String = nRow.DefaultValue.ToString.Replace("'", "").Split(",")
                                Dim FieldList As String = String.Empty
                                For Each nValue As String In LST_Values
                                    If String.IsNullOrEmpty(FieldList) Then
                                        FieldList = $"'{nValue}'"
                                    Else
                                        FieldList = $"{FieldList},'{nValue}'"
                                    End If
                                Next
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(7)} ({FieldList})"
                                FieldList = String.Empty
                            End If
                        ElseIf nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.sino.ToString.ToUpper Then
                            ' Same mapping as the other builders: only "FALSE" in any case gives
                            ' 0, and everything else gives 1.
                            Dim _Value As Decimal = 0
                            If nRow.DefaultValue.ToString.ToUpper = "FALSE" Then
                                _Value = 0
                            Else
                                _Value = 1
                            End If
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} {_Value}"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} {_Value}"
                            End If
                        ElseIf nRow.dbFieldNameType.ToString.ToUpper = CLS_EnumInfo.DataBase_Tipo.fecha.ToString.ToUpper Then
                            If nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Igual_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(0)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(1)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_que.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(2)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Mayor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(3)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Menor_o_igual.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(4)} '{nRow.DefaultValue.ToString}'"
                            ElseIf nRow.OperadorComparacion.ToString.Replace(" ", "").ToUpper = CLS_EnumInfo.OperadoresComparativos.Diferente_a.ToString.Replace("_", "").ToUpper Then
                                FilterText = $"{FilterText} O.{nRow.dbFieldName.ToString.ToUpper} {SimbolosComparativos(5)} '{nRow.DefaultValue.ToString}'"
                            End If
                        End If
                    Next

                End If
            End If
            ' An empty or Nothing list returns String.Empty; otherwise the text starts with a
            ' space followed by the first O.-qualified clause.
            Return FilterText
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.GenerateFilterString3: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Turns each row of the given table into a detail object through the data layer, preserving
    ''' row order. A Nothing table throws inside the Try and reaches the caller as
    ''' "CLS_iCicloReglasBAL.ListDetail: " plus the original message.
    ''' </summary>
    Public Function ListDetail(ByVal Dt As DataTable) As List(Of CLS_iCicloReglasDETInfo)
        Dim _ListObjectInf As List(Of CLS_iCicloReglasDETInfo)
        Try
            _ListObjectInf = New List(Of CLS_iCicloReglasDETInfo)
            For Each dRow As DataRow In Dt.Rows
                ' Each row is mapped on its own by the data layer, so the list holds exactly one
                ' entry per row, in table order.
                _ListObjectInf.Add(iCicloReglasDAL.GetDetailEntityObject(dRow))
            Next
            Return _ListObjectInf

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.ListDetail: {0}", ex.Message))
        End Try
    End Function

    Public Function GetEntityObjectDet(ByVal Id As Integer) As DataTable
        Try
            ' ConvertDatasetRegla calls this with Id 0 and adds detail rows to the returned table,
            ' so that table must have the detail columns filled there.
            Return iCicloReglasDAL.GetEntityObjectDet(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.GetEntityObjectDet: {0}", ex.Message))
        End Try

    End Function
    ''' <summary>
    ''' Delete the acumulated in DETAIL Table.
    ''' </summary>
    ''' <param name="Id">Integer value Parent Identifier. </param>
    ''' <param name="IdDET">Integer value Identifier </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteDetail(ByVal Id As Integer, ByVal IdDET As Integer) As Integer
        Try
            ' The two-integer overload passes the parent Id and the detail Id through unchanged
            ' and returns the data layer's count.
            Return iCicloReglasDAL.DeleteDetail(Id, IdDET)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.DeleteDetail: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Delete the acumulated in DETAIL Table.
    ''' </summary>
    ''' <param name="ClaveDET">Variable da string with </param>
    ''' <param name="ClaveRegla">Variable da string with </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteDetail(ByVal ClaveDET As String, ByVal ClaveRegla As String, ByVal Id As Integer) As Integer
        Try
            ' Overload keyed by the detail key and rule key plus an Id. The arguments reach the
            ' data layer in the same order they arrive here.
            Return iCicloReglasDAL.DeleteDetail(ClaveDET, ClaveRegla, Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.DeleteDetail: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Delete the acumulated in DETAIL Table.
    ''' </summary>
    ''' <param name="Id">Integer value Parent Identifier. </param>
    ''' <returns>An integer value.</returns>
    ''' <remarks></remarks>
    Public Function DeleteDetail(ByVal Id As Integer) As Integer
        Try
            ' Overload that passes only the parent Id; its effect and the meaning of the returned
            ' integer come from the data layer.
            Return iCicloReglasDAL.DeleteDetail(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.DeleteDetail: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Update the acumulated in DETAIL Table.
    ''' </summary>
    ''' <param name="nRow">DataRow value to be updatef.</param>
    ''' <returns>Integer value of number of records updated.</returns>
    ''' <remarks></remarks>
    Public Function UpdateDetail(nRow As DataRow) As Integer
        Try
            ' Hands the DataRow to the data layer as-is; the result is whatever count that call
            ' returns.
            Return iCicloReglasDAL.UpdateDetail(nRow)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.UpdateDetail: {0}", ex.Message))
        End Try


    End Function


    ''' <summary>
    ''' Builds a DataSet named "Comp" holding an "Encabezado" table with one row per rule and a
    ''' "Detalle" table with one row per detail entry, linked through the relation "ReglasDET". A
    ''' Nothing list throws inside the Try and is wrapped with this method's name.
    ''' </summary>
    Public Function ConvertDatasetRegla(ListaReglaInfo As List(Of CLS_iCicloReglasInfo)) As DataSet
        Dim _DataSet As DataSet
        Dim _DT_Encabezado As DataTable
        Dim _DT_Detalle As DataTable
        Dim _DRel As DataRelation

        Try
            _DataSet = New DataSet
            ' Id 0 is used to obtain the header and detail tables whose column layout receives the
            ' new rows. A failure in either call arrives doubly prefixed, e.g.
            ' "CLS_iCicloReglasBAL.ConvertDatasetRegla: CLS_iCicloReglasBAL.GetEntityObjectEnc :
            ' X".
            _DT_Encabezado = GetEntityObjectEnc(0)
            _DT_Detalle = GetEntityObjectDet(0)
            For Each nReglas In ListaReglaInfo
                ' Crear el Renglo, con la informacion del Docto
                Dim nRow = _DT_Encabezado.NewRow
                nRow("ClaveEstacion") = nReglas.ClaveEstacion
                nRow("ClaveEstacionDestino") = nReglas.ClaveEstacionDestino
                nRow("Clave") = nReglas.Clave
                nRow("FilterDescrip") = nReglas.FilterDescrip
                nRow("FilterString") = nReglas.FilterString
                ' The rule's Id is stored in the header's Num_Doc column. The relation below,
                ' however, joins on Clave, not on this number.
                nRow("Num_Doc") = nReglas.Id
                nRow("TemplateId") = nReglas.TemplateId
                _DT_Encabezado.Rows.Add(nRow)
                ' DETALLE
                ' ------------------------------------------
                If nReglas.Detalle IsNot Nothing Then
                    ' Rules with a Nothing or empty Detail list still get a header row, just with
                    ' no detail rows under it.
                    If nReglas.Detalle.Count > 0 Then
                        For Each nDet As CLS_iCicloReglasDETInfo In nReglas.Detalle
                            Dim nRowDET As DataRow = _DT_Detalle.NewRow
                            ' Num_Doc on a detail row takes the detail entry's own Id. The link to
                            ' its header comes from ClaveRegla matching the header's Clave.
                            nRowDET("Num_Doc") = nDet.Id
                            nRowDET("ClaveRegla") = nDet.ClaveRegla
                            nRowDET("dbDescFieldName") = nDet.dbDescFieldName
                            nRowDET("dbFieldName") = nDet.dbFieldName
                            nRowDET("dbFieldNameType") = nDet.dbFieldNameType
                            nRowDET("DefaultValue") = nDet.DefaultValue
                            nRowDET("OperadorComparacion") = nDet.OperadorComparacion
                            nRowDET("OperadorLogico") = nDet.OperadorLogico

                            _DT_Detalle.Rows.Add(nRowDET)
                        Next
                    End If
                End If
            Next

            ' REALIZA LA RELCION ENTRE LAS TABLAS E INCLUYELAS EN EL DATASET.
            Dim _DtsReglas As DataSet = New DataSet("Comp")
            ' The table names are set here, after all rows are added. Code that reads the DataSet
            ' finds the tables by these names.
            _DT_Encabezado.TableName = "Encabezado"
            _DT_Detalle.TableName = "Detalle"
            ' DataSet.Tables.Add throws if a table already belongs to another DataSet, so the
            ' tables returned for Id 0 must not be attached to one.
            _DtsReglas.Tables.Add(_DT_Encabezado)
            _DtsReglas.Tables.Add(_DT_Detalle)

            ' The final False skips creating constraints. Detail rows whose ClaveRegla matches no
            ' header Clave are therefore accepted, and duplicate Clave values across headers are
            ' allowed as well.
            _DRel = New DataRelation("ReglasDET", _DT_Encabezado.Columns("Clave"), _DT_Detalle.Columns("ClaveRegla"), False)
            _DtsReglas.Relations.Add(_DRel)

            ' END ---------------------------------------------------------

            Return _DtsReglas
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.ConvertDatasetRegla: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' It creates a template for eBook structure, also is used to be imported for eBook Module Project to create a template definition.
    ''' </summary>
    ''' <returns>It returns a eBook Template function Collection object.</returns>
    ''' <remarks></remarks>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
        ' Each entry is one comma-separated field definition with 17 positions: X, Y, FieldName,
        ' Description, type, letter, width, length, mandatory, base field, hide, multiline,
        ' read-only, email, default value, section and documentation. The trailing comma supplies
        ' the empty 17th position. Because the parser splits on commas, no value may contain a
        ' comma.
        Dim TemplateString As New List(Of String) From
          {
            $"{0},{20},{"Clave"},ClaveRegla,Clave,,{112},{50},Si,0,No,No,No,No,,E,",
            $"{0},{40},{"FilterString"},FilterString,Texto,,{300},{4000},Si,0,No,No,No,No,,E,",
            $"{0},{60},{"FilterDescrip"},FilterDescrip,Texto,,{300},{1000},No,0,No,No,No,No,,E,",
            $"{0},{80},{"TemplateId"},TemplateId,Numero,A,{112},{50},Si,0,No,No,No,No,,E,",
            $"{0},{100},{"ClaveCiclo"},ClaveCiclo,Texto,,{112},{50},Si,0,No,No,No,No,,E,",
            $"{0},{120},{"ClaveEstacion"},ClaveEstacion,Texto,,{112},{50},Si,0,No,No,No,No,,E,",
            $"{0},{140},{"ClaveEstacionDestino"},ClaveEstacionDestino,Texto,,{112},{50},Si,0,No,No,No,No,,E,",
            $"{-1},{-1},{"ClaveFiltro"},ClaveFiltro,Texto,,{110},{50},Si,0,No,No,No,No,,D,",
            $"{-1},{-1},{"ClaveRegla"},ClaveRegla,Texto,,{110},{50},Si,0,No,No,No,No,,D,",
            $"{-1},{-1},{"dbFieldName"},dbFieldName,Texto,,{110},{50},Si,0,No,No,No,No,,D,",
            $"{-1},{-1},{"dbDescFieldName"},dbDescFieldName,Texto,,{110},{50},Si,0,No,No,No,No,,D,",
            $"{-1},{-1},{"dbFieldNameType"},dbFieldNameType,Texto,,{110},{50},Si,0,No,No,No,No,,D,",
            $"{-1},{-1},{"OperadorLogico"},OperadorLogico,Texto,,{110},{50},No,0,No,No,No,No,,D,",
            $"{-1},{-1},{"OperadorComparacion"},OperadorComparacion,Texto,,{110},{50},No,0,No,No,No,No,,D,",
            $"{-1},{-1},{"DefaultValue"},DefaultValue,Texto,,{110},{1000},No,0,No,No,No,No,,D,"
          }

        Dim eBookTemplateField As CLS_Template_Field_Collection
        ' Gives TabIndex values 0 through 14 in list order: the seven E (header) fields first,
        ' then the eight D (detail) fields.
        Dim _RowCounter As Double = 0.0

        eBookTemplateField = New CLS_Template_Field_Collection()

        For Each newString As String In TemplateString
            Dim TemplateFields As New CLS_Template_Fields
            ' Split yields exactly 17 items for each entry here. An entry with fewer items would
            ' throw IndexOutOfRangeException at the first missing index, at the latest
            ' nTemplateArray(16).
            Dim nTemplateArray() As String = newString.Split(",")

            ' Header fields are placed at X 0 with Y from 20 to 140 in steps of 20. Detail fields
            ' carry -1,-1 in place of a screen position.
            TemplateFields.Coord_X = CInt(nTemplateArray(0))
            TemplateFields.Coord_Y = CInt(nTemplateArray(1))
            ' Position 2 becomes FieldName and position 3 becomes Description. For the first entry
            ' this gives FieldName "Clave" with Description "ClaveRegla".
            TemplateFields.FieldName = nTemplateArray(2)
            TemplateFields.Description = nTemplateArray(3)

            TemplateFields.TabIndex = _RowCounter
            _RowCounter += 1
            ' Position 16 is empty in every entry, so each field's Documentation is set to "".
            TemplateFields.Documentation = nTemplateArray(16)

            ' Matching is case-sensitive against the exact words used in the entries, and an
            ' unmatched word leaves FieldType unset. Only Numero also reads position 5, so
            ' TemplateId gets Letter "A".
            Select Case nTemplateArray(4)
                Case "Texto"
                    TemplateFields.FieldType = "TEXTO"
                Case "Clave"
                    TemplateFields.FieldType = "CLAVE"
                Case "Numero"
                    TemplateFields.FieldType = "NUMERO"
                    TemplateFields.Letter = nTemplateArray(5)
                Case "Fecha"
                    TemplateFields.FieldType = "FECHA"
                Case "Archivo"
                    TemplateFields.FieldType = "ARCHIVO"
                Case "SINO"
                    TemplateFields.FieldType = "SINO"

            End Select
            TemplateFields.Width = nTemplateArray(6)
            ' A length of "0" leaves Length at its default; none of the entries here use 0, so
            ' each gets its stated length, e.g. 4000 for FilterString.
            If nTemplateArray(7) <> "0" Then
                TemplateFields.Length = nTemplateArray(7)
            End If
            ' Only the exact text "Si" gives True; every other value, "No" included, gives False.
            ' The same rule applies to Hide, MultiLine, Read_Only and IsEmail below.
            TemplateFields.isMandatory = If(nTemplateArray(8) = "Si", True, False)
            ' Each entry has "0" in this position, so BaseField is left at its default for every
            ' field built here.
            If nTemplateArray(9) <> "0" Then
                TemplateFields.BaseField = nTemplateArray(9)
            End If
            TemplateFields.Hide = If(nTemplateArray(10) = "Si", True, False)
            TemplateFields.MultiLine = If(nTemplateArray(11) = "Si", True, False)
            TemplateFields.Read_Only = If(nTemplateArray(12) = "Si", True, False)
            TemplateFields.IsEmail = If(nTemplateArray(13) = "Si", True, False)
            TemplateFields.DefaultValue = nTemplateArray(14)
            ' Only "E" or "D" set the section; both also turn on ActualizaChecka. Any other letter
            ' leaves SectionType and ActualizaChecka untouched.
            If (nTemplateArray(15) = "E") Then
                TemplateFields.SectionType = "E"c
                TemplateFields.ActualizaChecka = True
            ElseIf (nTemplateArray(15) = "D") Then
                TemplateFields.SectionType = "D"c
                TemplateFields.ActualizaChecka = True
            End If

            eBookTemplateField.Add(TemplateFields)
        Next

        Return eBookTemplateField
    End Function

    ''' <summary>
    ''' Generates a CLS_bookStructure object to create or update a book definition.
    ''' </summary>
    ''' <param name="AssemblyName">String variable with the Project Assembly Name.</param>
    ''' <returns>Object CLS_BookStructure to add in the Module List.</returns>
    ''' <remarks></remarks>
    Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
        ' The result starts as Nothing, but any failure in the Try is rethrown, so a normal return
        ' always carries a fully built structure.
        Dim eBookStructure As CLS_BookStructure = Nothing
        Try

            Dim _BookInfoSpecs As New CLS_BookInfo
            _BookInfoSpecs.Description = BookName
            _BookInfoSpecs.Name = BookName
            _BookInfoSpecs.IsForModule = True
            ' The given assembly name is used twice: as the book's ModuleName and as the first
            ' constructor argument of the structure below.
            _BookInfoSpecs.ModuleName = AssemblyName

            Dim eBookTemplate As New CLS_Template(BookName)
            eBookTemplate.Description = BookName
            ' The fields come from GetTemplateFieldCollection; changing a field definition there
            ' changes what this book definition reports. A structural change may call for a new
            ' TemplateVersion value.
            eBookTemplate.Fields = GetTemplateFieldCollection()
            eBookTemplate.Version = TemplateVersion

            ' Combines the assembly name, the book info, a fixed Spanish description and the
            ' template into the returned structure.
            eBookStructure = New CLS_BookStructure(AssemblyName, _BookInfoSpecs, "Book para el registro de la clase iCicloReglas", eBookTemplate)

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloReglasBAL.GetBookStructure : {0}", ex.Message))
        End Try
        ' Reached only when the Try completes, because the Catch always throws.
        Return eBookStructure
    End Function
End Class
End Namespace
