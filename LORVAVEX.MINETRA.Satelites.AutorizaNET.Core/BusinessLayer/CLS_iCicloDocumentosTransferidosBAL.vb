' Business layer for transferred-document records: every read, write, delete and stored-procedure
' call goes through one data-layer object created in the constructor, which also holds the
' connection string and book name. Records flow from a pending record through
' ConvertToEntityObject into Save, and a transferred record can be copied into a log record with
' ConvertToBitacora. Transfers and listings run stored procedures whose names are built from the
' cycle key. GetBookStructure wraps the field layout from GetTemplateFieldCollection into a
' template and book description. Each method that catches errors rethrows a plain Exception
' carrying a prefix and only the original message.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects


Namespace BusinessLayer
    ''' <summary>
    ''' clase que manejara la capa de negocios del ciclod e documentos transferidos
    ''' </summary>
    Public Class CLS_iCicloDocumentosTransferidosBAL
        ''' <summary>
        ''' Single data-layer instance that owns all persisted state; ConnectionString and BookName
        ''' have no storage of their own and read and write through it.
        ''' </summary>
        Private iCicloTransferidosDAL As CLS_iCicloDocumentosTransferidosDAL
        ''' <summary>
        ''' Stamped onto the template in GetBookStructure as its Version.
        ''' </summary>
        Public Const TemplateVersion As String = "1.0.0.3"
        ''' <summary>
        ''' Connection string de la base de datos
        ''' </summary>
        Public Property ConnectionString As String
            Get
                ' Reads straight from the data layer, so a value set on the data layer elsewhere
                ' shows up here too.
                Return iCicloTransferidosDAL.ConnectionString
            End Get
            Set(value As String)
                iCicloTransferidosDAL.ConnectionString = value
            End Set
        End Property
        ''' <summary>
        ''' Nombre de la base de datos
        ''' </summary>
        Public Property BookName As String
            Get
                ' Also feeds the book's Name and Description in GetBookStructure, so it should be
                ' set before that call.
                Return iCicloTransferidosDAL.BookName
            End Get
            Set(value As String)
                iCicloTransferidosDAL.BookName = value
            End Set
        End Property
        ''' <summary>
        ''' Constructor de la clase
        ''' </summary>
        Public Sub New()
            ' Must run before any property access, since both properties dereference this object.
            iCicloTransferidosDAL = New CLS_iCicloDocumentosTransferidosDAL()
        End Sub
        ''' <summary>
        ''' Obtiene un objeto de tipo   EntityObject a partir de una Id
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosTransferidosInfo
            ' Id and NewBookName pass through unchanged; any data-layer error loses its type and
            ' stack and keeps only its message.
            Try
                Return iCicloTransferidosDAL.GetEntityObject(Id, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Guarda en la base de datos un EntityObject
        ''' </summary>
        Public Function Save(ByVal iCicloTransferidosInfo As CLS_iCicloDocumentosTransferidosInfo, Optional ByVal NewBookName As String = "") As Integer
            ' Stays 0 only if an exception escapes, and in that case nothing is returned.
            Dim NewId As Integer = 0
            Try

                ' A Nothing argument falls to the Else branch, whose exception is caught just
                ' below and rewrapped with the Save prefix.
                If iCicloTransferidosInfo IsNot Nothing Then
                    Dim StoredObject As CLS_iCicloDocumentosTransferidosInfo = iCicloTransferidosInfo
                    ' Id 0 marks an unsaved record, so the data layer's Insert result becomes the
                    ' returned Id; ConvertToEntityObject always sets Id to 0, so its output takes
                    ' this path.
                    If iCicloTransferidosInfo.Id = 0 Then
                        'Este es un nuevo objeto, por lo tanto insertamos
                        NewId = iCicloTransferidosDAL.Insert(iCicloTransferidosInfo, NewBookName)
                    Else
                        'Este es un objeto existente, se actualiza
                        iCicloTransferidosDAL.Update(iCicloTransferidosInfo, NewBookName)
                        ' StoredObject is the same reference as the argument, so this returns the
                        ' Id the caller passed in, e.g. a record with Id 15 is updated and 15 is
                        ' returned.
                        NewId = StoredObject.Id
                    End If
                    ' Returns the new Id after an insert or the existing Id after an update.
                    Return NewId
                Else
                    ' Thrown inside the Try, so the caller receives it with the Save prefix added
                    ' by the Catch.
                    Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                End If
            Catch ex As Exception
                ' The prefix text is part of the message callers see; only ex.Message is kept.
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.Save: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Elimina un registro de la base de datos.
        ''' </summary>
        Public Function Delete(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer
            Try
                ' Returns whatever integer the data layer's Delete gives back, unchanged.
                Return iCicloTransferidosDAL.Delete(Id, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosDAL.Delete: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Convierte a objeto de tipo Transferido un objeto de tipo pendiente
        ''' </summary>
        Public Function ConvertToEntityObject(ByVal PendienteInfo As CLS_iCicloDocumentosPendientesInfo) As CLS_iCicloDocumentosTransferidosInfo

            ' A Nothing PendienteInfo raises on the first property read and comes back wrapped
            ' with this method's prefix.
            Try
                ' Copies the pending record field by field; Id is forced to 0 so Save inserts a
                ' new row, Estatus is always set to 7 and Finalizado to False, whatever the
                ' pending record held.
                Return New CLS_iCicloDocumentosTransferidosInfo With
                  {
                     .Id = 0,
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
                   .Transferido = PendienteInfo.Transferido,
                   .FechaTransferido = PendienteInfo.FechaTransferido,
                   .TransferidoA = PendienteInfo.TransferidoA,
                   .TransferidoPor = PendienteInfo.TransferidoPor,
                   .ComentarioTransferencia = PendienteInfo.ComentarioTransferencia,
                   .TransferidoAGrupo = PendienteInfo.TransferidoAGrupo,
                   .AIniciales = PendienteInfo.AIniciales,
                   .Estatus = 7,
                   .Finalizado = False,
                   .TransferidoAEstacion = PendienteInfo.TransferidoAEstacion
            }
            Catch ex As Exception
                ' Only the message of the original error survives the rewrap.
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosBAL.ConvertToEntityObject: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' obtiene el objeto de la bitacora haciendo un elencasado del objeto de iCicloDocumentoTransferidoInfo
        ''' </summary>
        Public Function ConvertToBitacora(ByVal TransferenciaInfo As CLS_iCicloDocumentosTransferidosInfo) As CLS_iCicloBitacoraInfo

            ' As with ConvertToEntityObject, a Nothing argument surfaces here as a wrapped
            ' exception.
            Try
                ' Builds a log record with no Id assignment; Estatus and Finalizado are copied
                ' from the source, so a record fresh from ConvertToEntityObject yields 7 and False
                ' here.
                Return New CLS_iCicloBitacoraInfo With
                   {
                .Iniciales = TransferenciaInfo.Iniciales,
                .ClaveCicloEstacion = TransferenciaInfo.ClaveCicloEstacion,
                .ClaveEstacion = TransferenciaInfo.ClaveEstacion,
                .ClaveGrupo = TransferenciaInfo.ClaveGrupo,
                .BookId = TransferenciaInfo.BookId,
                .DocumentoId = TransferenciaInfo.DocumentoId,
                .OrdenEntrega = TransferenciaInfo.OrdenEntrega,
                .FechaEntrega = TransferenciaInfo.FechaEntrega,
                .Visto = TransferenciaInfo.Visto,
                .FechaVista = TransferenciaInfo.FechaVista,
                .Transferido = TransferenciaInfo.Transferido,
                .FechaTransferido = TransferenciaInfo.FechaTransferido,
                .TransferidoA = TransferenciaInfo.TransferidoA,
                .TransferidoPor = TransferenciaInfo.TransferidoPor,
                .ComentarioTransferencia = TransferenciaInfo.ComentarioTransferencia,
                .AIniciales = TransferenciaInfo.AIniciales,
                .TransferidoAGrupo = TransferenciaInfo.TransferidoAGrupo,
                .Estatus = TransferenciaInfo.Estatus,
                .Finalizado = TransferenciaInfo.Finalizado
            }
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosBAL.ConvertToBitacora: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Carga la lista de documentos a firmar 
        ''' </summary>
        Public Function LoadDigitalDocumentsDT(ByVal ClaveCiclo As String) As DataTable
            ' Looks up a report whose name is the fixed prefix plus the cycle key, e.g. ClaveCiclo
            ' "ABC" gives "GetDocumentosTransferidos_ABC".
            Try
                ' The key is used as given, with no case change, unlike ExecuteTransferDocument.
                Dim Report As CLS_ReportInfo = New CLS_ReportBAL().GetReport(String.Format("{0}{1}", "GetDocumentosTransferidos_", ClaveCiclo))
                ' No matching report or a non-positive Id returns Nothing rather than an empty
                ' table, so callers must check for Nothing.
                If Report Is Nothing OrElse Report.Id <= 0 Then Return Nothing
                ' The stored procedure to run comes from the report record, not from code here.
                Return iCicloTransferidosDAL.GetDocumentosTransferidos(ClaveCiclo, Report.StoredProcedure)
            Catch ex As Exception
                ' Errors from both the report lookup and the data layer reach the caller under
                ' this prefix.
                Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosBAL.LoadDigitalDocumentsDT: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Dada una clave de ciclo completo lo transfiere al ciclo deseado
        ''' </summary>
        Public Function ExecuteTransferDocument(ByVal Folio As String, ByVal Iniciales As String, ByVal Comentario As String, ByVal AEstacion As String, ByVal Agrupo As String, ByVal AIniciales As String, ByVal ClaveCiclo As String) As DataTable
            ' A Nothing ClaveCiclo makes ToUpper throw, which is wrapped by the Catch below.
            Try
                ' The procedure name is the fixed text plus the upper-cased key, e.g. ClaveCiclo
                ' "abc" gives "usp_TRANSFERENCIA_TELLME_ABC".
                Dim SpName As String = String.Format("usp_{0}{1}", "TRANSFERENCIA_TELLME_", ClaveCiclo.ToUpper)
                ' The data layer's result is cast to DataTable; if it is a different type the cast
                ' throws and is wrapped like any other error.
                Return CType(iCicloTransferidosDAL.ExecuteTransferDocument(Folio, Iniciales, Comentario, AEstacion, Agrupo, AIniciales, SpName), DataTable)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosBAL.ExecuteTransferDocument: {0}", ex.Message))

            End Try
        End Function
        ''' <summary>
        ''' obtiene la estructua de la tabla iciclo Transferido para el conosft book
        ''' </summary>
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            ' Each entry is a comma-separated row split below into 17 items: X, Y, field name,
            ' description, type, number letter, width, length, mandatory, base field, hide,
            ' multiline, read-only, email, default, section and documentation text; no item,
            ' including the documentation, may contain a comma.
            Dim sField As List(Of String) = New List(Of String)
            'El campo debe estar en el orden que se requiere, por lo tanto no debe cambiar de lugar para evitar conflictos con el resto del framework
            'los dos valores del format vacios, es valor de ancho y valor de largo
            sField.Add(String.Format("{0},{1},{2},FechaEntrega,Fecha,,{3},{4},Si,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue entregado", 0, 0, "FechaEntrega", 112, 50))
            sField.Add(String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento", 0, 20, "ClaveCicloEstacion", 112, 50))
            sField.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de la estacion a la cual pertenece el ciclo", 0, 40, "ClaveEstacion", 112, 50))
            sField.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del grupo al que pertenece el usuario", 0, 60, "ClaveGrupo", 112, 50))
            sField.Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento", 0, 80, "Iniciales", 112, 50))
            ' Numeric fields also carry a letter in item 5 (A through D here), which is kept only
            ' for the Numero type.
            sField.Add(String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas", 0, 100, "BookId", 112, 50))
            sField.Add(String.Format("{0},{1},{2},DocumentoId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado", 0, 120, "DocumentoId", 112, 50))
            sField.Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,C,{3},{4},No,0,No,No,No,No,,E,Orden de entrega del documento", 0, 140, "OrdenEntrega", 112, 50))
            sField.Add(String.Format("{0},{1},{2},Visto,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar", 0, 160, "Visto", 112, 50))
            sField.Add(String.Format("{0},{1},{2},FechaVista,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto", 0, 180, "FechaVista", 112, 50))
            sField.Add(String.Format("{0},{1},{2},Transferido,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue transferido", 0, 200, "Transferido", 112, 50))
            sField.Add(String.Format("{0},{1},{2},FechaTransferido,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha en la que se transfirio el documento", 0, 220, "FechaTransferido", 112, 50))
            sField.Add(String.Format("{0},{1},{2},TransferidoA,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario al cual le fue tranferido el documento", 0, 240, "TransferidoA", 112, 50))
            sField.Add(String.Format("{0},{1},{2},TransferidoPor,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario el cual realizo la transferencia", 0, 260, "TransferidoPor", 112, 50))
            sField.Add(String.Format("{0},{1},{2},TransferidoAGrupo,Texto,,{3},{4},No,0,No,No,No,No,,E,Grupo al cual se tranfirio el documento", 0, 280, "TransferidoAGrupo", 112, 50))
            sField.Add(String.Format("{0},{1},{2},TransferidoAEstacion,Texto,,{3},{4},No,0,No,No,No,No,,E,Estacion a la cual se tranfirio el documento", 0, 300, "TransferidoAEstacion", 112, 50))
            sField.Add(String.Format("{0},{1},{2},AIniciales,Texto,,{3},{4},No,0,No,No,No,No,,E,Iniciales de usuario al cual se transfirio el documento", 0, 320, "AIniciales", 112, 50))
            ' The only entry with width 300, length 4000, multiline "Si" and a default
            ' width-height pattern different from the rest.
            sField.Add(String.Format("{0},{1},{2},ComentarioTransferencia,Texto,,{3},{4},No,0,No,Si,No,No,,E,Comentario al transferir el documento", 0, 340, "ComentarioTransferencia", 300, 4000))
            ' Y jumps from 340 to 420 here rather than rising by 20, following the multi-line
            ' comment field.
            sField.Add(String.Format("{0},{1},{2},Estatus,Numero,D,{3},{4},No,0,No,No,No,No,,E,Estatus del documento", 0, 420, "Estatus", 112, 50))
            sField.Add(String.Format("{0},{1},{2},Finalizado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento a finalizado el ciclo", 0, 440, "Finalizado", 112, 50))
            sField.Add(String.Format("{0},{1},{2},Supervisor,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento transferido por el supervisor", 0, 460, "Supervisor", 112, 50))


            ' List order fixes TabIndex, so the 21 entries get tab indexes 0 through 20.
            Dim Collection As CLS_Template_Field_Collection = New CLS_Template_Field_Collection
            Dim lTabIndex As Double = 0
            For Each sAtribute As String In sField
                Dim mField As CLS_Template_Fields = New CLS_Template_Fields
                ' Splitting the FechaEntrega row yields items 0 to 16, with item 5 and item 14
                ' empty.
                Dim aAtributos As String() = sAtribute.Split(CChar(","))
                mField.Coord_X = CInt(aAtributos(0))
                mField.Coord_Y = CInt(aAtributos(1))
                mField.FieldName = aAtributos(2)
                mField.Description = aAtributos(3)
                ' TabIndex follows the list position, independent of the coordinates.
                mField.TabIndex = CInt(lTabIndex)
                lTabIndex += 1
                ' Item 16 is the last one, so text after an extra comma in the documentation would
                ' be dropped and every later index would shift.
                mField.Documentation = aAtributos(16)
                ' A type string outside these six cases leaves FieldType at whatever the new field
                ' object starts with.
                Select Case aAtributos(4)
                    Case "Texto" : mField.FieldType = "TEXTO"
                    Case "Clave" : mField.FieldType = "CLAVE"
                    Case "Numero" : mField.FieldType = "NUMERO" : mField.Letter = aAtributos(5)
                    Case "Fecha" : mField.FieldType = "FECHA"
                    Case "Archivo" : mField.FieldType = "ARCHIVO"
                    Case "SINO" : mField.FieldType = "SINO"

                End Select
                ' Width is always parsed, so item 6 must be a valid integer in every row.
                mField.Width = CInt(aAtributos(6))
                ' "0" leaves Length at its default; every row here uses 50 or 4000.
                If aAtributos(7) <> "0" Then mField.Length = CInt(aAtributos(7))
                mField.isMandatory = (aAtributos(8) = "Si")
                ' Every row here has "0", so BaseField is never set by this list.
                If aAtributos(9) <> "0" Then mField.BaseField = CInt(aAtributos(9))
                mField.Hide = (aAtributos(10) = "Si")
                mField.MultiLine = (aAtributos(11) = "Si")
                mField.Read_Only = (aAtributos(12) = "Si")
                mField.IsEmail = (aAtributos(13) = "Si")
                ' An empty item 14 sets DefaultValue to an empty string rather than leaving it
                ' unset.
                mField.DefaultValue = aAtributos(14)
                ' Only "E" and "D" set a section and turn on ActualizaChecka; any other value
                ' leaves both untouched, and every row here uses "E".
                If aAtributos(15) = "E" Then
                    mField.SectionType = "E"c
                    mField.ActualizaChecka = True
                ElseIf aAtributos(15) = "D" Then
                    mField.SectionType = "D"c
                    mField.ActualizaChecka = True
                End If
                Collection.Add(mField)
            Next
            ' Returns a fresh collection on every call, built again from the literal rows.
            Return Collection
        End Function
        ''' <summary>
        ''' obtiene el book structure req
        ''' </summary>
        Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
            ' Stays Nothing only when an exception occurs, and that exception is rethrown, so a
            ' normal return always carries the new structure.
            Dim NewBook As CLS_BookStructure = Nothing
            Try
                Dim Book As CLS_BookInfo = New CLS_BookInfo()
                ' Name and Description both come from BookName, which is read from the data layer.
                Book.Description = Me.BookName
                Book.Name = Me.BookName
                Book.IsForModule = True
                Book.ModuleName = AssemblyName
                ' The template name and description are the same fixed string, and its fields come
                ' from GetTemplateFieldCollection.
                Dim Template As CLS_Template = New CLS_Template("iCicloDocumentosTransferidos")
                Template.Description = "iCicloDocumentosTransferidos"
                Template.Fields = GetTemplateFieldCollection()
                Template.Version = TemplateVersion
                ' The assembly name is passed both to the structure and, above, as the book's
                ' ModuleName.
                NewBook = New CLS_BookStructure(AssemblyName, Book, "Book para el registro de la clase iCicloTransferidos", Template)
            Catch ex As Exception
                ' Errors from building the fields or the structure are reported with this prefix
                ' and the original message only.
                Throw New Exception(String.Format("CLS_iCicloDocumentosTransferidosBAL.GetBookStructure : {0}", ex.Message))
            End Try
            ' Returned outside the Try, after the structure was built successfully.
            Return NewBook

        End Function
    End Class
End Namespace
