' Stand-in for the maker's framework LORVAVEX.PROCNASA (globals, SQL helper, background tasks, helpers),
' written from its callers in AutorizaNET only.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading

Namespace LORVAVEX.PROCNASA

    ''' <summary>Process-wide configuration and signed-in user.</summary>
    Public Module [GLOBAL]
        Public CONFIG As Classes.CLS_CONFIG = New Classes.CLS_CONFIG
        Public gUsuario As Classes.CLS_USUARIO
    End Module

    Public Module Funciones
        ''' <summary>Cuts Text to Length characters, ending it with Suffix when it was cut.</summary>
        Public Function StringLimit(Text As String, Length As Integer, Optional Suffix As String = "") As String
            If Text Is Nothing OrElse Text.Length <= Length Then Return Text
            Dim keep As Integer = Math.Max(0, Length - If(Suffix, "").Length)
            Return Text.Substring(0, keep) & Suffix
        End Function

        ''' <summary>A key as typed, without spaces at the ends and keeping only letters, digits, "_" and "-".</summary>
        Public Function StringClean(Text As String) As String
            Return New String(If(Text, "").Trim().Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "-"c).ToArray())
        End Function

        ''' <summary>
        ''' Pick list over a table: shows the columns named (field, caption) in pairs, with Filter as the
        ''' starting row filter, and returns the row chosen (double click or Enter), or Nothing.
        ''' </summary>
        Public Function ayudaF4x_(Table As DataTable, Filter As String, Title As String, Field1 As String, Caption1 As String, Field2 As String, Caption2 As String,
                                  Field3 As String, Caption3 As String, Field4 As String, Caption4 As String) As DataRow
            If Table Is Nothing Then Return Nothing
            Dim view As New DataView(Table) With {.RowFilter = If(Filter, "")}
            Using form As New Form With {.Text = Title, .Width = 640, .Height = 420, .StartPosition = FormStartPosition.CenterParent, .KeyPreview = True},
                  grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoGenerateColumns = False, .DataSource = view}
                Dim fields As String() = {Field1, Caption1, Field2, Caption2, Field3, Caption3, Field4, Caption4}
                For i As Integer = 0 To 6 Step 2
                    If Not String.IsNullOrEmpty(fields(i)) Then grid.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = fields(i), .HeaderText = fields(i + 1), .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
                Next
                Dim chosen As DataRow = Nothing
                Dim pick As Action = Sub()
                                         If grid.CurrentRow Is Nothing Then Return
                                         chosen = CType(grid.CurrentRow.DataBoundItem, DataRowView).Row
                                         form.DialogResult = DialogResult.OK
                                     End Sub
                AddHandler grid.CellDoubleClick, Sub(s, e)
                                                     If e.RowIndex >= 0 Then pick()
                                                 End Sub
                AddHandler form.KeyDown, Sub(s, e)
                                             If e.KeyCode = Keys.Enter Then pick()
                                             If e.KeyCode = Keys.Escape Then form.DialogResult = DialogResult.Cancel
                                         End Sub
                form.Controls.Add(grid)
                Return If(form.ShowDialog() = DialogResult.OK, chosen, Nothing)
            End Using
        End Function
    End Module

End Namespace

Namespace LORVAVEX.PROCNASA.Classes

    Public Class CLS_CONFIG
        ''' <summary>Connection string of the ERP database.</summary>
        Public Property SystemConnectionString As String = ""
        ''' <summary>Connection string of the security (users/passwords) database.</summary>
        Public Property CONN_STRING_PASS As String = ""
    End Class

    ''' <summary>ERP user, read from the security table dbTABPASS.</summary>
    Public Class CLS_USUARIO
        Public Property Id As Integer
        Public Property Login As String
        Public Property Iniciales As String
        Public Property Nombre As String
        Public Property Password As String
        Public Property Puesto As Integer

        Public Shared Function GetUsuarioByLogin_(Login As String) As CLS_USUARIO
            Return Find("LOGINPW", Login)
        End Function

        Public Shared Function GetUsuaurioByIniciales_(Iniciales As String) As CLS_USUARIO
            Return Find("INICPW", Iniciales)
        End Function

        Private Shared Function Find(Column As String, Value As String) As CLS_USUARIO
            Dim cs As String = MINETRA.CoreFoundation.ABCP.BusinessLayer.Security.Cs()
            Dim dt As DataTable = DataAccess.Db.Query($"SELECT TOP 1 ID, INICPW, NOMBREPW, LOGINPW, PASSPW, PUESTO FROM dbTABPASS WHERE {Column} = @v", cs, "@v", Value)
            If dt.Rows.Count = 0 Then Return Nothing
            Dim r As DataRow = dt.Rows(0)
            Return New CLS_USUARIO With {.Id = CInt(r("ID")), .Iniciales = CStr(r("INICPW")), .Nombre = DataAccess.Db.Str(r("NOMBREPW")),
                .Login = DataAccess.Db.Str(r("LOGINPW")), .Password = DataAccess.Db.Str(r("PASSPW")), .Puesto = If(IsDBNull(r("PUESTO")), 0, CInt(r("PUESTO")))}
        End Function
    End Class

End Namespace

Namespace LORVAVEX.PROCNASA.DataAccess

    ''' <summary>Runs SQL text and stored procedures over System.Data.SqlClient.</summary>
    Public Class SqlHelper
        Public Shared Function ExecuteDatatable(Sql As String, ConnectionString As String) As DataTable
            Return Db.Query(Sql, ConnectionString)
        End Function

        Public Shared Function ExecuteScalar(Sql As String, ConnectionString As String) As Object
            Return Db.Scalar(Sql, ConnectionString)
        End Function

        Public Shared Function ExecuteNonQuery(Sql As String, ConnectionString As String) As Integer
            Return Db.Execute(Sql, ConnectionString)
        End Function

        Public Shared Function GetTableFromStoredProcedure(ProcedureName As String, Parameters As Hashtable, ConnectionString As String, Optional CommandTimeout As Integer = 30) As DataTable
            Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(ProcedureName, cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = CommandTimeout
                If Parameters IsNot Nothing Then
                    For Each k As DictionaryEntry In Parameters
                        Dim name As String = CStr(k.Key)
                        cmd.Parameters.AddWithValue(If(name.StartsWith("@"), name, "@" & name), If(k.Value, DBNull.Value))
                    Next
                End If
                Dim dt As New DataTable
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
                Return dt
            End Using
        End Function
    End Class

    ''' <summary>Shared plumbing of the stand-in: SQL text with optional @name/value parameter pairs.</summary>
    Friend Module Db
        Private Function Command(Sql As String, cn As SqlConnection, Params As Object()) As SqlCommand
            Dim cmd As New SqlCommand(Sql, cn) With {.CommandTimeout = 120}
            For i As Integer = 0 To Params.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(Params(i)), If(Params(i + 1), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Function Query(Sql As String, ConnectionString As String, ParamArray Params As Object()) As DataTable
            Using cn As New SqlConnection(ConnectionString), cmd As SqlCommand = Command(Sql, cn, Params), da As New SqlDataAdapter(cmd)
                Dim dt As New DataTable
                da.Fill(dt)
                Return dt
            End Using
        End Function

        Public Function Scalar(Sql As String, ConnectionString As String, ParamArray Params As Object()) As Object
            Using cn As New SqlConnection(ConnectionString), cmd As SqlCommand = Command(Sql, cn, Params)
                cn.Open()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function Execute(Sql As String, ConnectionString As String, ParamArray Params As Object()) As Integer
            Using cn As New SqlConnection(ConnectionString), cmd As SqlCommand = Command(Sql, cn, Params)
                cn.Open()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function Str(Value As Object) As String
            Return If(Value Is Nothing OrElse IsDBNull(Value), "", Value.ToString())
        End Function
    End Module

End Namespace

Namespace LORVAVEX.PROCNASA.BusinessLayer

    Public Class CLS_Encryption
        Private Shared ReadOnly Key As Byte() = System.Security.Cryptography.SHA256.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes("LORVAVEX.PROCNASA"))

        ''' <summary>Encrypts a text (AES, fixed key, random IV in front) and returns it in Base64.</summary>
        Public Shared Function Encrypt(PlainText As String) As String
            Using aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
                aes.Key = Key
                aes.GenerateIV()
                Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(If(PlainText, ""))
                Dim enc As Byte() = aes.CreateEncryptor().TransformFinalBlock(data, 0, data.Length)
                Return Convert.ToBase64String(aes.IV.Concat(enc).ToArray())
            End Using
        End Function
    End Class

    Public Class CLS_Reflection
        ''' <summary>Returns a new object of the same type with the values of every read/write property copied.</summary>
        Public Shared Function CopyPropertyValues(Source As Object) As Object
            If Source Is Nothing Then Return Nothing
            Dim copy As Object = Activator.CreateInstance(Source.GetType())
            For Each p As Reflection.PropertyInfo In Source.GetType().GetProperties()
                If p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 Then p.SetValue(copy, p.GetValue(Source))
            Next
            Return copy
        End Function
    End Class

    ''' <summary>Files on disk.</summary>
    Public Class CLS_FileAccess
        Public Shared Sub WriteFile(FileName As String, Data As Byte())
            IO.File.WriteAllBytes(FileName, Data)
        End Sub

        ''' <summary>Asks for a file to open; "" when cancelled.</summary>
        Public Shared Function PerformOpenFileDialog(Title As String, Filter As String, DefaultExt As String) As String
            Using dialog As New OpenFileDialog With {.Title = Title, .Filter = Filter, .DefaultExt = DefaultExt}
                Return If(dialog.ShowDialog() = DialogResult.OK, dialog.FileName, "")
            End Using
        End Function
    End Class

    Public Class CLS_Excel
        ''' <summary>Opens a file with the program the system associates with it.</summary>
        Public Shared Sub OpenExcelFile(FileName As String)
            Process.Start(New ProcessStartInfo(FileName) With {.UseShellExecute = True})
        End Sub
    End Class

End Namespace

Namespace LORVAVEX.PROCNASA.BackgroundTask

    Public Class CLS_BackgroundResponseInfo
        Public Property StepCustom As String
        Public Property MssgGral As String
        Public Property MssgDet As String
        Public Property MssgError As String
        Public Property Obj As Object
        Public Property TableValue As DataTable
        Public Property StrValue As String
        Public Property BoolValue As Boolean
    End Class

    Public Class CLS_BackgroundResponse
        Inherits EventArgs
        Public Property Response As CLS_BackgroundResponseInfo
    End Class

    ''' <summary>
    ''' Runs work on a thread and raises GralCallBack for each step it reports, on the thread that created
    ''' this object when that thread has a synchronization context (the UI thread of a form).
    ''' </summary>
    Public Class CLS_BackgroundCallBack
        Private ReadOnly Context As SynchronizationContext = SynchronizationContext.Current

        Public Event GralCallBack(sender As Object, e As CLS_BackgroundResponse)

        ''' <summary>Starts the worker; a failure it does not catch comes back as the step "ERROR" with MssgError.</summary>
        Public Sub RunMethod(Worker As Thread)
            Dim Work = TryCast(GetType(Thread).GetField("m_Delegate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Worker), ThreadStart)
            If Work IsNot Nothing Then
                Worker = New Thread(Sub()
                                        Try
                                            Work()
                                        Catch ex As Exception
                                            FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .MssgError = ex.Message})
                                        End Try
                                    End Sub)
            End If
            Worker.IsBackground = True
            Worker.Start()
        End Sub

        Public Sub FireEvent(Info As CLS_BackgroundResponseInfo)
            Dim e As New CLS_BackgroundResponse With {.Response = Info}
            If Context IsNot Nothing AndAlso SynchronizationContext.Current IsNot Context Then
                Context.Send(Sub(s) RaiseEvent GralCallBack(Me, e), Nothing)
            Else
                RaiseEvent GralCallBack(Me, e)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Client of ServerZero, the process monitor. The stand-in has no monitor to reach: Connect reports
    ''' that it is not connected and no request ever arrives, so the processes run on their own.
    ''' </summary>
    Public Class CLS_ServerZeroClient
        Public Enum eRequestType
            Start
            [Step]
            GetStatus
            GetMessage
            GetStateMessage
            ExecuteProcess
            Cancel
            CancelyProcess
            Close
            CloseProcess
            CloseRequest
            Kill
        End Enum

        Public Class Client_Info
            Public Property Id As String
            Public Property [Module] As String
            Public Property Name As String
            Public Property Description As String
        End Class

        Public Class ConnectionStatus
            Public Property IsConnected As Boolean
        End Class

        Public Class Request
            Public Property Id As String
            Public Property ResquestType As eRequestType
        End Class

        Public Class Response
            Public Sub New(RequestId As String)
                Id = RequestId
            End Sub
            Public Property Id As String
            Public Property OK As Boolean
            Public Property Description As String
            Public Property Data As String
            Public Property ResponseDate As Date
        End Class

        Public Event OnServerZeroConnection(e As ConnectionStatus)
        Public Event OnResquest(sender As CLS_ServerZeroClient, e As Request)

        Public ReadOnly Property Info As Client_Info

        Public Sub New(Info As Client_Info)
            Me.Info = Info
        End Sub

        Public Sub Connect(Host As String, Port As Integer, TimeoutMs As Integer)
            RaiseEvent OnServerZeroConnection(New ConnectionStatus With {.IsConnected = False})
        End Sub

        Public Sub Disconnect()
        End Sub

        Public Sub SendResponse(Response As Response)
        End Sub
    End Class

End Namespace

Namespace LORVAVEX.EVRERA
    ''' <summary>EVRERA's globals are PROCNASA's: the same configuration object.</summary>
    Public Module [GLOBAL]
        Public ReadOnly Property CONFIG As PROCNASA.Classes.CLS_CONFIG
            Get
                Return PROCNASA.GLOBAL.CONFIG
            End Get
        End Property
    End Module
End Namespace

Namespace LORVAVEX.EVRERA.DataAccess
    ''' <summary>EVRERA's SQL helper is PROCNASA's.</summary>
    Public Class SqlHelper
        Inherits PROCNASA.DataAccess.SqlHelper
    End Class
End Namespace
