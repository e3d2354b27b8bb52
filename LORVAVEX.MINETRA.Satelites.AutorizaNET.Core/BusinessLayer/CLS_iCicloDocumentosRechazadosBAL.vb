' Business-layer wrapper for rejected-document records in a signing cycle, built over a single
' data-access object held in a field. The connection string and book name pass straight through to
' that object, and the CRUD, report and rejection methods delegate to it. Each failure is rethrown
' as a new exception whose message is prefixed with the class and method name. Only the original
' message text is carried over. Two converters copy fields from a pending record into a rejected
' record, and from a rejected record into a log entry. The template field table is parsed from
' comma-separated strings and packed into a book structure for registration.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace BusinessLayer
    Public Class CLS_iCicloDocumentosRechazadosBAL

        'Variables privadas
        Private iCicloRechazadosDAL As CLS_iCicloDocumentosRechazadosDAL
        ''' <summary>
        ''' Assigned as the template version in GetBookStructure.
        ''' </summary>
        Public Const TemplateVersion As String = "1.0.0.4"

        'Variables publicas
        Public Property ConnectionString() As String
            Get
                Return iCicloRechazadosDAL.ConnectionString
            End Get
            Set(value As String)
                iCicloRechazadosDAL.ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Stored on the data-access object; GetBookStructure also uses it as both the book's Name
        ''' and Description, so set it before calling that method.
        ''' </summary>
        Public Property BookName() As String
            Get
                Return iCicloRechazadosDAL.BookName
            End Get
            Set(value As String)
                iCicloRechazadosDAL.BookName = value
            End Set
        End Property

        ''' <summary>
        ''' The properties dereference the data-access field, so they can only be used after this
        ''' constructor has run.
        ''' </summary>
        Public Sub New()
            iCicloRechazadosDAL = New CLS_iCicloDocumentosRechazadosDAL
        End Sub

        ''' <summary>
        ''' NewBookName is forwarded unchanged; the data-access object decides what it means.
        ''' </summary>
        Public Function GetEntityObject(Id As Integer, Optional NewBookName As String = "") As CLS_iCicloDocumentosRechazadosInfo
            Try
                Return iCicloRechazadosDAL.GetEntityObject(Id, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosBAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Chooses insert or update from the record's Id. For example, Id 0 calls Insert and
        ''' returns the value Insert gives back, such as 57. Id 12 calls Update and returns 12.
        ''' </summary>
        Public Function Save(iCicloRechazadosInfo As CLS_iCicloDocumentosRechazadosInfo, Optional NewBookName As String = "") As Integer
            Dim _Id As Integer = 0
            Try
                If Not iCicloRechazadosInfo Is Nothing Then
                    With iCicloRechazadosInfo
                        If iCicloRechazadosInfo.Id = 0 Then
                            _Id = iCicloRechazadosDAL.Insert(iCicloRechazadosInfo, NewBookName)
                        Else
                            iCicloRechazadosDAL.Update(iCicloRechazadosInfo, NewBookName)
                            _Id = .Id
                        End If
                    End With
                    Return _Id
                Else
                    ' This throw is caught by the Catch below, so the caller sees this message
                    ' prefixed with "CLS_iCicloDocumentosRechazadosBAL.Save: ".
                    Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosBAL.Save: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns whatever integer the data-access Delete reports.
        ''' </summary>
        Public Function Delete(Id As Integer, Optional NewBookName As String = "") As Integer
            Try
                Return iCicloRechazadosDAL.Delete(Id, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosBAL.Delete: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Copies fifteen fields from the pending record and does not set Id. Estatus is always set
        ''' to 10 and Finalizado to False, whatever the source record holds. A Nothing argument
        ''' fails on the first property read and is rewrapped by the Catch.
        ''' </summary>
        Public Function ConvertToEntityObject(PendienteInfo As CLS_iCicloDocumentosPendientesInfo) As CLS_iCicloDocumentosRechazadosInfo
            Try

                ' Assigning to the function name sets the return value, which is returned when
                ' execution leaves the Try block.
                ConvertToEntityObject = New CLS_iCicloDocumentosRechazadosInfo With {
            .Iniciales = PendienteInfo.Iniciales,
            .ClaveCicloEstacion = PendienteInfo.ClaveCicloEstacion,
            .ClaveEstacion = PendienteInfo.ClaveEstacion,
            .ClaveGrupo = PendienteInfo.ClaveGrupo,
            .BookId = PendienteInfo.BookId,
            .DocumentoId = PendienteInfo.DocumentoId,
            .OrdenEntrega = PendienteInfo.OrdenEntrega,
            .FechaEntrega = PendienteInfo.FechaEntrega,
            .Visto = PendienteInfo.Visto,
            .FechaVista = PendienteInfo.FechaVista,
            .Rechazado = PendienteInfo.Rechazado,
            .FechaRechazado = PendienteInfo.FechaRechazado,
            .UsuarioRechazo = PendienteInfo.UsuarioRechazo,
            .InicialesRechazo = PendienteInfo.InicialesRechazo,
            .ComentarioRechazo = PendienteInfo.ComentarioRechazo,
            .Estatus = 10,
            .Finalizado = False}

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosBAL.ConvertToEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Copies all seventeen fields, including Estatus and Finalizado as they stand. A record
        ''' produced by ConvertToEntityObject therefore reaches the log with Estatus 10 and
        ''' Finalizado False unless changed in between.
        ''' </summary>
        Public Function ConvertToBitacora(RechazoInfo As CLS_iCicloDocumentosRechazadosInfo) As CLS_iCicloBitacoraInfo
            Try
                ConvertToBitacora = New CLS_iCicloBitacoraInfo With {
                .Iniciales = RechazoInfo.Iniciales,
                .ClaveCicloEstacion = RechazoInfo.ClaveCicloEstacion,
                .ClaveEstacion = RechazoInfo.ClaveEstacion,
                .ClaveGrupo = RechazoInfo.ClaveGrupo,
                .BookId = RechazoInfo.BookId,
                .DocumentoId = RechazoInfo.DocumentoId,
                .OrdenEntrega = RechazoInfo.OrdenEntrega,
                .FechaEntrega = RechazoInfo.FechaEntrega,
                .Visto = RechazoInfo.Visto,
                .FechaVista = RechazoInfo.FechaVista,
                .Rechazado = RechazoInfo.Rechazado,
                .FechaRechazado = RechazoInfo.FechaRechazado,
                .UsuarioRechazo = RechazoInfo.UsuarioRechazo,
                .InicialesRechazo = RechazoInfo.InicialesRechazo,
                .ComentarioRechazo = RechazoInfo.ComentarioRechazo,
                .Estatus = RechazoInfo.Estatus,
                .Finalizado = RechazoInfo.Finalizado
                        }
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosBAL.ConvertToBitacora: {0}", ex.Message))
            End Try
        End Function

        Public Function LoadDigitalDocumentsDR(ClaveCiclo As String) As DataTable
            Try

                ' The report name is the fixed prefix plus the cycle key. For example, "ABC" gives
                ' "GetDocumentosRechazados_ABC".
                Dim _reportName As String = String.Format("{0}{1}", "GetDocumentosRechazados_", ClaveCiclo)
                Dim _reportInfo As CLS_ReportInfo = (New CLS_ReportBAL).GetReport(_reportName)

                ' A missing report or one with Id 0 or less yields Nothing rather than an
                ' exception, so callers must check for Nothing before using the table.
                If _reportInfo Is Nothing OrElse _reportInfo.Id <= 0 Then Return Nothing
                ' The stored procedure comes from the report record, not from the cycle key.
                Return iCicloRechazadosDAL.GetDocumentosRechazados(ClaveCiclo, _reportInfo.StoredProcedure)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosBAL.LoadDigitalDocumentsDR: {0}", ex.Message))
            End Try
        End Function

        Public Function ExecuteDocumentRejection(Folio As String, Iniciales As String, Comentario As String, ClaveCiclo As String) As DataTable
            Dim iCicloRechazoDT As DataTable
            Dim spName As String
            Try

                ' Unlike LoadDigitalDocumentsDR, this builds the procedure name directly and
                ' uppercases the key. For example, "abc" gives "usp_RECHAZO_TELLME_ABC". A Nothing
                ' key fails in ToUpper and is rewrapped.
                spName = String.Format("usp_{0}{1}", "RECHAZO_TELLME_", ClaveCiclo.ToUpper)

                iCicloRechazoDT = iCicloRechazadosDAL.ExecuteDocumentRejection(Folio, Iniciales, Comentario, spName)
                Return iCicloRechazoDT
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosBAL.LoadDigitalDocumentsDP: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Has no Try block, so a malformed row raises an unwrapped exception here;
        ''' GetBookStructure wraps it when called through there.
        ''' </summary>
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection

            ' Each entry holds seventeen comma-separated columns in this order: X, Y, field name,
            ' description, type, letter, width, length, mandatory, base field, hide, multiline,
            ' read-only, email, default, section and documentation.
            Dim iCicloDocumentosRechazadosTemplateFields As New List(Of String)

            ' The interpolated {0} renders as "0" and the quoted holes render their text. Because
            ' rows are split on commas, any comma in the documentation text would cut it short at
            ' column 16.
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{0},{"Iniciales"},Iniciales,Texto,,{112},{50},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{20},{"ClaveCicloEstacion"},ClaveCicloEstacion,Texto,,{112},{50},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{40},{"ClaveEstacion"},ClaveEstacion,Texto,,{112},{50},Si,0,No,No,No,No,,E,Clave de la estacion a la cual pertenece el ciclo")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{60},{"ClaveGrupo"},ClaveGrupo,Texto,,{112},{50},Si,0,No,No,No,No,,E,Clave del grupo al que pertenece el usuario")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{80},{"BookId"},BookId,Numero,A,{112},{50},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{100},{"DocumentoId"},DocumentoId,Numero,B,{112},{50},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{120},{"OrdenEntrega"},OrdenEntrega,Numero,C,{112},{50},No,0,No,No,No,No,,E,Orden de entrega del documento")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{160},{"FechaEntrega"},FechaEntrega,Fecha,,{112},{50},Si,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue entregado")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{180},{"Visto"},Visto,SINO,,{112},{50},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{200},{"FechaVista"},FechaVista,Fecha,,{112},{50},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{220},{"Rechazado"},Rechazado,SINO,,{112},{50},No,0,No,No,No,No,,E,Permite saber si el documento fue rechazado")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{240},{"FechaRechazado"},FechaRechazado,Fecha,,{112},{50},No,0,No,No,No,No,,E,Obtiene la fecha en la cual se rechazo el documento")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{260},{"UsuarioRechazo"},UsuarioRechazo,Texto,,{112},{50},No,0,No,No,No,No,,E,Obtiene el usuario que rechazo el documento")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{280},{"InicialesRechazo"},InicialesRechazo,Texto,,{112},{50},No,0,No,No,No,No,,E,Obtiene la iniciales del usuario que rechazo el documento")
            ' This is the only multiline row, with width 300 and length 4000. Every other row uses
            ' width 112 and length 50.
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{300},{"ComentarioRechazo"},ComentarioRechazo,Texto,,{300},{4000},No,0,No,Si,No,No,,E,Obtiene el comentario al rechazar")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{380},{"Estatus"},Estatus,Numero,D,{112},{50},No,0,No,No,No,No,,E,Estatus del documento")
            iCicloDocumentosRechazadosTemplateFields.Add($"{0},{400},{"Finalizado"},Finalizado,SINO,,{112},{50},No,0,No,No,No,No,,E,Permite saber si el documento a finalizado el ciclo")

            Dim iCicloRechazadosTemplateField As New CLS_Template_Field_Collection
            ' The counter is kept as a Double and converted with CInt, giving tab indexes 0 to 16
            ' in list order.
            Dim consecutivo As Double = 0
            For Each _iCicloRechadoTemplateField As String In iCicloDocumentosRechazadosTemplateFields
                Dim templateField As New CLS_Template_Fields
                ' A row with fewer than seventeen columns raises an index error on the first
                ' missing column it reads.
                Dim dataRow() As String = _iCicloRechadoTemplateField.Split(","c)
                templateField.Coord_X = CInt(dataRow(0))
                templateField.Coord_Y = CInt(dataRow(1))
                templateField.FieldName = dataRow(2)
                templateField.Description = dataRow(3)

                templateField.TabIndex = CInt(consecutivo)
                consecutivo += 1
                templateField.Documentation = dataRow(16)
                ' A type outside these cases leaves FieldType unassigned. Only Numero rows read
                ' the letter column, which is A to D in this table.
                Select Case dataRow(4)
                    Case "Texto"
                        templateField.FieldType = "TEXTO"
                    Case "Clave"
                        templateField.FieldType = "CLAVE"
                    Case "Numero"
                        templateField.FieldType = "NUMERO"
                        templateField.Letter = dataRow(5)

                    Case "Fecha"
                        templateField.FieldType = "FECHA"

                    Case "Archivo"
                        templateField.FieldType = "ARCHIVO"

                    Case "SINO"
                        templateField.FieldType = "SINO"

                End Select
                templateField.Width = CInt(dataRow(6))
                ' A "0" in the length column leaves Length at its default instead of setting zero.
                If dataRow(7) <> "0" Then templateField.Length = CInt(dataRow(7))
                ' Only the exact text "Si" maps to 1; any other value maps to 0. The same rule
                ' applies to the hide, multiline, read-only and email columns.
                templateField.isMandatory = If(dataRow(8) = "Si", 1, 0)
                ' Every row here has base field "0", so BaseField is never assigned from this
                ' table.
                If dataRow(9) <> "0" Then templateField.BaseField = CInt(dataRow(9))
                templateField.Hide = If(dataRow(10) = "Si", 1, 0)
                templateField.MultiLine = If(dataRow(11) = "Si", 1, 0)
                templateField.Read_Only = If(dataRow(12) = "Si", 1, 0)
                templateField.IsEmail = If(dataRow(13) = "Si", 1, 0)
                templateField.DefaultValue = dataRow(14)
                ' Only sections E and D set SectionType and ActualizaChecka; any other value
                ' leaves both unassigned. Every row in this table uses E.
                If dataRow(15) = "E" Then
                    templateField.SectionType = "E"c
                    templateField.ActualizaChecka = True
                ElseIf dataRow(15) = "D" Then
                    templateField.SectionType = "D"c
                    templateField.ActualizaChecka = True
                End If
                iCicloRechazadosTemplateField.Add(templateField)
            Next
            Return iCicloRechazadosTemplateField
        End Function

        Public Function GetBookStructure(AssemblyName As String) As CLS_BookStructure
            Dim iCicloBookStructure As CLS_BookStructure = Nothing
            Try
                ' The book is flagged as belonging to a module named by AssemblyName, with its
                ' name and description taken from the BookName property.
                Dim iCicloRechazoBookInfo As New CLS_BookInfo With {
                .Description = BookName,
                .Name = BookName,
                .IsForModule = True,
                .ModuleName = AssemblyName
                }

                Dim iCicloDocumentosRechazadosTemplate As New CLS_Template("iCicloDocumentosRechazados")
                iCicloDocumentosRechazadosTemplate.Description = "iCicloDocumentosRechazados"
                ' Field definitions are rebuilt from the table on each call, and the version is
                ' stamped from TemplateVersion.
                iCicloDocumentosRechazadosTemplate.Fields = GetTemplateFieldCollection()
                iCicloDocumentosRechazadosTemplate.Version = TemplateVersion

                iCicloBookStructure = New CLS_BookStructure(AssemblyName, iCicloRechazoBookInfo, "Book para el registro de la clase iCicloRechazados", iCicloDocumentosRechazadosTemplate)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosRechazadosBAL.GetBookStructure : {0}", ex.Message))
            End Try
            ' Reached only on success, because the Catch always throws.
            Return iCicloBookStructure
        End Function
    End Class
End Namespace
