' Stand-in for the maker's framework LORVAVEX.MINETRA.CoreFoundation ABCP (users, groups, positions of the
' security database: dbTABPASS, dbGROUPS, dbREL_GROUP_USER, dbTABPUESS) and the session variables, written
' from the callers in AutorizaNET only.
Imports System.Data
Imports LORVAVEX.PROCNASA.DataAccess

Namespace LORVAVEX.MINETRA.CoreFoundation.ABCP.EntityObjects
    Public Class CLS_UserInfo
        Public Property Id As Integer
        Public Property Initials As String
        Public Property Name As String
        Public Property Login As String
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.ABCP.BusinessLayer

    ''' <summary>The security tables, created and seeded (ErpData) when the database lacks them.</summary>
    Friend Module Security
        Private ReadOnly Ready As New HashSet(Of String)

        Public Function Cs() As String
            Dim c = PROCNASA.GLOBAL.CONFIG
            Dim r As String = If(String.IsNullOrEmpty(c.CONN_STRING_PASS), c.SystemConnectionString, c.CONN_STRING_PASS)
            SyncLock Ready
                If Not Ready.Contains(r) Then
                    Db.Execute("IF OBJECT_ID('dbTABPASS') IS NULL CREATE TABLE dbTABPASS (ID INT NOT NULL, INICPW NVARCHAR(50) NULL, NOMBREPW NVARCHAR(200) NULL, LOGINPW NVARCHAR(50) NULL, PASSPW NVARCHAR(200) NULL, PUESTO INT NULL, IDJEFE INT NULL);" &
                               "IF OBJECT_ID('dbTABPUESS') IS NULL CREATE TABLE dbTABPUESS (ID INT NOT NULL, CVEPUESS NVARCHAR(50) NULL, DESPUESS NVARCHAR(200) NULL);" &
                               "IF OBJECT_ID('dbGROUPS') IS NULL CREATE TABLE dbGROUPS (ID INT NOT NULL, GROUP_NAME NVARCHAR(100) NULL, DESCRIPTION NVARCHAR(200) NULL);" &
                               "IF OBJECT_ID('dbREL_GROUP_USER') IS NULL CREATE TABLE dbREL_GROUP_USER (USER_ID INT NOT NULL, GROUP_ID INT NOT NULL);", r)
                    ErpData.SeedSecurity(r)
                    Ready.Add(r)
                End If
            End SyncLock
            Return r
        End Function
    End Module

    Public Class CLS_User
        ''' <summary>The user with those initials, or Nothing.</summary>
        Public Function GetUser(Initials As String) As ABCP.EntityObjects.CLS_UserInfo
            Dim dt As DataTable = Db.Query("SELECT ID, INICPW, NOMBREPW, LOGINPW FROM dbTABPASS WHERE INICPW = @i", Security.Cs(), "@i", Initials)
            If dt.Rows.Count = 0 Then Return Nothing
            Dim r As DataRow = dt.Rows(0)
            Return New ABCP.EntityObjects.CLS_UserInfo With {.Id = CInt(r("ID")), .Initials = Db.Str(r("INICPW")), .Name = Db.Str(r("NOMBREPW")), .Login = Db.Str(r("LOGINPW"))}
        End Function

        ''' <summary>Users for a pick list: id, inicpw, loginpw, nombrepw, idjefe.</summary>
        Public Function GetSimpleHelpTable() As DataTable
            Return Db.Query("SELECT ID AS id, INICPW AS inicpw, LOGINPW AS loginpw, NOMBREPW AS nombrepw, IDJEFE AS idjefe FROM dbTABPASS ORDER BY INICPW", Security.Cs())
        End Function
    End Class

End Namespace

Namespace LORVAVEX.PROCNASA.Classes

    Public Class CLS_GROUP
        ''' <summary>Groups: ID, GROUP_NAME, DESCRIPTION.</summary>
        Public Shared ReadOnly Property GetAllGroups_ As DataTable
            Get
                Return Db.Query("SELECT ID, GROUP_NAME, DESCRIPTION FROM dbGROUPS ORDER BY GROUP_NAME", MINETRA.CoreFoundation.ABCP.BusinessLayer.Security.Cs())
            End Get
        End Property
    End Class

    Public Class CLS_PUESTO
        ''' <summary>Positions: ID, CVEPUESS, DESPUESS.</summary>
        Public Shared ReadOnly Property GetAllPuestos_ As DataTable
            Get
                Return Db.Query("SELECT ID, CVEPUESS, DESPUESS FROM dbTABPUESS ORDER BY CVEPUESS", MINETRA.CoreFoundation.ABCP.BusinessLayer.Security.Cs())
            End Get
        End Property
    End Class

End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBook
    ''' <summary>Loads a component assembly (a .dll a process button runs) and checks it can be used.</summary>
    Public Class CLS_AssemblyManager
        Implements IDisposable

        Private Loaded As Reflection.Assembly

        Public Sub LoadAssembly(FileName As String)
            Loaded = Reflection.Assembly.LoadFrom(FileName)
        End Sub

        ''' <summary>The assembly must be loaded and its public types must resolve.</summary>
        Public Sub VerifyRequirements()
            If Loaded Is Nothing Then Throw New Exception("No se ha cargado el ensamblado.")
            If Loaded.GetExportedTypes().Length = 0 Then Throw New Exception(String.Format("El ensamblado {0} no tiene tipos públicos.", Loaded.GetName().Name))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Loaded = Nothing
        End Sub
    End Class

    ''' <summary>Session variables of the running program.</summary>
    Public Class CLS_SESS_VARS
        ''' <summary>Id of this program's session (its process id).</summary>
        Public Function getSessionId() As Integer
            Return Process.GetCurrentProcess().Id
        End Function
    End Class
End Namespace
