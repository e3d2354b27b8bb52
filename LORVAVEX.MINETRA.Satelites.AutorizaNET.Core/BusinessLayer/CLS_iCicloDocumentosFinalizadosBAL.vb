' Business rules for the records of finished documents, kept in an eBook book and reached through
' one data-access object. ConnectionString and BookName live on that object, so setting them here
' configures every later data call. Save picks insert or update from the record's Id.
' LoadDigitalDocumentsDFN finds a report named after a cycle key and runs its stored procedure.
' The two Convert methods copy a pending record into a finished record, and a finished record into
' a log record. GetTemplateFieldCollection and GetBookStructure describe the book's fields and
' layout.
Imports System.Data
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer


Namespace BusinessLayer

Public Class CLS_iCicloDocumentosFinalizadosBAL
    ''' <summary>
    ''' The one data-access instance behind every method, holding the connection string and book
    ''' name that the properties below read and write.
    ''' </summary>
    Private iCicloFinalizadosDAL As New CLS_iCicloDocumentosFinalizadosDAL

    ''' <summary>
    ''' Copied into the template by GetBookStructure as its version.
    ''' </summary>
    Public Const TemplateVersion As String = "1.0.0.4"

    Public Property ConnectionString() As String
        Get
            Return iCicloFinalizadosDAL.ConnectionString
        End Get
        Set(value As String)
            iCicloFinalizadosDAL.ConnectionString = value
        End Set
    End Property

    Public Property BookName() As String
        Get
            Return iCicloFinalizadosDAL.BookName
        End Get
        Set(value As String)
            iCicloFinalizadosDAL.BookName = value
        End Set
    End Property

    ''' <summary>
    ''' Only the message of a data-layer failure is kept, prefixed with this class and method name,
    ''' so callers see one text such as "CLS_iCicloDocumentosFinalizadosBAL.GetEntityObject:
    ''' &lt;inner message&gt;".
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer, Optional NewBookName As String = "") As CLS_iCicloDocumentosFinalizadosInfo
        Try
            Return iCicloFinalizadosDAL.GetEntityObject(Id, NewBookName)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosBAL.GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' An Id of 0 marks a new record: Insert returns the new key (for example 57), and that is
    ''' returned. Any other Id, say 12, is updated in place and 12 is returned.
    ''' </summary>
    Public Function Save(ByVal iCicloFinalizadosInfo As CLS_iCicloDocumentosFinalizadosInfo, Optional NewBookName As String = "") As Integer
        Dim Id As Integer = 0
        Try
            If iCicloFinalizadosInfo IsNot Nothing Then
                With iCicloFinalizadosInfo
                    If iCicloFinalizadosInfo.Id = 0 Then
                        Id = iCicloFinalizadosDAL.Insert(iCicloFinalizadosInfo, NewBookName)
                    Else
                        iCicloFinalizadosDAL.Update(iCicloFinalizadosInfo, NewBookName)
                        Id = .Id
                    End If
                    Return Id
                End With
            Else
                ' This error is caught by the handler below, so the caller receives it prefixed
                ' with "CLS_iCicloDocumentosFinalizadosBAL.Save: ".
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosBAL.Save: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Has no handler, so data-layer exceptions reach the caller unwrapped, and the DAL's integer
    ''' result is passed through.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer, Optional NewBookName As String = "") As Integer
        Return iCicloFinalizadosDAL.Delete(Id, NewBookName)
    End Function

    Public Function LoadDigitalDocumentsDFN(ClaveCiclo As String) As DataTable
        Try
            ' The report name joins a fixed prefix and the cycle key, so ClaveCiclo "C01" looks up
            ' "GetDocumentosFinalizados_C01".
            Dim ReportInfo As CLS_ReportInfo = New CLS_ReportBAL().GetReport(String.Format("{0}{1}", "GetDocumentosFinalizados_", ClaveCiclo))

            ' A missing report, or one whose Id is 0 or negative, returns Nothing rather than an
            ' empty table, so callers must test for Nothing.
            If ReportInfo Is Nothing OrElse ReportInfo.Id <= 0 Then
                Return Nothing
            End If
            ' The report only supplies the stored procedure name; the DAL runs it with the cycle
            ' key.
            Return Me.iCicloFinalizadosDAL.GetDocumentosFinalizados(ClaveCiclo, ReportInfo.StoredProcedure)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosBAL.LoadDigitalDocumentsDFN: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Copies the identifying and delivery fields of a pending record into a new finished record.
    ''' Id is not copied, so the result's Id is whatever a new CLS_iCicloDocumentosFinalizadosInfo
    ''' starts with. A Nothing argument fails on the first read and is rethrown with this method's
    ''' prefix.
    ''' </summary>
    Public Function ConvertToEntityObject(ByVal PendienteInfo As CLS_iCicloDocumentosPendientesInfo) As CLS_iCicloDocumentosFinalizadosInfo
        Try
            Dim iCicloFinalizadoInfo As New CLS_iCicloDocumentosFinalizadosInfo
            With iCicloFinalizadoInfo
                .Iniciales = PendienteInfo.Iniciales
                .ClaveCicloEstacion = PendienteInfo.ClaveCicloEstacion
                .ClaveEstacion = PendienteInfo.ClaveEstacion
                .ClaveGrupo = PendienteInfo.ClaveGrupo
                .BookId = PendienteInfo.BookId
                .DocumentoId = PendienteInfo.DocumentoId
                .OrdenEntrega = PendienteInfo.OrdenEntrega
                .FechaEntrega = PendienteInfo.FechaEntrega
                .Visto = False
                ' Date.MinValue stands for no viewing date, paired with Visto = False.
                .FechaVista = Date.MinValue
                ' The same status 14 that ConvertToBitacora writes, so the finished record and its
                ' log entry agree.
                .Estatus = 14
                .Finalizado = True
            End With
            Return iCicloFinalizadoInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosBAL.ConvertToEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds a log entry from a finished record. Identity and delivery fields are copied, while
    ''' every transfer and rejection field is reset to False, an empty string or Date.MinValue.
    ''' </summary>
    Public Function ConvertToBitacora(ByVal FinalizadoInfo As CLS_iCicloDocumentosFinalizadosInfo) As CLS_iCicloBitacoraInfo
        Try
            Dim iCicloBitacoraInfo As New CLS_iCicloBitacoraInfo
            With iCicloBitacoraInfo
                .Iniciales = FinalizadoInfo.Iniciales
                .ClaveCicloEstacion = FinalizadoInfo.ClaveCicloEstacion
                .ClaveEstacion = FinalizadoInfo.ClaveEstacion
                .ClaveGrupo = FinalizadoInfo.ClaveGrupo
                .BookId = FinalizadoInfo.BookId
                .DocumentoId = FinalizadoInfo.DocumentoId
                .OrdenEntrega = FinalizadoInfo.OrdenEntrega
                .FechaEntrega = FinalizadoInfo.FechaEntrega
                .Visto = False
                .FechaVista = Date.MinValue
                .Transferido = False
                .FechaTransferido = Date.MinValue
                .TransferidoA = ""
                .TransferidoPor = ""
                .ComentarioTransferencia = ""
                .AIniciales = ""
                .TransferidoAGrupo = ""
                .Rechazado = False
                .FechaRechazado = Date.MinValue
                .UsuarioRechazo = ""
                .InicialesRechazo = ""
                .ComentarioRechazo = ""
                .Estatus = 14
                .Finalizado = True
                ' The delivery date of the finished record doubles as the action date of the log
                ' entry.
                .FechaAccion = FinalizadoInfo.FechaEntrega
            End With
            Return iCicloBitacoraInfo
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosBAL.ConvertToBitacora: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Each definition is one comma-separated string of 17 positions: X, Y, field name,
    ''' description, type, letter, width, length, mandatory, base field, hide, multiline, read-only,
    ''' email, default, section and documentation. Split uses a comma, so no value may hold a comma,
    ''' or every later position shifts.
    ''' </summary>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
        Dim Fields As New List(Of String)
        ' Traced: X 0, Y 0, name "Iniciales", type Texto, no letter, width 112, length 50,
        ' mandatory, base 0, not hidden, section E. Each later line moves Y down by 20.
        Fields.Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento", 0, 0, "Iniciales", 112, 50))
        ' Numeric fields carry letters A to D (BookId, DocumentoId, OrdenEntrega, Estatus); the
        ' letter is read only for the Numero type.
        Fields.Add(String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas", 0, 20, "BookId", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},DocumentoId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado", 0, 40, "DocumentoId", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento", 0, 60, "ClaveCicloEstacion", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del grupo al que pertenece el usuario", 0, 80, "ClaveGrupo", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,C,{3},{4},No,0,No,No,No,No,,E,Orden de entrega del documento", 0, 100, "OrdenEntrega", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de la estacion a la cual pertenece el ciclo", 0, 120, "ClaveEstacion", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},FechaEntrega,Fecha,,{3},{4},Si,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue entregado", 0, 140, "FechaEntrega", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},Visto,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar", 0, 160, "Visto", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},FechaVista,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto", 0, 180, "FechaVista", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},Estatus,Numero,D,{3},{4},No,0,No,No,No,No,,E,Estatus del documento", 0, 200, "Estatus", 112, 50))
        Fields.Add(String.Format("{0},{1},{2},Finalizado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento a finalizado el ciclo", 0, 220, "Finalizado", 112, 50))
        Dim CLS_Template_Field_Collection As New CLS_Template_Field_Collection
        ' Tab order follows list order, giving 0 to 11 for the twelve fields.
        Dim TabIndex As Double = 0
        For Each Field As String In Fields
            Dim Template_Field As New CLS_Template_Fields
            Dim TemplateItems() As String = Field.Split(","c)
            Template_Field.Coord_X = CType(TemplateItems(0), Integer)
            Template_Field.Coord_Y = CType(TemplateItems(1), Integer)
            Template_Field.FieldName = TemplateItems(2)
            Template_Field.Description = TemplateItems(3)
            Template_Field.TabIndex = CInt(TabIndex)
            TabIndex += 1
            Template_Field.Documentation = TemplateItems(16)

            ' The type word is stored in upper case. A word not listed leaves FieldType unset.
            Select Case TemplateItems(4)
                Case "Texto"
                    Template_Field.FieldType = "TEXTO"
                Case "Clave"
                    Template_Field.FieldType = "CLAVE"
                Case "Numero"
                    Template_Field.FieldType = "NUMERO"
                    Template_Field.Letter = TemplateItems(5)
                Case "Fecha"
                    Template_Field.FieldType = "FECHA"
                Case "Archivo"
                    Template_Field.FieldType = "ARCHIVO"
                Case "SINO"
                    Template_Field.FieldType = "SINO"
            End Select

            Template_Field.Width = CType(TemplateItems(6), Integer)

            ' "0" means no length; any other value is parsed, here 50.
            If TemplateItems(7) <> "0" Then
                Template_Field.Length = CType(TemplateItems(7), Integer)
            End If

            ' Only the exact text "Si" yields True; every other value is False.
            Template_Field.isMandatory = IIf(TemplateItems(8) = "Si", True, False)

            ' A base field of "0" leaves BaseField at its default.
            If TemplateItems(9) <> "0" Then
                Template_Field.BaseField = CType(TemplateItems(9), Integer)
            End If

            Template_Field.Hide = IIf(TemplateItems(10) = "Si", True, False)
            Template_Field.MultiLine = IIf(TemplateItems(11) = "Si", True, False)
            Template_Field.Read_Only = IIf(TemplateItems(12) = "Si", True, False)
            Template_Field.IsEmail = IIf(TemplateItems(13) = "Si", True, False)
            Template_Field.DefaultValue = TemplateItems(14)

            ' Only "E" or "D" set the section and turn on ActualizaChecka; any other value leaves
            ' both unset.
            If TemplateItems(15) = "E" Then
                Template_Field.SectionType = "E"c
                Template_Field.ActualizaChecka = True
            ElseIf TemplateItems(15) = "D" Then
                Template_Field.SectionType = "D"c
                Template_Field.ActualizaChecka = True
            End If

            CLS_Template_Field_Collection.Add(Template_Field)
        Next

        Return CLS_Template_Field_Collection
    End Function

    ''' <summary>
    ''' Reads BookName from the DAL for the book's name and description, so the value assigned to
    ''' BookName beforehand names the book. A failure is rethrown with this method's prefix, so on
    ''' success a built structure is always returned.
    ''' </summary>
    Public Function GetBookStructure(AssemblyName As String) As CLS_BookStructure
        Dim BookStructure As CLS_BookStructure = Nothing
        Try
            Dim BookInfo As New CLS_BookInfo
            BookInfo.Description = Me.BookName
            BookInfo.Name = Me.BookName
            BookInfo.IsForModule = True
            BookInfo.ModuleName = AssemblyName

            ' The template is named "iCicloDocumentosFinalizados", carries the twelve fields
            ' above, and is stamped with TemplateVersion.
            Dim Template As New CLS_Template("iCicloDocumentosFinalizados")
            Template.Description = "iCicloDocumentosFinalizados"
            Template.Fields = GetTemplateFieldCollection()
            Template.Version = TemplateVersion
            BookStructure = New CLS_BookStructure(AssemblyName, BookInfo, "Book para el registro de la clase iCicloFinalizados", Template)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosFinalizadosBAL.GetBookStructure : {0}", ex.Message))
        End Try

        Return BookStructure
    End Function
End Class
End Namespace
