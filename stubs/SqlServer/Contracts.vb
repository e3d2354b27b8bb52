' Stand-in for SQL Server: the contract between the TDS front end (Tds*.vb) and the T-SQL engine (Engine/*.vb).
' The front end decodes a request into text and parameters, the engine runs it on SQLite and answers with a
' list of results that the front end encodes back into TDS tokens.
Imports System.Collections.Generic

Namespace SqlServerStandIn

    ''' <summary>One parameter of an RPC request (sp_executesql or a stored procedure called by name).</summary>
    Public Class SqlParameterValue
        Public Name As String            ' with its leading @
        Public Value As Object           ' DBNull.Value for NULL; Integer, Long, Decimal, Double, Boolean, DateTime, String, Byte()
        Public IsOutput As Boolean
    End Class

    Public Enum ResultKind
        ResultSet
        RowCount        ' DONE with a count (INSERT/UPDATE/DELETE)
        Message         ' PRINT, INFO token
        [Error]         ' ERROR token; the batch stops unless inside TRY/CATCH
        ReturnValue     ' the RETURN value of a procedure
        OutputParameter ' an OUTPUT parameter of an RPC call (Name, Value)
    End Enum

    Public Class ResultColumn
        Public Name As String
        ''' <summary>.NET type of the column: GetType(Integer), GetType(Long), GetType(Decimal), GetType(Double),
        ''' GetType(Boolean), GetType(DateTime), GetType(String), GetType(Byte())</summary>
        Public DataType As Type
    End Class

    Public Class ResultItem
        Public Kind As ResultKind
        Public Columns As List(Of ResultColumn)
        Public Rows As List(Of Object())   ' values as the column types say, DBNull.Value for NULL
        Public Count As Integer            ' RowCount
        Public Message As String           ' Message / Error text
        Public ErrorNumber As Integer = 50000
        Public Name As String              ' OutputParameter
        Public Value As Object             ' OutputParameter / ReturnValue
    End Class

    ''' <summary>One connection: its database (Initial Catalog) and its own state (#temp tables, @@ROWCOUNT ...).
    ''' The engine may keep what it needs in State.</summary>
    Public Class SqlSession
        Public Database As String
        Public DataFolder As String
        Public State As Object
    End Class

    Public Interface ISqlEngine
        ''' <summary>Runs a SQL batch (text with no parameters).</summary>
        Function ExecuteBatch(session As SqlSession, sql As String) As List(Of ResultItem)
        ''' <summary>Runs an RPC: sp_executesql (first parameter the statement, second the declaration, the rest
        ''' its values) or a stored procedure called by name.</summary>
        Function ExecuteRpc(session As SqlSession, procedureName As String, parameters As List(Of SqlParameterValue)) As List(Of ResultItem)
        ''' <summary>Called when the connection closes.</summary>
        Sub CloseSession(session As SqlSession)
    End Interface

End Namespace
