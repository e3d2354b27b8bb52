' Stand-in for the data an ERP database holds that AutorizaNET reads but does not create: the users, positions
' and groups of the security database, one book of documents (purchase orders) to set cycles up on and two
' processes over it. The framework stand-in seeds them where it prepares a database on first use, each only when
' it is missing.
Imports System.Data
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace LORVAVEX.MINETRA.CoreFoundation

    Friend Module ErpData
        Public Const DemoBook As String = "OrdenesCompra"

        ''' <summary>Fills each empty security table (dbTABPUESS, dbTABPASS, dbGROUPS, dbREL_GROUP_USER).</summary>
        Public Sub SeedSecurity(Cs As String)
            Fill(Cs, "dbTABPUESS", "ID, CVEPUESS, DESPUESS",
                 {1, "DIR", "Director General"},
                 {2, "GCOM", "Gerente de Compras"},
                 {3, "ACOM", "Auxiliar de Compras"})
            Fill(Cs, "dbTABPASS", "ID, LOGINPW, INICPW, NOMBREPW, PASSPW, PUESTO, IDJEFE",
                 {1, "ADMIN", "ADM", "Administrador del Sistema", "admin", 1, DBNull.Value},
                 {2, "JPEREZ", "JP", "Juan Pérez Hernández", "jperez", 2, 1},
                 {3, "MLOPEZ", "ML", "María López Sánchez", "mlopez", 3, 2},
                 {4, "RGARCIA", "RG", "Roberto García Ramírez", "rgarcia", 3, 2})
            Fill(Cs, "dbGROUPS", "ID, GROUP_NAME, DESCRIPTION",
                 {1, "COMPRAS", "Compras"},
                 {2, "FINANZAS", "Finanzas"},
                 {3, "DIRECCION", "Dirección General"})
            Fill(Cs, "dbREL_GROUP_USER", "USER_ID, GROUP_ID",
                 {2, 1}, {3, 1}, {4, 1}, {1, 2}, {3, 2}, {1, 3})
        End Sub

        Private Sub Fill(Cs As String, Table As String, Columns As String, ParamArray Rows As Object()())
            If CInt(Db.Scalar(String.Format("SELECT COUNT(*) FROM {0}", Table), Cs)) > 0 Then Return
            Dim sql As New System.Text.StringBuilder, prm As New List(Of Object)
            For r As Integer = 0 To Rows.Length - 1
                Dim names As New List(Of String)
                For c As Integer = 0 To Rows(r).Length - 1
                    names.Add(String.Format("@p{0}_{1}", r, c))
                    prm.AddRange({names.Last(), Rows(r)(c)})
                Next
                sql.AppendFormat("INSERT INTO {0} ({1}) VALUES ({2});", Table, Columns, String.Join(", ", names)).AppendLine()
            Next
            Db.Execute(sql.ToString(), Cs, prm.ToArray())
        End Sub

        ''' <summary>Registers the purchase-order book and its documents when the registry never had it.</summary>
        Public Sub SeedBooks()
            Dim c As String = Registry.Cs(Nothing)
            If CInt(Db.Scalar("SELECT COUNT(*) FROM DBCONF_BLOQ WHERE DES_BLOQ = @n", c, "@n", DemoBook)) > 0 Then Return
            Dim tpl As New CLS_Template(DemoBook) With {.Description = "Órdenes de compra", .Version = "1", .TemplateType = CLS_TemplateInfo.eType.User}
            Dim fields As String(,) = {{"Folio", "Folio", "Texto", "20"}, {"Fecha", "Fecha", "Fecha", "0"}, {"Proveedor", "Proveedor", "Texto", "200"},
                                       {"Importe", "Importe", "Numero", "0"}, {"Estatus", "Estatus", "Texto", "20"}}
            For i As Integer = 0 To fields.GetLength(0) - 1
                tpl.Fields.Add(New CLS_Template_Fields With {.FieldName = fields(i, 0), .Description = fields(i, 1), .FieldType = fields(i, 2), .Length = CInt(fields(i, 3)),
                    .Width = 112, .TabIndex = i + 1, .Coord_Y = 20 * (i + 1), .SectionType = "E"c, .isMandatory = (i = 0)})
            Next
            Dim changed As Boolean
            Dim book As New CLS_BookInfo With {.Name = DemoBook, .Description = "Órdenes de compra"}
            Call New CLS_Book().VerifyBookStruct(book, tpl, changed)
            ' Folio, date, supplier, amount, status and the initials of who captured it.
            Dim docs As Object()() = {
                New Object() {"OC-0001", #11/3/2026#, "Papelería y Consumibles del Centro, S.A. de C.V.", 12450.5, "Pendiente", "ML"},
                New Object() {"OC-0002", #11/10/2026#, "Aceros y Perfiles del Norte, S.A. de C.V.", 187300.0, "Pendiente", "RG"},
                New Object() {"OC-0003", #11/18/2026#, "Servicios Informáticos del Bajío, S.C.", 45820.0, "Pendiente", "ML"},
                New Object() {"OC-0004", #11/25/2026#, "Transportes Rápidos de Occidente, S.A.", 8900.0, "Pendiente", "JP"},
                New Object() {"OC-0005", #12/2/2026#, "Distribuidora Eléctrica Martínez, S.A. de C.V.", 63215.75, "Pendiente", "RG"}}
            For Each d As Object() In docs
                Dim values As New List(Of CLS_FieldValues)
                For i As Integer = 0 To 4
                    values.Add(New CLS_FieldValues(fields(i, 0), d(i), If(i = 1, ModEnums.FieldType.Date, If(i = 3, ModEnums.FieldType.Numeric, ModEnums.FieldType.Text))))
                Next
                Dim n As Integer = Functions.InsertinBook(DemoBook, values, Nothing, c)
                Db.Execute(String.Format("UPDATE [{0}] SET USUARIO = @u WHERE NUM_DOC = @n", book.HeaderTableName), c, "@u", d(5), "@n", n)
            Next
        End Sub
        ''' <summary>Registers the ERP's processes on the demo book (buttons of book iProcess with their procedure in
        ''' ProceduresDb, parameter @Folio in ProgramParameters and procedure usp_Name), each when its code is missing.</summary>
        Public Sub SeedProcesses()
            Dim tbl As String = Functions.GetHeaderTableName(DemoBook)
            Dim procs As String(,) = {
                {"NOTIFPROV", "Notificar proveedor", "NotificarProveedor", "SELECT Folio, Proveedor, Importe, 'Notificado' AS Resultado FROM [{0}] WHERE Folio = @Folio AND NUM_DOC > 0"},
                {"CERRAROC", "Cerrar orden de compra", "CerrarOrden", "UPDATE [{0}] SET Estatus = 'Autorizada' WHERE Folio = @Folio AND NUM_DOC > 0"}}
            For i As Integer = 0 To procs.GetLength(0) - 1
                If CLS_Button.Exists(procs(i, 0)) Then Continue For
                Dim id As Integer = New CLS_Button().Save(New CLS_ButtonInfo With {.Code = procs(i, 0), .Prompt = procs(i, 1),
                    .Description = procs(i, 1), .Enabled = True, .ProcessType = CLS_ButtonInfo.eType.Proceso, .StoredProcedure = "usp_" & procs(i, 2)})
                Call New CLS_ProceduresDbBAL().Save(New CLS_ProceduresDbInfo With {.Name = procs(i, 2), .Code = procs(i, 0),
                    .Description = procs(i, 1), .StoredProcedure = String.Format(procs(i, 3), tbl)})
                Call New CLS_ProgramParametersBAL().Save(New CLS_ProgramParametersInfo With {.ProcedureId = id, .Name = "@Folio",
                    .Description = "Folio de la orden", .FieldType = "Texto"})
                Procedures.Create("usp_" & procs(i, 2), {New KeyValuePair(Of String, String)("@Folio", "Texto")}, String.Format(procs(i, 3), tbl))
            Next
        End Sub
    End Module

End Namespace
