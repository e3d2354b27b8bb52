' Reads, writes and soft-deletes rows of a per-cycle log book, where each row records one signer's
' step on one document at a station and group: delivery, view, signature, transfer, rejection or
' escalation. It also builds T-SQL report scripts over those rows. Reads go through
' HeaderTableName, which the constructor derives from BookName and which several methods later
' overwrite, so the table a call reads depends on which calls ran before it. Insert and Update
' instead pass a field list and a book name to InsertinBook and UpdateinBook. Deletion negates
' NUM_DOC, and every query here keeps only rows with NUM_DOC > 0.
Imports System.Data.SqlClient
Imports System.Text
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.Functions
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace DataLayer
    ''' <summary>
    ''' One instance holds a connection string, a book name and a resolved table name, and every
    ''' public method works against that state. Because HeaderTableName is a plain mutable field
    ''' that methods overwrite as they run, an instance shared between callers or threads can have
    ''' its target table switched by another call. Callers that mix cycles should pass NewBookName
    ''' each time or use separate instances.
    ''' </summary>
    Public Class CLS_iCicloBitacoraDAL

        ''' <summary>
        ''' Serves as the default book name and as the stem of per-cycle book names.
        ''' GetListUsersbyTransfer, ValidateStationDocument and GetIncompleteLogList join it to a
        ''' cycle key with an underscore, so ClaveCiclo "CICLO2" resolves the book
        ''' "iCicloBitacora_CICLO2".
        ''' </summary>
        Public Const m_BookNamePrefix As String = "iCicloBitacora"

        ''' <summary>
        ''' Holds the physical table name used in the FROM clauses built by this class. The
        ''' constructor sets it from BookName. GetEntityObject and Delete replace it when given a
        ''' NewBookName, and the three cycle-keyed methods always replace it. Each new value stays
        ''' in place for every later call on the same instance, including calls that pass no book
        ''' name.
        ''' </summary>
        Public HeaderTableName As String = String.Empty
        ''' <summary>
        ''' Backing field for ConnectionString. It stays Nothing unless the constructor finds a
        ''' configured system connection string or a caller assigns the property.
        ''' </summary>
        Private m_ConnectionString As String
        ''' <summary>
        ''' Backing field for BookName. Insert and Update fall back to it when no NewBookName is
        ''' given.
        ''' </summary>
        Private m_BookName As String

        ''' <summary>
        ''' Every query and every InsertinBook or UpdateinBook call takes its connection string from
        ''' here.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                m_ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Changing BookName after construction does not refresh HeaderTableName. It only affects
        ''' the book name that Insert and Update pass on.
        ''' </summary>
        Public Property BookName() As String
            Get
                Return m_BookName
            End Get
            Set(ByVal value As String)
                m_BookName = value
            End Set
        End Property

#Region " Constructors "

        ''' <summary>
        ''' Sets the default book name, then resolves the connection and table only when global
        ''' configuration is present. Without that configuration, ConnectionString stays Nothing and
        ''' HeaderTableName stays empty until a caller sets them.
        ''' </summary>
        Public Sub New()
            ' Nothing has assigned m_BookName when the constructor body runs, so this test always
            ' passes and BookName always starts as the prefix constant.
            If String.IsNullOrEmpty(BookName) Then
                BookName = m_BookNamePrefix
            End If

            ' AndAlso short-circuits, so SystemConnectionString is never read when CONFIG is
            ' Nothing. An empty connection string also skips the table lookup below.
            If [GLOBAL].CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then
                Me.ConnectionString = [GLOBAL].CONFIG.SystemConnectionString
                Dim Maestra = New CLS_MAESTRA()
                ' The table lookup happens once here for the default book. Calls that target
                ' another book must pass their own name or call a method that re-resolves
                ' HeaderTableName.
                Me.HeaderTableName = Maestra.GetHeaderTableName(BookName)
            End If

        End Sub

#End Region

#Region " CRUD "

        ''' <summary>
        ''' Returns every live row of the current table as a DataTable, or Nothing when the table
        ''' holds no live rows. Callers must test for Nothing rather than for an empty table.
        ''' </summary>
        Public Function GetEntityObject(Optional ByVal NewBookName As String = "") As DataTable
            Try

                Dim Maestra = New CLS_MAESTRA()
                ' A non-empty NewBookName permanently retargets this instance. A later
                ' GetEntityObject(Id) with no book name reads the same table.
                If Not String.IsNullOrEmpty(NewBookName) Then
                    HeaderTableName = Maestra.GetHeaderTableName(NewBookName)
                End If

                ' NUM_DOC > 0 hides rows that Delete has negated, so deleted entries never appear
                ' in this result.
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), Me.ConnectionString)
                ' An empty result and a missing result both end as Nothing below. A DataTable is
                ' returned only when it has at least one row.
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Return dt
                End If

                Return Nothing

            Catch ex As Exception
                ' The error handling used across the class: the message gets the class and method
                ' name as a prefix, is written to the console, and is thrown as a new Exception.
                ' Only the message text is carried over, not the original exception type or inner
                ' exception.
                Dim message As String = String.Format("CLS_iCicloBitacoraDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(message)
                Throw New Exception(message)

            End Try
        End Function

        ''' <summary>
        ''' Maps one log row onto a CLS_iCicloBitacoraInfo, column by column. The row must contain
        ''' every column read below: indexing a missing column name throws, and that error is
        ''' wrapped with this method's prefix.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_iCicloBitacoraInfo

            Try

                ' This check sits inside the Try, so a Nothing row surfaces as
                ' "CLS_iCicloBitacoraDAL.GetEntityObject: No recibí los datos…" rather than as the
                ' bare message.
                If Row Is Nothing Then
                    Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                End If

                Dim Info As CLS_iCicloBitacoraInfo = New CLS_iCicloBitacoraInfo()

                If Row IsNot Nothing Then
                    With Info

                        ' NUM_DOC is the row key and becomes Id. A row read here normally has a
                        ' positive value, because every query in this class filters on NUM_DOC >
                        ' 0.
                        If Not IsDBNull(Row("Num_Doc")) Then .Id = CType(Row("Num_Doc"), Integer)
                        ' The remaining assignments pass the column's Object value straight to the
                        ' property, so VB converts it at run time. A value that cannot convert to
                        ' the property's type throws and is wrapped. A DBNull column is skipped,
                        ' leaving the property at whatever value a new CLS_iCicloBitacoraInfo
                        ' starts with.
                        If Not IsDBNull(Row("UsuarioFirmante")) Then .UsuarioFirmante = Row("UsuarioFirmante")
                        If Not IsDBNull(Row("Iniciales")) Then .Iniciales = Row("Iniciales")
                        If Not IsDBNull(Row("BookId")) Then .BookId = Row("BookId")
                        If Not IsDBNull(Row("DocumentoId")) Then .DocumentoId = Row("DocumentoId")
                        If Not IsDBNull(Row("ClaveCicloEstacion")) Then .ClaveCicloEstacion = Row("ClaveCicloEstacion")
                        If Not IsDBNull(Row("ClaveEstacion")) Then .ClaveEstacion = Row("ClaveEstacion")
                        If Not IsDBNull(Row("ClaveGrupo")) Then .ClaveGrupo = Row("ClaveGrupo")
                        If Not IsDBNull(Row("OrdenEntrega")) Then .OrdenEntrega = Row("OrdenEntrega")
                        If Not IsDBNull(Row("Estatus")) Then .Estatus = Row("Estatus")
                        If Not IsDBNull(Row("FechaEntrega")) Then .FechaEntrega = Row("FechaEntrega")
                        If Not IsDBNull(Row("FechaFirma")) Then .FechaFirma = Row("FechaFirma")
                        If Not IsDBNull(Row("FirmaEncriptada")) Then .FirmaEncriptada = Row("FirmaEncriptada")
                        If Not IsDBNull(Row("Visto")) Then .Visto = Row("Visto")
                        If Not IsDBNull(Row("FechaVista")) Then .FechaVista = Row("FechaVista")
                        If Not IsDBNull(Row("Firmado")) Then .Firmado = Row("Firmado")
                        If Not IsDBNull(Row("FirmaSuperior")) Then .FirmaSuperior = Row("FirmaSuperior")
                        If Not IsDBNull(Row("FirmaMancomunada")) Then .FirmaMancomunada = Row("FirmaMancomunada")
                        If Not IsDBNull(Row("ComentarioFirma")) Then .ComentarioFirma = Row("ComentarioFirma")
                        If Not IsDBNull(Row("Transferido")) Then .Transferido = Row("Transferido")
                        If Not IsDBNull(Row("TransferidoA")) Then .TransferidoA = Row("TransferidoA")
                        If Not IsDBNull(Row("TransferidoPor")) Then .TransferidoPor = Row("TransferidoPor")
                        If Not IsDBNull(Row("FechaTransferido")) Then .FechaTransferido = Row("FechaTransferido")
                        If Not IsDBNull(Row("ComentarioTransferencia")) Then .ComentarioTransferencia = Row("ComentarioTransferencia")
                        If Not IsDBNull(Row("TransferidoAGrupo")) Then .TransferidoAGrupo = Row("TransferidoAGrupo")
                        If Not IsDBNull(Row("Finalizado")) Then .Finalizado = Row("Finalizado")
                        If Not IsDBNull(Row("AIniciales")) Then .AIniciales = Row("AIniciales")
                        If Not IsDBNull(Row("Rechazado")) Then .Rechazado = Row("Rechazado")
                        If Not IsDBNull(Row("FechaRechazado")) Then .FechaRechazado = Row("FechaRechazado")
                        If Not IsDBNull(Row("UsuarioRechazo")) Then .UsuarioRechazo = Row("UsuarioRechazo")
                        If Not IsDBNull(Row("InicialesRechazo")) Then .InicialesRechazo = Row("InicialesRechazo")
                        If Not IsDBNull(Row("ComentarioRechazo")) Then .ComentarioRechazo = Row("ComentarioRechazo")
                        If Not IsDBNull(Row("FechaEscalacion")) Then .FechaEscalacion = Row("FechaEscalacion")
                        If Not IsDBNull(Row("EscaladoA")) Then .EscaladoA = Row("EscaladoA")
                        If Not IsDBNull(Row("FechaAccion")) Then .FechaAccion = Row("FechaAccion")
                        If Not IsDBNull(Row("Supervisor")) Then .Supervisor = Row("Supervisor")
                        If Not IsDBNull(Row("InfoDocumento")) Then .InfoDocumento = Row("InfoDocumento")
                        If Not IsDBNull(Row("TransferidoAEstacion")) Then .TransferidoAEstacion = Row("TransferidoAEstacion")

                    End With
                End If
                ' The same object is returned whether or not every column was filled. Callers
                ' cannot tell a DBNull column from a stored default value.
                Return Info

            Catch ex As Exception
                Dim message As String = String.Format("CLS_iCicloBitacoraDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(message)
                Throw New Exception(message)

            End Try

        End Function

        ''' <summary>
        ''' Loads one live entry by NUM_DOC. When no row matches, it returns a freshly constructed,
        ''' unfilled CLS_iCicloBitacoraInfo rather than Nothing, unlike the DataTable overload.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloBitacoraInfo

            Try

                Dim Maestra = New CLS_MAESTRA()
                If Not String.IsNullOrEmpty(NewBookName) Then
                    HeaderTableName = Maestra.GetHeaderTableName(NewBookName)
                End If

                ' Both conditions must hold. Id 42 finds the row whose NUM_DOC is 42. After
                ' Delete(42) that row holds -42, so Id 42 matches nothing. Passing -42 or 0 also
                ' matches nothing because of NUM_DOC > 0, and all three cases return the blank
                ' object.
                Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), Me.ConnectionString)

                Dim Info = New CLS_iCicloBitacoraInfo
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    ' Only the first row is used. NUM_DOC is compared for equality, so more than
                    ' one match would require duplicate keys in the table.
                    Info = GetEntityObject(dt.Rows(0))
                End If

                Return Info

            Catch ex As Exception
                ' Unlike the other overloads, this path rethrows without writing the message to
                ' the console.
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.GetEntityObject: {0}", ex.Message))
            End Try

        End Function

        ''' <summary>
        ''' Builds a list of column name, value and field type entries from the entity, then hands
        ''' the list to InsertinBook and returns whatever Integer that call returns. Id is not in
        ''' the list, so the caller cannot choose NUM_DOC through this method.
        ''' </summary>
        Public Function Insert(ByVal iCicloBitacoraInfo As CLS_iCicloBitacoraInfo, Optional ByVal NewBookName As String = "") As Integer

            Try

                ' A Nothing argument skips the whole block and reaches the Throw below. That Throw
                ' is inside the Try, so the caller sees "CLS_iCicloBitacoraDAL.Insert: No recibí
                ' el parámetro correcto." on the console and in the exception.
                If iCicloBitacoraInfo IsNot Nothing Then
                    Dim Values As List(Of CLS_FieldValues) = New List(Of CLS_FieldValues)()

                    With iCicloBitacoraInfo
                        ' The third argument of each entry tags the value as Text, Numeric, Bit or
                        ' DateTime. InsertinBook receives that tag with each value. A new column
                        ' must be added here and in Update with the same tag, and in
                        ' GetEntityObject(Row) to be read back.
                        Values.Add(New CLS_FieldValues("UsuarioFirmante", .UsuarioFirmante, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("Iniciales", .Iniciales, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("BookId", .BookId, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                        Values.Add(New CLS_FieldValues("DocumentoId", .DocumentoId, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                        Values.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("OrdenEntrega", .OrdenEntrega, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                        Values.Add(New CLS_FieldValues("Estatus", .Estatus, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))

                        ' Dates are sent only when their year is after 1900. A DateTime left at
                        ' its default has Year 1 and is skipped, so the column receives no value
                        ' from this call. A date in 1900 itself is also skipped, because the test
                        ' is strictly greater than 1900.
                        If .FechaEntrega.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaEntrega", .FechaEntrega, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))
                        If .FechaFirma.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaFirma", .FechaFirma, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))

                        Values.Add(New CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("Visto", .Visto, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))

                        If .FechaVista.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaVista", .FechaVista, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))

                        Values.Add(New CLS_FieldValues("Firmado", .Firmado, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("FirmaSuperior", .FirmaSuperior, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("FirmaMancomunada", .FirmaMancomunada, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("ComentarioFirma", .ComentarioFirma, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("Transferido", .Transferido, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("TransferidoA", .TransferidoA, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("TransferidoPor", .TransferidoPor, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        If .FechaTransferido.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaTransferido", .FechaTransferido, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))

                        Values.Add(New CLS_FieldValues("ComentarioTransferencia", .ComentarioTransferencia, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("TransferidoAGrupo", .TransferidoAGrupo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        Values.Add(New CLS_FieldValues("AIniciales", .AIniciales, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("Rechazado", .Rechazado, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        If .FechaRechazado.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaRechazado", .FechaRechazado, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))

                        Values.Add(New CLS_FieldValues("UsuarioRechazo", .UsuarioRechazo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("InicialesRechazo", .InicialesRechazo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("ComentarioRechazo", .ComentarioRechazo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        ' Finalizado is written as a Bit on every insert, even though
                        ' StringDocumentHistory only reads it through ISNULL(T1.FINALIZADO,0).
                        Values.Add(New CLS_FieldValues("Finalizado", .Finalizado, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        If .FechaEscalacion.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaEscalacion", .FechaEscalacion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))
                        Values.Add(New CLS_FieldValues("EscaladoA", .EscaladoA, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        If .FechaAccion.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaAccion", .FechaAccion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))
                        ' Supervisor is sent as a Bit. The report script uses it to decide whether
                        ' to append the supervisor's name to the transfer text.
                        Values.Add(New CLS_FieldValues("Supervisor", .Supervisor, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("InfoDocumento", .InfoDocumento, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("TransferidoAEstacion", .TransferidoAEstacion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                    End With

                    ' A non-empty NewBookName wins over BookName. HeaderTableName is neither read
                    ' nor changed here, so an insert into another book does not retarget later
                    ' reads.
                    Return InsertinBook(If(String.IsNullOrEmpty(NewBookName), Me.BookName, NewBookName), Values, Nothing, Me.ConnectionString)
                End If

                Throw New Exception("No recibí el parámetro correcto.")

            Catch ex As Exception
                Dim message As String = String.Format("CLS_iCicloBitacoraDAL.Insert: {0}", ex.Message)
                Console.WriteLine(message)
                Throw New Exception(message)

            End Try

        End Function

        ''' <summary>
        ''' Sends the same set of columns as Insert, in a different order, and identifies the row by
        ''' iCicloBitacoraInfo.Id through UpdateinBook. It returns whatever Integer UpdateinBook
        ''' returns.
        ''' </summary>
        Public Function Update(ByVal iCicloBitacoraInfo As CLS_iCicloBitacoraInfo, Optional ByVal NewBookName As String = "") As Integer

            Try

                If iCicloBitacoraInfo IsNot Nothing Then
                    Dim Values As List(Of CLS_FieldValues) = New List(Of CLS_FieldValues)()

                    ' Every non-date field is sent on each update, so the caller must load the
                    ' full entity first, for example with GetEntityObject(Id), and change only the
                    ' fields it means to change. Otherwise unfilled properties are sent with their
                    ' default values.
                    With iCicloBitacoraInfo
                        Values.Add(New CLS_FieldValues("UsuarioFirmante", .UsuarioFirmante, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("Iniciales", .Iniciales, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("BookId", .BookId, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                        Values.Add(New CLS_FieldValues("DocumentoId", .DocumentoId, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                        Values.Add(New CLS_FieldValues("ClaveCicloEstacion", .ClaveCicloEstacion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("ClaveGrupo", .ClaveGrupo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        If .FechaFirma.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaFirma", .FechaFirma, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))

                        Values.Add(New CLS_FieldValues("FirmaEncriptada", .FirmaEncriptada, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        Values.Add(New CLS_FieldValues("OrdenEntrega", .OrdenEntrega, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))
                        Values.Add(New CLS_FieldValues("ClaveEstacion", .ClaveEstacion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        ' Dates with a year of 1900 or earlier are left out of the list passed to
                        ' UpdateinBook, following the same cutoff as Insert.
                        If .FechaEntrega.Year > 1900 Then
                            Values.Add(New CLS_FieldValues("FechaEntrega", .FechaEntrega, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))
                        End If

                        Values.Add(New CLS_FieldValues("Visto", .Visto, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        If .FechaVista.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaVista", .FechaVista, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))

                        Values.Add(New CLS_FieldValues("Firmado", .Firmado, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("FirmaSuperior", .FirmaSuperior, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("FirmaMancomunada", .FirmaMancomunada, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("ComentarioFirma", .ComentarioFirma, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        Values.Add(New CLS_FieldValues("Estatus", .Estatus, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Numeric))

                        Values.Add(New CLS_FieldValues("Transferido", .Transferido, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("TransferidoA", .TransferidoA, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("TransferidoPor", .TransferidoPor, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        If .FechaTransferido.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaTransferido", .FechaTransferido, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))

                        Values.Add(New CLS_FieldValues("ComentarioTransferencia", .ComentarioTransferencia, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        Values.Add(New CLS_FieldValues("TransferidoAGrupo", .TransferidoAGrupo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        Values.Add(New CLS_FieldValues("AIniciales", .AIniciales, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                        Values.Add(New CLS_FieldValues("Rechazado", .Rechazado, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        If .FechaRechazado.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaRechazado", .FechaRechazado, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))
                        Values.Add(New CLS_FieldValues("UsuarioRechazo", .UsuarioRechazo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("InicialesRechazo", .InicialesRechazo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("ComentarioRechazo", .ComentarioRechazo, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))


                        Values.Add(New CLS_FieldValues("Finalizado", .Finalizado, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        If .FechaEscalacion.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaEscalacion", .FechaEscalacion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))

                        Values.Add(New CLS_FieldValues("EscaladoA", .EscaladoA, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        If .FechaAccion.Year > 1900 Then Values.Add(New CLS_FieldValues("FechaAccion", .FechaAccion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.DateTime))
                        Values.Add(New CLS_FieldValues("Supervisor", .Supervisor, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Bit))
                        Values.Add(New CLS_FieldValues("InfoDocumento", .InfoDocumento, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))
                        Values.Add(New CLS_FieldValues("TransferidoAEstacion", .TransferidoAEstacion, LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums.FieldType.Text))

                    End With

                    ' Id is passed as its own argument and not as a field. An entity built by hand
                    ' with Id 0 asks UpdateinBook to update key 0, which no live row can hold.
                    Return UpdateinBook(If(String.IsNullOrEmpty(NewBookName), BookName, NewBookName), Values, Nothing, iCicloBitacoraInfo.Id, Me.ConnectionString)
                End If

                Throw New Exception("No recibí el parámetro correcto.")

            Catch ex As Exception
                Dim message As String = String.Format("CLS_iCicloBitacoraDAL.Update: {0}", ex.Message)
                Console.WriteLine(message)
                Throw New Exception(message)

            End Try

        End Function

        ''' <summary>
        ''' Deletes by flipping the sign of NUM_DOC instead of removing the row, and returns the
        ''' number of rows changed. HeaderTableName is retargeted first when NewBookName is given,
        ''' and that change persists.
        ''' </summary>
        Public Function Delete(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer

            Try

                Dim Maestra = New CLS_MAESTRA()
                If Not String.IsNullOrEmpty(NewBookName) Then
                    HeaderTableName = Maestra.GetHeaderTableName(NewBookName)
                End If

                ' For Id 42 the row becomes NUM_DOC = -42, which every NUM_DOC > 0 filter in this
                ' class then hides. A second Delete(42) finds no row with NUM_DOC 42 and returns
                ' 0. @@RowCount is read in the same batch, right after the UPDATE, so it reports
                ' that statement's count.
                Dim Resultado As Integer = CInt(SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), Me.ConnectionString))
                ' 0 means nothing matched, either because the Id never existed or because it was
                ' already deleted. CInt makes the scalar result an Integer.
                Return Resultado

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.Delete: {0}", ex.Message))
            End Try

        End Function

#End Region

#Region " Metodos Adicionales "

        ''' <summary>
        ''' Returns T-SQL text and runs nothing. The text reads the cycle's log rows for a list of
        ''' documents, joins them with station and group configuration, and turns each row into at
        ''' most one timeline event per matching status branch. It ends by selecting the events.
        ''' </summary>
        Public Function StringDocumentHistory() As String

            Try
                Dim Funciones As CLS_FuncionesDAL = New CLS_FuncionesDAL()
                Dim Maestra As LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA = New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim Cadena As New StringBuilder
                Dim HeaderCampos As String = ""
                Dim HeaderCiclosEstaciones As String = ""
                Dim HeaderEstaciones As String = ""
                Dim HeaderGrupos As String = ""
                Dim HeaderAutorizaciones As String = ""
                ' These table names are resolved now, while the text is generated, and embedded as
                ' literals. If the mapping behind GetHeaderTableName changes, text generated
                ' earlier keeps the old names. The cycle's own log and document tables are instead
                ' resolved inside the script at run time.
                HeaderCampos = Maestra.GetHeaderTableName("iCicloFieldsBookDD")
                HeaderCiclosEstaciones = Maestra.GetHeaderTableName("iCicloAutorizaciones")
                HeaderEstaciones = Maestra.GetHeaderTableName("iCicloConfigEstaciones")
                HeaderGrupos = Maestra.GetHeaderTableName("iCicloConfigGruposFirmantes")
                HeaderAutorizaciones = Maestra.GetHeaderTableName("iCicloAutorizaciones")

                ' @DOCUMENTOID and @CLAVE_CICLO are declared only in comments, yet the script
                ' reads them. The text therefore runs only where an enclosing context, such as
                ' stored procedure parameters, supplies them. These are the names
                ' GetReportHistoryDocument passes.
                Cadena.AppendLine("--DECLARE @DOCUMENTOID NVARCHAR(MAX)")
                Cadena.AppendLine("--DECLARE @CLAVE_CICLO NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @BOOKNAME NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @BOOK NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @DOCUMENTODIGITAL NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
                Cadena.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @TITULO BIT")
                Cadena.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
                Cadena.AppendLine("")
                Cadena.AppendLine("/*-------------------------------------------*/")
                Cadena.AppendLine("DECLARE @FHA_ALTA DATETIME")
                Cadena.AppendLine("DECLARE @FOLIO NUMERIC (9, 0)")
                Cadena.AppendLine("DECLARE @USUARIOFIRMANTE NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @ESTATUS INT")
                Cadena.AppendLine("DECLARE @EVENTO NVARCHAR(100)")
                Cadena.AppendLine("DECLARE @FECHAENTREGA DATETIME")
                Cadena.AppendLine("DECLARE @DOCUMENTOID2 INT")
                Cadena.AppendLine("DECLARE @ESTACION NVARCHAR(500)")
                Cadena.AppendLine("DECLARE @GRUPO NVARCHAR(500)")
                Cadena.AppendLine("DECLARE @ORDENENTREGA INT")
                Cadena.AppendLine("DECLARE @VISTO BIT")
                Cadena.AppendLine("DECLARE @FECHAVISTA DATETIME")
                Cadena.AppendLine("DECLARE @FIRMADO BIT")
                Cadena.AppendLine("DECLARE @FECHAFIRMA DATETIME")
                Cadena.AppendLine("DECLARE @COMENTARIOFIRMA NVARCHAR(MAX)")
                Cadena.AppendLine("DECLARE @FIRMASUPERIOR BIT")
                Cadena.AppendLine("DECLARE @FIRMAMANCOMUNADA BIT")
                Cadena.AppendLine("DECLARE @TRANSFERIDO BIT")
                Cadena.AppendLine("DECLARE @FECHATRANSFERIDO DATETIME")
                Cadena.AppendLine("DECLARE @TRANSFERIDOA NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @TRANSFERIDOPOR NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @COMENTARIOTRANSFERENCIA NVARCHAR(MAX)")
                Cadena.AppendLine("DECLARE @RECHAZADO BIT ")
                Cadena.AppendLine("DECLARE @FECHARECHAZADO DATETIME ")
                Cadena.AppendLine("DECLARE @USUARIORECHAZO NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @COMENTARIORECHAZO NVARCHAR(MAX)")
                Cadena.AppendLine("DECLARE @ORDENESTACION INT")
                Cadena.AppendLine("DECLARE @ORDENGRUPO INT")
                Cadena.AppendLine("DECLARE @INFO NVARCHAR(MAX)")
                Cadena.AppendLine("DECLARE @COMENTARIOCOMPLETO NVARCHAR(MAX)")
                Cadena.AppendLine("DECLARE @FINALIZADO BIT")
                Cadena.AppendLine("DECLARE @FECHAESCALACION DATETIME")
                Cadena.AppendLine("DECLARE @ESCALADOA NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @SUPERVISOR BIT")
                Cadena.AppendLine("DECLARE @NOMBRE_SUPERVISOR NVARCHAR(50)")
                Cadena.AppendLine("/*-------------------------------------------*/")
                Cadena.AppendLine("--SET @DOCUMENTOID ='730563'")
                Cadena.AppendLine("--SET @CLAVE_CICLO ='CICLO2'")
                ' Mirrors the prefix constant, so cycle "CICLO2" looks up the book
                ' "ICICLOBITACORA_CICLO2". A NULL @CLAVE_CICLO makes @BOOK NULL, and nothing is
                ' found further on.
                Cadena.AppendLine("SET @BOOK ='ICICLOBITACORA_'+@CLAVE_CICLO ")
                Cadena.AppendLine("SET @NOMBRE =''")
                Cadena.AppendLine("SET @DESCRIPCION =''")
                Cadena.AppendLine("SET @LISTACAMPOS=''")
                Cadena.AppendLine("SET @COMENTARIOCOMPLETO=''")
                Cadena.AppendLine("DECLARE @LISTADOCUMENTOS NVARCHAR(MAX)")
                ' Normalizes the document list for whole-token matching. "'101', 205" loses its
                ' spaces and quotes and becomes ",101,205,", so only exact ids match later: 20 is
                ' not found, because ",20," does not appear in the string.
                Cadena.AppendLine("SET @LISTADOCUMENTOS = ',' + REPLACE(REPLACE(@DOCUMENTOID, ' ', ''), '''', '') + ','")
                Cadena.AppendLine("")
                ' Reads the supervisor's name that transfer and escalation text appends when
                ' SUPERVISOR is 1. If no configuration row matches the cycle, @NOMBRE_SUPERVISOR
                ' stays NULL.
                Cadena.AppendLine($"SELECT @NOMBRE_SUPERVISOR= Supervisor, @BOOKDD= DocumentoDigital  FROM {HeaderAutorizaciones} WHERE NUM_DOC >0  AND Clave =@CLAVE_CICLO ")
                Cadena.AppendLine("")
                ' #TMP is filled by a column-less INSERT … SELECT, so its column order must match
                ' the dynamic SELECT below and both FETCH lists exactly. Adding a column means
                ' editing all four places in the same position.
                Cadena.AppendLine("CREATE TABLE #TMP (FHA_ALTA DATETIME,FOLIO NUMERIC (9, 0),USUARIOFIRMANTE NVARCHAR(50), ESTATUS INT,  FECHAENTREGA DATETIME, DOCUMENTOID INT, ESTACION NVARCHAR(500), GRUPO NVARCHAR(500), ORDENENTREGA INT, VISTO BIT, FECHAVISTA DATETIME,  FIRMADO BIT, FECHAFIRMA DATETIME, COMENTARIOFIRMA NVARCHAR(MAX), FIRMASUPERIOR BIT, FIRMAMANCOMUNADA BIT,")
                Cadena.AppendLine("TRANSFERIDO BIT, FECHATRANSFERIDO DATETIME, TRANSFERIDOA NVARCHAR(50), TRANSFERIDOPOR NVARCHAR(50), COMENTARIOTRANSFERENCIA NVARCHAR(MAX),RECHAZADO BIT , FECHARECHAZADO DATETIME,  USUARIORECHAZO NVARCHAR(50), COMENTARIORECHAZO NVARCHAR(MAX), ORDENESTACION INT, ORDENGRUPO INT, FINALIZADO BIT, FECHAESCALACION DATETIME, ESCALADOA NVARCHAR(50), SUPERVISOR BIT)")
                ' Collects the output events. ESTACION and GRUPO hold configuration names, not
                ' keys.
                Cadena.AppendLine("CREATE TABLE #TRACKING (EVENTO NVARCHAR(200), USUARIO NVARCHAR(50),FECHA DATETIME,INFO NVARCHAR(MAX), COMENTARIO NVARCHAR(MAX), ESTACION NVARCHAR(500), GRUPO NVARCHAR(500), DOCUMENTOID INT, SUPERVISOR BIT)")
                Cadena.AppendLine("")
                Cadena.AppendLine("/*BOOK ICICLOESTACIONES*/")
                ' Finds which digital-document book the cycle uses. The name is translated into a
                ' physical table on the next lines.
                Cadena.AppendLine($"SELECT @DOCUMENTODIGITAL= DOCUMENTODIGITAL FROM {HeaderCiclosEstaciones} WHERE NUM_DOC >0 AND CLAVE =@CLAVE_CICLO")
                Cadena.AppendLine("")
                ' Translates a book name into its physical table through DBMAESTRA and
                ' DBCONF_BLOQ, using only blocks with ESTATUS 'A'. If no block matches, the
                ' variable is NULL, the concatenated @SQL becomes NULL, and sp_executesql runs
                ' nothing, so #TMP stays empty.
                Cadena.AppendLine("SET @BOOKNAME = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ=@BOOK AND ESTATUS='A' ))")
                Cadena.AppendLine("SET @BOOKDD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ=@DOCUMENTODIGITAL AND ESTATUS='A' ))")
                Cadena.AppendLine("")
                ' The SELECT is positional: T1.INICIALES lands in #TMP's USUARIOFIRMANTE column.
                ' The "user" shown on each event is therefore the signer's initials, not the
                ' UsuarioFirmante column.
                Cadena.AppendLine("SET @SQL='INSERT INTO #TMP SELECT T1.FHA_ALTA,T1.NUM_DOC AS FOLIO,T1.INICIALES,T1.ESTATUS '+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL +',T1.FECHAENTREGA, /*T1.BOOKID,*/ T1.DOCUMENTOID,/*T1.CLAVECICLOESTACION , T1.CLAVEESTACION,*/E.NOMBRE  AS ESTACION, /*T1.CLAVEGRUPO,*/ G.NOMBRE AS GRUPO, T1.ORDENENTREGA'+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL + ', T1.VISTO , T1.FECHAVISTA'+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL + ', T1.FIRMADO , T1.FECHAFIRMA, T1.COMENTARIOFIRMA'+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL + ', ISNULL(T1.FIRMASUPERIOR,0) AS FIRMASUPERIOR, ISNULL(T1.FIRMAMANCOMUNADA,0) AS FIRMAMANCOMUNADA'+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL + ', ISNULL(T1.TRANSFERIDO,0) AS TRANSFERIDO,T1.FECHATRANSFERIDO,T1.TRANSFERIDOA,T1.TRANSFERIDOPOR,T1.COMENTARIOTRANSFERENCIA'+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL + ', ISNULL(T1.RECHAZADO,0) AS RECHAZADO ,T1.FECHARECHAZADO, T1.USUARIORECHAZO, T1.COMENTARIORECHAZO'+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL + ', E.OrdenEstacion AS ORDENESTACION , G.OrdenEntrega AS ORDENGRUPO, ISNULL(T1.FINALIZADO,0), T1.FECHAESCALACION, T1.ESCALADOA,T1.SUPERVISOR'+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL +' FROM '+@BOOKNAME+' T1 '+ CHAR(13)")
                ' T2 ties each log row to its document through the pair BOOKID and DOCUMENTOID,
                ' matching the document book's CVE_BLOQ and NUM_DOC.
                Cadena.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKDD+' T2 ON T2.CVE_BLOQ = T1.BOOKID AND T2.NUM_DOC = T1.DOCUMENTOID '+ CHAR(13)")
                ' COLLATE DATABASE_DEFAULT on both sides lets the text keys compare even when the
                ' two tables' columns use different collations.
                Cadena.AppendLine($"SET @SQL = @SQL + 'LEFT OUTER JOIN {HeaderEstaciones} E ON E.CLAVE COLLATE DATABASE_DEFAULT = T1.CLAVEESTACION COLLATE DATABASE_DEFAULT AND E.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT = T1.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT'+ CHAR(13)")
                Cadena.AppendLine($"SET @SQL = @SQL + 'LEFT OUTER JOIN {HeaderGrupos} G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE AND G.CLAVEGRUPO =T1.CLAVEGRUPO '+ CHAR(13)")
                ' Requiring NUM_DOC > 0 on T2, E and G keeps only log rows whose document, station
                ' and group all exist and are live, so unmatched rows drop out despite the outer
                ' joins. CHARINDEX searches for ",205," inside ",101,205,".
                Cadena.AppendLine("SET @SQL = @SQL + 'WHERE T1.NUM_DOC >0  AND T2.NUM_DOC >0 AND E.NUM_DOC  >0 AND G.NUM_DOC >0 AND CHARINDEX('','' + CAST(T1.DOCUMENTOID AS NVARCHAR(20)) + '','', @LISTADOCUMENTOS) > 0' + CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL + 'ORDER BY ORDENESTACION, ORDENGRUPO ASC'")
                ' @LISTADOCUMENTOS is passed as a real parameter, so the document list is never
                ' pasted into the SQL text. #TMP, created in this batch, is visible to the child
                ' batch that sp_executesql runs.
                Cadena.AppendLine("EXECUTE SP_EXECUTESQL @SQL, N'@LISTADOCUMENTOS NVARCHAR(MAX)', @LISTADOCUMENTOS")
                Cadena.AppendLine("")
                Cadena.AppendLine("")
                ' The cursor replays #TMP by FHA_ALTA, so events are produced in the order the log
                ' rows were created. The station and group ordering used during the insert does
                ' not carry over.
                Cadena.AppendLine("DECLARE #TRACKING_CURSOR CURSOR FOR ")
                Cadena.AppendLine("    SELECT * FROM #TMP ORDER BY FHA_ALTA")
                Cadena.AppendLine("    OPEN #TRACKING_CURSOR")
                ' The INTO list must follow #TMP's column order one for one. The second FETCH at
                ' the end of the loop must stay identical to this one.
                Cadena.AppendLine("    FETCH NEXT FROM #TRACKING_CURSOR INTO @FHA_ALTA, @FOLIO, @USUARIOFIRMANTE, @ESTATUS, @FECHAENTREGA , @DOCUMENTOID2, @ESTACION, @GRUPO, @ORDENENTREGA, @VISTO, @FECHAVISTA, @FIRMADO, @FECHAFIRMA, @COMENTARIOFIRMA, @FIRMASUPERIOR, @FIRMAMANCOMUNADA,")
                Cadena.AppendLine("										  @TRANSFERIDO, @FECHATRANSFERIDO, @TRANSFERIDOA, @TRANSFERIDOPOR, @COMENTARIOTRANSFERENCIA, @RECHAZADO, @FECHARECHAZADO, @USUARIORECHAZO, @COMENTARIORECHAZO, @ORDENESTACION, @ORDENGRUPO,@FINALIZADO, @FECHAESCALACION,@ESCALADOA,@SUPERVISOR")
                ' With no rows, the script prints a marker message and skips the loop, and the
                ' final SELECT returns an empty #TRACKING.
                Cadena.AppendLine("    IF @@FETCH_STATUS <> 0")
                Cadena.AppendLine("        PRINT '<<NONE>>'")
                Cadena.AppendLine("    WHILE @@FETCH_STATUS = 0")
                Cadena.AppendLine("    BEGIN ")
                ' Clearing these on every row keeps one row's text from leaking into the next. It
                ' also means the emptiness checks on @INFO and @COMENTARIOCOMPLETO inside the
                ' branches always pass.
                Cadena.AppendLine("		SET @EVENTO =''")
                Cadena.AppendLine("		SET @INFO =''")
                Cadena.AppendLine("		SET @COMENTARIOCOMPLETO=''")
                ' Enum members are turned into integers at generation time. The script compares
                ' @ESTATUS with fixed numbers, so a change to the enum's values needs the script
                ' regenerated.
                Cadena.AppendLine(String.Format("		IF @ESTATUS = {0} BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Pendiente)))
                Cadena.AppendLine("			SET @EVENTO ='ENTREGADO'")
                ' A delivery to the station named INICIO or FIN becomes an INICIO or FIN event
                ' with a blank user. Every other station produces an ENTREGADO event.
                Cadena.AppendLine("			IF ISNULL(@ESTACION,'') ='INICIO' BEGIN")
                Cadena.AppendLine("				SET @EVENTO ='INICIO'")
                Cadena.AppendLine("				SET @USUARIOFIRMANTE=''")
                Cadena.AppendLine("			END")
                Cadena.AppendLine("")
                Cadena.AppendLine("			IF ISNULL(@ESTACION,'') ='FIN' BEGIN")
                Cadena.AppendLine("				SET @EVENTO ='FIN'")
                Cadena.AppendLine("				SET @USUARIOFIRMANTE=''")
                Cadena.AppendLine("			END")
                Cadena.AppendLine("")
                ' Transfer details are added only when TRANSFERIDO is 1. Under SQL Server's
                ' default null handling, a NULL TRANSFERIDOA or TRANSFERIDOPOR turns the whole
                ' @INFO into NULL, and the supervisor's name is added only when SUPERVISOR is 1.
                Cadena.AppendLine("			IF  ISNULL(@TRANSFERIDO,0)=1  BEGIN")
                Cadena.AppendLine("				IF @COMENTARIOCOMPLETO='' BEGIN")
                Cadena.AppendLine("					SET @COMENTARIOCOMPLETO =@COMENTARIOTRANSFERENCIA ")
                Cadena.AppendLine("				END")
                Cadena.AppendLine("				IF ISNULL(@INFO,'') ='' BEGIN ")
                Cadena.AppendLine("					SET @INFO = @INFO + 'TRANSFERIDO A: '+@TRANSFERIDOA + '; TRANSFERIDO POR: '+@TRANSFERIDOPOR ")
                Cadena.AppendLine("					IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
                Cadena.AppendLine("						SET @INFO = @INFO + '; REALIZADOR POR SUPERVISOR: '+@NOMBRE_SUPERVISOR")
                Cadena.AppendLine("					END")
                Cadena.AppendLine("				END")
                Cadena.AppendLine("			END")
                ' Delivery-type events take their time from FECHAENTREGA and keep the transfer
                ' comment as the event comment when one was set.
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHAENTREGA,@INFO,@COMENTARIOCOMPLETO,@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                ' Signatures at the INICIO and FIN stations are not reported. Elsewhere the event
                ' uses FECHAFIRMA and the signing comment.
                Cadena.AppendLine(String.Format("		IF @ESTATUS = {0}  AND ISNULL(@ESTACION,'') <>'INICIO' AND ISNULL(@ESTACION,'') <>'FIN'  BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Firmado)))
                Cadena.AppendLine("			SET @EVENTO ='FIRMADO'")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHAFIRMA,'',@COMENTARIOFIRMA,@ESTACION ,@GRUPO ,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                ' Review and acknowledgement of a signature are dated by FECHAENTREGA, not
                ' FECHAFIRMA, and carry the signing comment.
                Cadena.AppendLine(String.Format("		IF @ESTATUS = {0} BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.RevisarFirma)))
                Cadena.AppendLine("			SET @EVENTO ='REVISAR FIRMA'")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHAENTREGA,'',@COMENTARIOFIRMA,@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                Cadena.AppendLine(String.Format("		IF @ESTATUS = {0} BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.EnteradoFirma)))
                Cadena.AppendLine("			SET @EVENTO ='ENTERADO DE FIRMA'")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHAENTREGA,'',@COMENTARIOFIRMA,@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                ' @INFO was cleared at the top of the loop, so the ELSE path below is the one
                ' taken. It writes "TRANSFERIDO A: x", adds the supervisor's name when SUPERVISOR
                ' is 1, and dates the event by FECHATRANSFERIDO.
                Cadena.AppendLine(String.Format("		IF @ESTATUS = {0}  BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Transferido)))
                Cadena.AppendLine("			SET @EVENTO ='DOCUMENTO TRANFERIDO'")
                Cadena.AppendLine("")
                Cadena.AppendLine("			IF ISNULL(@TRANSFERIDOA,'') <>'' BEGIN")
                Cadena.AppendLine("				IF ISNULL(@INFO,'') <>'' BEGIN ")
                Cadena.AppendLine("					SET @INFO = @INFO + 'TRANSFERIDO A: '+@TRANSFERIDOA ")
                Cadena.AppendLine("					IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
                Cadena.AppendLine("						SET @INFO = @INFO + '; REALIZADOR POR SUPERVISOR: '+@NOMBRE_SUPERVISOR ")
                Cadena.AppendLine("					END")
                Cadena.AppendLine("				END ELSE BEGIN")
                Cadena.AppendLine("					SET @INFO = 'TRANSFERIDO A: '+@TRANSFERIDOA ")
                Cadena.AppendLine("					IF ISNULL(@SUPERVISOR,0)=1 BEGIN")
                Cadena.AppendLine("						SET @INFO = @INFO + '; REALIZADOR POR SUPERVISOR: '+@NOMBRE_SUPERVISOR")
                Cadena.AppendLine("					END ")
                Cadena.AppendLine("				END	")
                Cadena.AppendLine("			END")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHATRANSFERIDO,@INFO ,@COMENTARIOTRANSFERENCIA,@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END	")
                Cadena.AppendLine("")
                ' A rejection event carries "RECHAZADO POR: user" only when USUARIORECHAZO is
                ' non-empty, and is dated by FECHARECHAZADO with the rejection comment.
                Cadena.AppendLine(String.Format("		IF @ESTATUS = {0} BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Rechazado)))
                Cadena.AppendLine("			SET @EVENTO ='RECHAZADO'")
                Cadena.AppendLine("			IF ISNULL(@USUARIORECHAZO,'') <>'' BEGIN")
                Cadena.AppendLine("				SET @INFO = 'RECHAZADO POR: '+@USUARIORECHAZO ")
                Cadena.AppendLine("			END")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHARECHAZADO ,@INFO ,@COMENTARIORECHAZO ,@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                ' Same text as the rejection branch, but dated by FECHAENTREGA, while the
                ' acknowledgement branch below uses FECHARECHAZADO.
                Cadena.AppendLine(String.Format("		IF @ESTATUS = {0} BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.RevisarRechazo)))
                Cadena.AppendLine("			SET @EVENTO ='REVISAR RECHAZADO'")
                Cadena.AppendLine("			IF ISNULL(@USUARIORECHAZO,'') <>'' BEGIN")
                Cadena.AppendLine("				SET @INFO = 'RECHAZADO POR: '+@USUARIORECHAZO ")
                Cadena.AppendLine("			END")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHAENTREGA  ,@INFO ,@COMENTARIORECHAZO ,@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                Cadena.AppendLine(String.Format("		IF @ESTATUS = {0} BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.EnteradoRechazo)))
                Cadena.AppendLine("			SET @EVENTO ='ENTERADO DE RECHAZADO'")
                Cadena.AppendLine("			IF ISNULL(@USUARIORECHAZO,'') <>'' BEGIN")
                Cadena.AppendLine("				SET @INFO = 'RECHAZADO POR: '+@USUARIORECHAZO ")
                Cadena.AppendLine("			END")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHARECHAZADO ,@INFO ,@COMENTARIORECHAZO ,@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                ' Compares @ESTATUS with the literal 13, not an enum member, and writes a VISTO
                ' event dated by FECHAVISTA with empty text fields. A NULL status becomes 0 and
                ' does not match.
                Cadena.AppendLine(String.Format("		IF ISNULL(@ESTATUS,0)={0} BEGIN", 13))
                Cadena.AppendLine("			SET @EVENTO ='VISTO'")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHAVISTA,'','',@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                ' Closing events carry no info or comment and are dated by FECHAENTREGA.
                Cadena.AppendLine(String.Format("		IF ISNULL(@ESTATUS,0)={0} BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Finalizado)))
                Cadena.AppendLine("			SET @EVENTO ='FINALIZADO'")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHAENTREGA ,'','',@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                ' @INFO is set without a NULL guard, so a NULL ESCALADOA leaves INFO NULL. The
                ' event is dated by FECHAESCALACION.
                Cadena.AppendLine(String.Format("		IF ISNULL(@ESTATUS,0)={0} BEGIN", CInt(EntityObjects.CLS_EnumInfo.EstatusDocumentoDigital.Escalado)))
                Cadena.AppendLine("			SET @EVENTO ='ESCALADO'")
                Cadena.AppendLine("			SET @INFO = 'ESCALADO A: '+ @ESCALADOA")
                Cadena.AppendLine("			INSERT INTO #TRACKING (EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID,SUPERVISOR)  VALUES (@EVENTO,@USUARIOFIRMANTE , @FECHAESCALACION ,@INFO,'',@ESTACION ,@GRUPO,@DOCUMENTOID2,@SUPERVISOR)")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("")
                ' Advances the cursor. The loop ends when @@FETCH_STATUS is no longer 0, after the
                ' last #TMP row.
                Cadena.AppendLine("    FETCH NEXT FROM #TRACKING_CURSOR INTO @FHA_ALTA, @FOLIO, @USUARIOFIRMANTE, @ESTATUS, @FECHAENTREGA , @DOCUMENTOID2, @ESTACION, @GRUPO, @ORDENENTREGA, @VISTO, @FECHAVISTA, @FIRMADO, @FECHAFIRMA, @COMENTARIOFIRMA, @FIRMASUPERIOR, @FIRMAMANCOMUNADA,")
                Cadena.AppendLine("										  @TRANSFERIDO, @FECHATRANSFERIDO, @TRANSFERIDOA, @TRANSFERIDOPOR, @COMENTARIOTRANSFERENCIA, @RECHAZADO, @FECHARECHAZADO, @USUARIORECHAZO, @COMENTARIORECHAZO, @ORDENESTACION, @ORDENGRUPO,@FINALIZADO, @FECHAESCALACION,@ESCALADOA,@SUPERVISOR")
                Cadena.AppendLine("    END")
                ' Closing and deallocating before the final SELECT frees the cursor name, so the
                ' same text can run again in the same session.
                Cadena.AppendLine("CLOSE #TRACKING_CURSOR")
                Cadena.AppendLine("DEALLOCATE #TRACKING_CURSOR ")
                Cadena.AppendLine("")
                ' SUPERVISOR is stored in #TRACKING but left out of the returned columns, so
                ' callers receive eight columns.
                Cadena.AppendLine("SELECT EVENTO, USUARIO,FECHA,INFO, COMENTARIO, ESTACION ,GRUPO,DOCUMENTOID FROM #TRACKING")
                Cadena.AppendLine("")
                ' Dropping both temp tables at the end lets the same text run again in the same
                ' session without a name clash.
                Cadena.AppendLine("DROP TABLE #TMP")
                Cadena.AppendLine("DROP TABLE #TRACKING")
                ' The caller decides how to install or run this text. This method only assembles
                ' it.
                Return Cadena.ToString

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.StringDocumentHistory: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Runs a stored procedure found by report name, giving it the cycle key and the raw
        ''' document list. ListaDocumentos uses the comma-separated form that
        ''' StringDocumentHistory's script normalizes, such as "101,205".
        ''' </summary>
        Public Function GetReportHistoryDocument(ByVal ReportName As String, ByVal ClaveCiclo As String, ByVal ListaDocumentos As String) As DataTable
            Try

                Dim ReportBAL As CLS_ReportBAL = New CLS_ReportBAL()
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)
                ' A missing report and one with Id of 0 or less both stop here, with the report
                ' name in the message.
                If ReportInfo Is Nothing OrElse ReportInfo.Id <= 0 Then
                    Throw New Exception(String.Format("No se encontro el reporte: {0}", ReportName))
                End If

                ' Parameter names must match the variables the stored procedure reads, which are
                ' @CLAVE_CICLO and @DOCUMENTOID in StringDocumentHistory's script.
                Dim OtherParms As Hashtable = New Hashtable() From {
                    {"@CLAVE_CICLO", ClaveCiclo},
                    {"@DOCUMENTOID", ListaDocumentos}
                }
                ' The stored procedure name comes from the report record, and 9999 is passed as
                ' GetTableFromStoredProcedure's last argument.
                Return SqlHelper.GetTableFromStoredProcedure(ReportInfo.StoredProcedure, OtherParms, ConnectionString, 9999)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.GetReportHistoryDocument: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns T-SQL text that lists the distinct station, group, document and book for rows
        ''' signed by one user. The dynamic SELECT also includes the cycle's configured document
        ''' fields. Filters are optional, and a structure-only mode returns the columns with no
        ''' rows.
        ''' </summary>
        Public Function StringCycleHistory() As String

            Try
                Dim Maestra As LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA = New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                Dim Cadena As New StringBuilder
                Dim HeaderCampos As String = ""
                Dim HeaderCicloEstaciones As String = ""
                Dim HeaderConfigEstaciones As String = ""
                Dim HeaderConfigGrupos As String = ""

                HeaderCampos = Maestra.GetHeaderTableName("iCicloFieldsBookDD")
                HeaderCicloEstaciones = Maestra.GetHeaderTableName("iCicloAutorizaciones")
                HeaderConfigEstaciones = Maestra.GetHeaderTableName("iCicloConfigEstaciones")
                HeaderConfigGrupos = Maestra.GetHeaderTableName("iCicloConfigGruposFirmantes")

                ' All eight inputs are declared only in comments, so the text relies on an
                ' enclosing context, such as procedure parameters, to define them. These are the
                ' names GetReportCycleHistory passes.
                Cadena.AppendLine("--DECLARE @ANIO INT")
                Cadena.AppendLine("--DECLARE @MES INT")
                Cadena.AppendLine("--DECLARE @TIPOFECHA INT")
                Cadena.AppendLine("--DECLARE @CLAVE_CICLO NVARCHAR(50)")
                Cadena.AppendLine("--DECLARE @CLAVE_ESTACION NVARCHAR(50)")
                Cadena.AppendLine("--DECLARE @CLAVE_GRUPO NVARCHAR(50)")
                Cadena.AppendLine("--DECLARE @USER NVARCHAR(50)")
                Cadena.AppendLine("--DECLARE @ESTRUCTURA BIT")
                Cadena.AppendLine("")
                Cadena.AppendLine("DECLARE @BOOKNAME NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @BOOK NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @DOCUMENTODIGITAL NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @BOOKDD NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @SQL NVARCHAR(MAX)")
                Cadena.AppendLine("DECLARE @NOMBRE NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @DESCRIPCION NVARCHAR(50)")
                Cadena.AppendLine("DECLARE @TITULO BIT")
                Cadena.AppendLine("DECLARE @LISTACAMPOS NVARCHAR(MAX)")
                Cadena.AppendLine("DECLARE @FILTRO As NVARCHAR(200)")
                Cadena.AppendLine("")
                Cadena.AppendLine("--SET @ANIO =2021")
                Cadena.AppendLine("--SET @MES =5")
                Cadena.AppendLine("--SET @TIPOFECHA =0")
                Cadena.AppendLine("--SET @CLAVE_CICLO ='CICLO2'")
                Cadena.AppendLine("--SET @CLAVE_ESTACION =''")
                Cadena.AppendLine("--SET @CLAVE_GRUPO =''")
                Cadena.AppendLine("--SET @USER = 'LORVAVEX'")
                Cadena.AppendLine("--SET @ESTRUCTURA=1")
                ' Builds the cycle's log book name the same way as the prefix constant. The next
                ' lines turn it and the digital-document book into physical tables.
                Cadena.AppendLine("SET @BOOK ='ICICLOBITACORA_'+@CLAVE_CICLO ")
                Cadena.AppendLine("SET @NOMBRE =''")
                Cadena.AppendLine("SET @DESCRIPCION =''")
                Cadena.AppendLine("SET @LISTACAMPOS=''")
                Cadena.AppendLine("")
                Cadena.AppendLine("/*BOOK ICICLOESTACIONES*/")
                Cadena.AppendLine($"SELECT @DOCUMENTODIGITAL= DOCUMENTODIGITAL FROM {HeaderCicloEstaciones} WHERE NUM_DOC >0 AND CLAVE =@CLAVE_CICLO")
                Cadena.AppendLine("")
                Cadena.AppendLine("SET @BOOKNAME = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ=@BOOK AND ESTATUS='A' ))")
                Cadena.AppendLine("SET @BOOKDD = (SELECT TAB_ENC FROM DBMAESTRA WHERE CVE_BLOQ =( SELECT TOP 1 CVE_BLOQ FROM DBCONF_BLOQ WHERE DES_BLOQ=@DOCUMENTODIGITAL AND ESTATUS='A' ))")
                Cadena.AppendLine("")
                ' Turns the cycle's field definitions into a select list. Rows (MONTO,'Monto',0),
                ' (T1X,'Header',1) and (FECHA,'Fecha doc',NULL) give "MONTO AS [Monto],FECHA AS
                ' [Fecha doc]". Brackets let descriptions contain spaces.
                Cadena.AppendLine("DECLARE #CAMPOS_CURSOR CURSOR FOR  ")
                Cadena.AppendLine("    SELECT NOMBREBD , DESCRIPCION, TITULO")
                Cadena.AppendLine($"   FROM {HeaderCampos}")
                Cadena.AppendLine("    WHERE NUM_DOC >0 AND CLAVECICLO = @CLAVE_CICLO")
                Cadena.AppendLine("    OPEN #CAMPOS_CURSOR")
                Cadena.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO @NOMBRE, @DESCRIPCION, @TITULO")
                Cadena.AppendLine("")
                Cadena.AppendLine("    IF @@FETCH_STATUS <> 0 ")
                Cadena.AppendLine("        PRINT '<<NONE>>'")
                Cadena.AppendLine("    WHILE @@FETCH_STATUS = 0 ")
                Cadena.AppendLine("    BEGIN ")
                ' Fields flagged as titles are skipped. A NULL flag counts as 0, so the field is
                ' included.
                Cadena.AppendLine("		IF ISNULL(@TITULO,0) =0 BEGIN")
                Cadena.AppendLine("		    IF @LISTACAMPOS='' BEGIN")
                Cadena.AppendLine("			    SET @LISTACAMPOS= @NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
                Cadena.AppendLine("		    END ELSE BEGIN")
                Cadena.AppendLine("			    SET @LISTACAMPOS= @LISTACAMPOS + ','+ @NOMBRE + ' AS ' + '[' + @DESCRIPCION + ']'")
                Cadena.AppendLine("		    END")
                Cadena.AppendLine("		END")
                Cadena.AppendLine("    FETCH NEXT FROM #CAMPOS_CURSOR INTO  @NOMBRE, @DESCRIPCION, @TITULO ")
                Cadena.AppendLine("    END")
                Cadena.AppendLine("CLOSE #CAMPOS_CURSOR")
                Cadena.AppendLine("DEALLOCATE #CAMPOS_CURSOR  ")
                Cadena.AppendLine("")
                ' Each non-empty key adds one condition. The conditions name parameters instead of
                ' containing values, and sp_executesql supplies those values at the end.
                Cadena.AppendLine("IF ISNULL(@CLAVE_CICLO,'')<>'' BEGIN")
                Cadena.AppendLine("	SET @FILTRO ='AND T1.CLAVECICLOESTACION=@CLAVE_CICLO'")
                Cadena.AppendLine("END")
                Cadena.AppendLine("")
                Cadena.AppendLine("IF ISNULL(@CLAVE_ESTACION,'')<> '' BEGIN")
                Cadena.AppendLine("	SET @FILTRO = @FILTRO +' AND T1.CLAVEESTACION=@CLAVE_ESTACION'")
                Cadena.AppendLine("END")
                Cadena.AppendLine("IF ISNULL(@CLAVE_GRUPO,'')<> '' BEGIN")
                Cadena.AppendLine("	SET @FILTRO = @FILTRO +' AND T1.CLAVEGRUPO=@CLAVE_GRUPO'")
                Cadena.AppendLine("END")
                ' Structure mode appends AND 1>2, which no row satisfies, so the query returns its
                ' column shape with zero rows.
                Cadena.AppendLine("IF ISNULL(@ESTRUCTURA,0)=1 BEGIN")
                Cadena.AppendLine("	SET @FILTRO = @FILTRO + ' AND 1>2'")
                Cadena.AppendLine("END")
                Cadena.AppendLine("")
                ' DISTINCT collapses several log rows for the same document, station and group
                ' into a single line.
                Cadena.AppendLine("SET @SQL='SELECT DISTINCT /*T1.USUARIOFIRMANTE,*/E.NOMBRE  AS ESTACION,  G.NOMBRE AS GRUPO, T1.DOCUMENTOID, T1.BOOKID '+ CHAR(13)")
                Cadena.AppendLine("")
                ' The configured fields and the date filters both apply only when @ESTRUCTURA is 0
                ' or NULL. Structure mode returns just the four base columns.
                Cadena.AppendLine("IF ISNULL(@ESTRUCTURA,0)=0 BEGIN")
                Cadena.AppendLine("    IF @LISTACAMPOS<>'' BEGIN")
                Cadena.AppendLine("	    SET @SQL = @SQL + ',' +@LISTACAMPOS + CHAR(13)")
                Cadena.AppendLine("    END")
                Cadena.AppendLine("END")
                Cadena.AppendLine("")
                Cadena.AppendLine("SET @SQL = @SQL +' FROM '+@BOOKNAME+' T1 '+ CHAR(13)")
                Cadena.AppendLine("SET @SQL = @SQL + 'LEFT OUTER JOIN '+@BOOKDD+' T2 ON T2.CVE_BLOQ = T1.BOOKID AND T2.NUM_DOC = T1.DOCUMENTOID '+ CHAR(13)")
                Cadena.AppendLine($"SET @SQL = @SQL + 'LEFT OUTER JOIN {HeaderConfigEstaciones} E ON E.CLAVE COLLATE DATABASE_DEFAULT = T1.CLAVEESTACION COLLATE DATABASE_DEFAULT AND E.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT = T1.CLAVECICLOESTACION COLLATE DATABASE_DEFAULT'+ CHAR(13)")
                Cadena.AppendLine($"SET @SQL = @SQL + 'LEFT OUTER JOIN {HeaderConfigGrupos} G ON G.CLAVECICLO = E.CLAVECICLOESTACION AND G.CLAVEESTACION = E.CLAVE AND G.CLAVEGRUPO =T1.CLAVEGRUPO '+ CHAR(13)")
                ' Rows must belong to @USER, matched against the USUARIOFIRMANTE column, and must
                ' link to a live document, station and group. The joins behave as in the document
                ' history script.
                Cadena.AppendLine("SET @SQL = @SQL + 'WHERE T1.NUM_DOC >0  AND T2.NUM_DOC >0 AND E.NUM_DOC  >0 AND G.NUM_DOC >0 AND T1.USUARIOFIRMANTE = @USER' + CHAR(13)")
                Cadena.AppendLine("")
                ' @TIPOFECHA 0 filters by delivery date and 1 by signing date. Any other value
                ' adds no date condition.
                Cadena.AppendLine("IF ISNULL(@ESTRUCTURA,0)=0 BEGIN")
                Cadena.AppendLine("	IF ISNULL(@TIPOFECHA,0) =0 BEGIN")
                ' Year and month are pasted in as numbers. @MES 5 adds "MONTH(T1.FECHAENTREGA) =
                ' 5", and a NULL year or month becomes 0, which no stored date matches.
                Cadena.AppendLine("		SET @SQL = @SQL + ' AND YEAR(T1.FECHAENTREGA) = '+ CAST(ISNULL(@ANIO,0) AS NVARCHAR(5)) + ' AND MONTH(T1.FECHAENTREGA) = '+ CAST(ISNULL(@MES,0)  AS NVARCHAR(5)) + CHAR(13)")
                Cadena.AppendLine("	END")
                Cadena.AppendLine("")
                Cadena.AppendLine("	IF ISNULL(@TIPOFECHA,0) =1 BEGIN")
                ' Each earlier piece ends with CHAR(13), so this piece's leading AND still starts
                ' on its own line and stays a separate token.
                Cadena.AppendLine("		SET @SQL = @SQL + 'AND YEAR(T1.FECHAFIRMA) = '+ CAST(ISNULL(@ANIO,0) AS NVARCHAR(5)) + ' AND MONTH(T1.FECHAFIRMA) = '+ CAST(ISNULL(@MES,0)  AS NVARCHAR(5)) + CHAR(13)")
                Cadena.AppendLine("	END")
                Cadena.AppendLine("END")
                Cadena.AppendLine("")
                Cadena.AppendLine("SET @SQL = @SQL +  @FILTRO + CHAR(13)")
                ' The four key filters travel as typed parameters of the child batch. Year, month
                ' and the field list were already written into @SQL as text.
                Cadena.AppendLine("EXECUTE SP_EXECUTESQL @SQL, N'@CLAVE_CICLO NVARCHAR(50), @CLAVE_ESTACION NVARCHAR(50), @CLAVE_GRUPO NVARCHAR(50), @USER NVARCHAR(50)', @CLAVE_CICLO, @CLAVE_ESTACION, @CLAVE_GRUPO, @USER")
                Cadena.AppendLine("")
                Return Cadena.ToString

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.StringCycleHistory: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Runs the stored procedure for the named report with the cycle history filters. Both
        ''' enums are converted to their integer values to match the script's INT and BIT checks.
        ''' </summary>
        Public Function GetReportCycleHistory(ByVal ReportName As String, ByVal Anio As Integer, ByVal Mes As Integer, ByVal TipoFecha As CLS_EnumInfo.TipoFecha, ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal User As String, ByVal CargarEstructura As CLS_EnumInfo.CargarEstructura) As DataTable
            Try
                Dim ReportBAL As CLS_ReportBAL = New CLS_ReportBAL()
                Dim ReportInfo As CLS_ReportInfo = ReportBAL.GetReport(ReportName)
                ' Same report lookup and failure rule as GetReportHistoryDocument.
                If ReportInfo Is Nothing OrElse ReportInfo.Id <= 0 Then
                    Throw New Exception(String.Format("No se encontro el reporte: {0}", ReportName))
                End If

                ' @TIPOFECHA selects the date column (0 or 1) and @ESTRUCTURA switches on
                ' structure-only mode (1), as the script built by StringCycleHistory reads them.
                Dim OtherParms As Hashtable = New Hashtable() From {
                    {"@ANIO", Anio},
                    {"@MES", Mes},
                    {"@TIPOFECHA", CInt(TipoFecha)},
                    {"@CLAVE_CICLO", ClaveCiclo},
                    {"@CLAVE_ESTACION", ClaveEstacion},
                    {"@CLAVE_GRUPO", ClaveGrupo},
                    {"@USER", User},
                    {"@ESTRUCTURA", CInt(CargarEstructura)}
                }
                Return SqlHelper.GetTableFromStoredProcedure(ReportInfo.StoredProcedure, OtherParms, ConnectionString, 9999)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.GetReportHistoryDocument: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the distinct transfer records for one document at a cycle, station and group,
        ''' limited to the given initials. The values travel as SqlCommand parameters, while the
        ''' table name is resolved per cycle.
        ''' </summary>
        Public Function GetListUsersbyTransfer(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal ListaIniciales As String, ByVal DocumentoId As Integer) As DataTable
            Try
                Dim Maestra As LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA = New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                ' Retargets HeaderTableName to this cycle's book, and the change persists for
                ' later calls on the instance.
                Me.HeaderTableName = Maestra.GetHeaderTableName(String.Format("{0}_{1}", m_BookNamePrefix, ClaveCiclo))

                Using Command As New SqlCommand()
                    ' Each parsed item gets its own parameter. "'AB', CD" gives @INICIALES0 = "AB"
                    ' and @INICIALES1 = "CD", and the names are joined into the IN list below.
                    Dim Iniciales As List(Of String) = ParseListValues(ListaIniciales)
                    Dim Nombres As New List(Of String)
                    For i As Integer = 0 To Iniciales.Count - 1
                        Dim Nombre As String = "@INICIALES" & i.ToString()
                        Nombres.Add(Nombre)
                        Command.Parameters.AddWithValue(Nombre, Iniciales(i))
                    Next
                    Command.Parameters.AddWithValue("@DOCUMENTOID", DocumentoId)
                    ' A Nothing key is sent as an empty string. It then matches only rows whose
                    ' column holds '', not rows where the column is NULL.
                    Command.Parameters.AddWithValue("@CLAVECICLO", If(ClaveCiclo, String.Empty))
                    Command.Parameters.AddWithValue("@CLAVEESTACION", If(ClaveEstacion, String.Empty))
                    Command.Parameters.AddWithValue("@CLAVEGRUPO", If(ClaveGrupo, String.Empty))

                    Dim Cadena As New StringBuilder
                    Cadena.AppendLine(String.Format("SELECT DISTINCT INICIALES  ,USUARIOFIRMANTE, AINICIALES , TRANSFERIDOA, TRANSFERIDOPOR, TRANSFERIDOAGRUPO FROM {0} WHERE NUM_DOC >0  ", HeaderTableName))
                    Cadena.AppendLine("AND DOCUMENTOID =@DOCUMENTOID AND ClaveCicloEstacion =@CLAVECICLO AND CLAVEESTACION =@CLAVEESTACION")
                    ' ListaIniciales must yield at least one item. A blank list adds no
                    ' parameters, leaves the IN list empty, and SQL Server rejects the statement,
                    ' which surfaces wrapped. ISNULL(TRANSFERIDO,0)=1 keeps only transferred rows.
                    Cadena.AppendLine(String.Format("AND CLAVEGRUPO = @CLAVEGRUPO AND ISNULL(TRANSFERIDO,0)=1 AND INICIALES IN ({0})", String.Join(",", Nombres)))
                    Cadena.AppendLine("")
                    Command.CommandText = Cadena.ToString

                    ' The connection and adapter are disposed by their Using blocks even when Fill
                    ' throws.
                    Using Connection As New SqlConnection(Me.ConnectionString)
                        Command.Connection = Connection
                        Dim Dt As New DataTable()
                        Using Adapter As New SqlDataAdapter(Command)
                            ' Fill opens the closed connection itself and closes it again
                            ' afterward. An empty result is a DataTable with the query's columns
                            ' and no rows, never Nothing.
                            Adapter.Fill(Dt)
                        End Using
                        Return Dt
                    End Using
                End Using
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.GetListUsersbyTransfer: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Splits a comma-separated list whose items may be wrapped in single quotes. Quoted items
        ''' are kept exactly as written, with '' standing for one quote. Unquoted items are trimmed.
        ''' "'O''NEIL', AB ,'x, y'" gives O'NEIL, AB and "x, y".
        ''' </summary>
        Private Shared Function ParseListValues(ByVal Lista As String) As List(Of String)
            Dim Items As New List(Of String)
            ' Nothing, empty and whitespace-only input return an empty list. Any other input
            ' yields at least one item, because the last item is added after the loop.
            If String.IsNullOrWhiteSpace(Lista) Then Return Items
            Dim Item As New StringBuilder
            Dim InQuotes As Boolean = False
            Dim Quoted As Boolean = False
            Dim i As Integer = 0
            While i < Lista.Length
                Dim c As Char = Lista(i)
                ' Inside quotes, every character, including a comma, belongs to the item until a
                ' lone closing quote ends the quoted section.
                If InQuotes Then
                    If c = "'"c Then
                        ' A doubled quote inside a quoted item stands for one literal quote. The
                        ' extra increment skips the second quote of the pair.
                        If i + 1 < Lista.Length AndAlso Lista(i + 1) = "'"c Then
                            Item.Append(c)
                            i += 1
                        Else
                            InQuotes = False
                        End If
                    Else
                        Item.Append(c)
                    End If
                ElseIf c = "'"c Then
                    Item.Clear()
                    InQuotes = True
                    Quoted = True
                ElseIf c = ","c Then
                    Items.Add(If(Quoted, Item.ToString(), Item.ToString().Trim()))
                    Item.Clear()
                    Quoted = False
                ElseIf Not Quoted Then
                    Item.Append(c)
                End If
                i += 1
            End While
            ' An unterminated quote keeps everything after it as the final item. For example,
            ' "'AB" yields AB.
            Items.Add(If(Quoted, Item.ToString(), Item.ToString().Trim()))
            Return Items
        End Function

        ''' <summary>
        ''' Returns True when this cycle's book holds at least one live row for the exact cycle,
        ''' station, initials and document. Text values are embedded with their single quotes
        ''' doubled.
        ''' </summary>
        Public Function ValidateStationDocument(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal Iniciales As String, ByVal DocumentoId As Integer) As Boolean
            Try
                Dim Maestra As LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA = New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA()
                ' Retargets HeaderTableName to this cycle's book, and the change persists for
                ' later calls.
                Me.HeaderTableName = Maestra.GetHeaderTableName(String.Format("{0}_{1}", m_BookNamePrefix, ClaveCiclo))

                Dim Cadena As New StringBuilder
                ' ToUpper only changes how the column names are spelled in the generated SQL. The
                ' result is used solely for its row count.
                Cadena.AppendLine(String.Format("SELECT TOP 1 {0},{1},{2},{3}", "DocumentoId".ToUpper(), "ClaveCicloEstacion".ToUpper(), "ClaveEstacion".ToUpper(), "Iniciales".ToUpper()))
                Cadena.AppendLine(String.Format("FROM {0}", HeaderTableName))
                ' Replace doubles each single quote, so station "O'N" is written as 'O''N' inside
                ' the literal.
                Cadena.AppendLine(String.Format("WHERE NUM_DOC>0 AND {0} ='{1}' AND {2} ='{3}' ", "ClaveCicloEstacion".ToUpper(), Replace(ClaveCiclo, "'", "''"), "ClaveEstacion".ToUpper(), Replace(ClaveEstacion, "'", "''")))
                ' ISNULL on the initials lets an empty Iniciales argument match rows whose
                ' initials are NULL. DocumentoId is an Integer and is written as a plain number.
                Cadena.AppendLine(String.Format("AND ISNULL({0},'') ='{1}' AND {2} ={3}", "Iniciales".ToUpper(), Replace(Iniciales, "'", "''"), "DocumentoId".ToUpper(), DocumentoId))
                Dim Dt As DataTable = SqlHelper.ExecuteDatatable(Cadena.ToString, Me.ConnectionString)
                ' A Nothing table and an empty table both give False.
                If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                    Return True
                End If
                Return False

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.ValidateStationDocument: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the live entries of one cycle's book whose InfoDocumento is NULL or empty, each
        ''' mapped through GetEntityObject(Row). The method retargets HeaderTableName to that cycle.
        ''' </summary>
        Public Function GetIncompleteLogList(ByVal ClaveCiclo As String) As List(Of CLS_iCicloBitacoraInfo)
            Try
                Dim Cadena As New StringBuilder
                Dim Maestra = New CLS_MAESTRA
                Dim ListCicloBitacora As New List(Of CLS_iCicloBitacoraInfo)
                Me.HeaderTableName = Maestra.GetHeaderTableName(String.Format("{0}_{1}", m_BookNamePrefix, ClaveCiclo))

                Cadena.AppendLine($"SELECT * FROM {Me.HeaderTableName}")
                ' The interpolated string literals only spell out column names. The cycle key is
                ' quote-doubled like the keys in ValidateStationDocument.
                Cadena.AppendLine($"WHERE NUM_DOC >0 and isnull({"InfoDocumento"},'')='' AND {"ClaveCicloEstacion"}='{Replace(ClaveCiclo, "'", "''")}'")
                Dim Dt As DataTable = SqlHelper.ExecuteDatatable(Cadena.ToString, Me.ConnectionString)
                If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                    ' A row that fails to map aborts the whole call, wrapped first by
                    ' GetEntityObject and then by this method, so the message carries both
                    ' prefixes.
                    For Each row In Dt.Rows
                        ListCicloBitacora.Add(GetEntityObject(row))
                    Next
                End If
                ' An empty list, never Nothing, when no entry matches.
                Return ListCicloBitacora

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloBitacoraDAL.GetIncompleteLogList: {0}", ex.Message))
            End Try
        End Function

#End Region

    End Class

End Namespace
