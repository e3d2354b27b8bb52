Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace BusinessLayer.Ayudas
    ''' <summary>
    ''' Ayudas (listas de selección) de los parámetros de los procesos de un ciclo: estaciones, grupos
    ''' firmantes y usuarios firmantes. Cada ayuda es un reporte de eBook del ciclo; se crea la primera
    ''' vez que se pide y regresa su Id.
    ''' </summary>
    Public Class CLS_AyudasBAL

#Region "Constantes"
        ''' <summary>
        ''' The prefix is joined with the cycle key to name each help report, so every cycle gets
        ''' its own report of each kind. For example, cycle C01 gives AyudaEstaciones_C01. Changing
        ''' a prefix makes GetOrCreateHelp miss reports that already exist and create new ones.
        ''' </summary>
        Public Const StationsHelp As String = "AyudaEstaciones_"
        Public Const GroupsHelp As String = "AyudaGruposFirmantes_"
        Public Const UsersHelp As String = "AyudaUsuariosFirmantes_"
#End Region

#Region "Ayudas"
        ''' <summary>
        ''' In the query template, {0} becomes the header table of book iCicloConfigEstaciones and
        ''' {1} becomes the cycle key. Only rows with NUM_DOC above zero are listed.
        ''' </summary>
        Public Function GetOrCreateStationsHelp(ByVal ClaveCiclo As String) As Integer
            Try
                Return GetOrCreateHelp(StationsHelp, ClaveCiclo, String.Format("Estaciones del ciclo {0}", ClaveCiclo),
                                       "SELECT Clave, Nombre FROM {0} WHERE NUM_DOC > 0 AND ClaveCicloEstacion = '{1}' ORDER BY OrdenEstacion", "iCicloConfigEstaciones")
            Catch ex As Exception
                ' The new exception keeps only the message text, not the original exception type.
                Throw New Exception(String.Format("CLS_AyudasBAL.GetOrCreateStationsHelp: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Lists groups for every station of the cycle, ordered by station and then by delivery
        ''' order.
        ''' </summary>
        Public Function GetOrCreateGroupsHelp(ByVal ClaveCiclo As String) As Integer
            Try
                Return GetOrCreateHelp(GroupsHelp, ClaveCiclo, String.Format("Grupos firmantes del ciclo {0}", ClaveCiclo),
                                       "SELECT ClaveGrupo, Nombre, ClaveEstacion FROM {0} WHERE NUM_DOC > 0 AND ClaveCiclo = '{1}' ORDER BY ClaveEstacion, OrdenEntrega", "iCicloConfigGruposFirmantes")
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_AyudasBAL.GetOrCreateGroupsHelp: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Lists users ordered by station, then group, then their internal delivery order.
        ''' </summary>
        Public Function GetOrCreateUsersHelp(ByVal ClaveCiclo As String) As Integer
            Try
                Return GetOrCreateHelp(UsersHelp, ClaveCiclo, String.Format("Usuarios firmantes del ciclo {0}", ClaveCiclo),
                                       "SELECT Iniciales, UsuarioGrupo, ClaveGrupo, ClaveEstacion FROM {0} WHERE NUM_DOC > 0 AND ClaveCiclo = '{1}' ORDER BY ClaveEstacion, ClaveGrupo, OrdenEntregaInterno", "iCicloConfigUsuariosFirmantes")
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_AyudasBAL.GetOrCreateUsersHelp: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Id del reporte Prefijo+ClaveCiclo; si no existe lo crea con la consulta sobre el book indicado.
        ''' </summary>
        Private Function GetOrCreateHelp(ByVal Prefijo As String, ByVal ClaveCiclo As String, ByVal Descripcion As String, ByVal Consulta As String, ByVal BookName As String) As Integer
            Dim ReportBAL As New CLS_ReportBAL
            ' The lookup is by name alone. The report name uses the raw cycle key, without the
            ' quote doubling applied to the query.
            Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(Prefijo & ClaveCiclo)
            ' A report counts as existing only when its Id is above zero. Nothing or Id 0 falls
            ' through to creation.
            If ReportInfo IsNot Nothing AndAlso ReportInfo.Id > 0 Then Return ReportInfo.Id
            ' Single quotes in the key are doubled before it goes inside the quoted SQL literal.
            ' For example, O'K becomes O''K.
            ReportInfo = New CLS_ReportInfo With {.Name = Prefijo & ClaveCiclo, .Description = Descripcion, .ReportType = CLS_ReportInfo.eReportType.Listado,
                                                  .SQLStatement = String.Format(Consulta, New CLS_MAESTRA().GetHeaderTableName(BookName), Replace(ClaveCiclo, "'", "''"))}
            ' The Id returned is whatever Save gives back for the new report.
            Return ReportBAL.Save(ReportInfo, Nothing)
        End Function
#End Region

    End Class
End Namespace
