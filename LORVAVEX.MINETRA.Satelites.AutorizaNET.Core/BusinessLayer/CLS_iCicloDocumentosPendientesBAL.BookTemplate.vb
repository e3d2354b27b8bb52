' Defines the storage template for the records of a document's signing cycle (signer, delivery,
' viewing, signing, transfer, rejection and escalation data) and packages it as a book structure
' for a module. GetTemplateFieldCollection writes each field as one comma-separated specification
' row, then parses the rows in order into template field objects. GetBookStructure puts that
' collection into a template, together with the class's BookName and TemplateVersion members, and
' wraps it in a CLS_BookStructure tied to the caller's assembly name. Each call builds a new field
' collection.
#Region "Imports"

Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
#End Region

Namespace BusinessLayer


    Partial Public Class CLS_iCicloDocumentosPendientesBAL

#Region "Templates"

#End Region

#Region "Template"

        ''' <summary>
        ''' Builds a new collection on every call, with one field per specification row, in the same
        ''' order as the rows are added below.
        ''' </summary>
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            Dim _fieldList As New List(Of String)

            ' Each row has 17 comma-separated parts: X, Y, field name, description, type, number
            ' letter, width, length, mandatory flag, base field, hidden, multiline, read-only,
            ' email, default value, section type and documentation. For example, this row becomes
            ' "0,100,UsuarioFirmante,UsuarioFirmante,Texto,,112,50,Si,0,No,No,No,No,,E,…", which
            ' places the field at (0,100) with width 112, length 50 and mandatory set.
            _fieldList.Add(String.Format("{0},{1},{2},UsuarioFirmante,Texto,,{3},{4},Si,0,No,No,No,No,,E,Usuario que firmo el documento", 0, 100, "UsuarioFirmante", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento", 0, 80, "Iniciales", 112, 50))
            ' Numeric fields carry a letter in the sixth part (A, B, C and D here). The parser
            ' copies that letter only for the "Numero" type, so text fields leave the part empty.
            _fieldList.Add(String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas", 0, 120, "BookId", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},DocumentoId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado", 0, 140, "DocumentoId", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento", 0, 20, "ClaveCicloEstacion", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del grupo al que pertenece el usuario", 0, 60, "ClaveGrupo", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},FechaFirma,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue firmado", 0, 260, "FechaFirma", 112, 50))
            ' The wider 300/500 sizes fit a long encrypted value. The other single-line fields use
            ' 112/50.
            _fieldList.Add(String.Format("{0},{1},{2},FirmaEncriptada,Texto,,{3},{4},No,0,No,No,No,No,,E,Firma encriptada del documento", 0, 280, "FirmaEncriptada", 300, 500))
            _fieldList.Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,C,{3},{4},No,0,No,No,No,No,,E,Orden de entrega del documento", 0, 160, "OrdenEntrega", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de la estacion a la cual pertenece el ciclo", 0, 40, "ClaveEstacion", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},FechaEntrega,Fecha,,{3},{4},Si,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue entregado", 0, 0, "FechaEntrega", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},Visto,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar", 0, 180, "Visto", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},FechaVista,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto", 0, 200, "FechaVista", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},Firmado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado", 0, 240, "Firmado", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},FirmaSuperior,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente por un superior", 0, 300, "FirmaSuperior", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},FirmaMancomunada,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente de forma mancomunado", 0, 320, "FirmaMancomunada", 112, 50))
            ' The twelfth part "Si" turns on MultiLine, and the length of 4000 allows a free-text
            ' comment.
            _fieldList.Add(String.Format("{0},{1},{2},ComentarioFirma,Texto,,{3},{4},No,0,No,Si,No,No,,E,Comentario de firma", 0, 340, "ComentarioFirma", 300, 4000))
            ' The X values split the layout into two columns, 0 and 480. Y sets the vertical
            ' position within each column.
            _fieldList.Add(String.Format("{0},{1},{2},Estatus,Numero,D,{3},{4},No,0,No,No,No,No,,E,Estatus del documento", 480, 180, "Estatus", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},Transferido,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue transferido", 0, 440, "Transferido", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},TransferidoA,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario al cual le fue tranferido el documento", 0, 480, "TransferidoA", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},TransferidoPor,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario el cual realizo la transferencia", 0, 500, "TransferidoPor", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},ComentarioTransferencia,Texto,,{3},{4},No,0,No,Si,No,No,,E,Comentario al transferir el documento", 0, 560, "ComentarioTransferencia", 300, 4000))
            _fieldList.Add(String.Format("{0},{1},{2},FechaTransferido,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha en la que se transfirio el documento", 0, 460, "FechaTransferido", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},TransferidoAGrupo,Texto,,{3},{4},No,0,No,No,No,No,,E,Grupo al cual se tranfirio el documento", 0, 520, "TransferidoAGrupo", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},AIniciales,Texto,,{3},{4},No,0,No,No,No,No,,E,Iniciales de usuario al cual se transfirio el documento", 0, 540, "AIniciales", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},Rechazado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue rechazado", 480, 0, "Rechazado", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},FechaRechazado,Fecha,,{3},{4},No,0,No,No,No,No,,E,Obtiene la fecha en la cual se rechazo el documento", 480, 20, "FechaRechazado", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},UsuarioRechazo,Texto,,{3},{4},No,0,No,No,No,No,,E,Obtiene el usuario que rechazo el documento", 480, 40, "UsuarioRechazo", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},InicialesRechazo,Texto,,{3},{4},No,0,No,No,No,No,,E,Obtiene la iniciales del usuario que rechazo el documento", 480, 60, "InicialesRechazo", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},ComentarioRechazo,Texto,,{3},{4},No,0,No,Si,No,No,,E,Obtiene el comentario al rechazar", 480, 80, "ComentarioRechazo", 300, 4000))
            _fieldList.Add(String.Format("{0},{1},{2},FechaEscalacion,Fecha,,{3},{4},No,0,No,No,No,No,,E,Obtiene la fecha en la cual se rechazo el documento se escalo", 480, 220, "FechaEscalacion", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},EscaladoA,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario al cual le fue escalado el documento", 480, 240, "EscaladoA", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},Supervisor,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue procesado por el supervisor", 480, 260, "Supervisor", 112, 50))
            _fieldList.Add(String.Format("{0},{1},{2},InfoDocumento,Texto,,{3},{4},No,0,No,Si,No,No,,E,Obtiene la informacion del documento procesado", 480, 280, "InfoDocumento", 300, 4000))
            _fieldList.Add(String.Format("{0},{1},{2},TransferidoAEstacion,Texto,,{3},{4},No,0,No,Si,No,No,,E,Estacion ala cual se transfirio el documento", 480, 300, "TransferidoAEstacion", 112, 50))

            Dim _tmp_collection As New CLS_Template_Field_Collection
            ' Tab order follows list order, starting at 0, so reordering the rows changes the tab
            ' sequence.
            Dim _tabIndex As Double = 0
            For Each _item As String In _fieldList
                Dim _field As New LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields
                ' The split uses a plain comma with no quoting, so no part may contain a comma. A
                ' comma in the documentation text would cut it short at index 16 and shift nothing
                ' else, while a comma in an earlier part would shift every later index.
                Dim _temp() As String = _item.Split(","c)
                _field.Coord_X = CInt(_temp(0))
                _field.Coord_Y = CInt(_temp(1))
                _field.FieldName = _temp(2)
                _field.Description = _temp(3)
                _field.TabIndex = CInt(_tabIndex)
                _field.Documentation = _temp(16)
                ' Maps the spec type words to the uppercase type codes. A word not listed leaves
                ' FieldType unset.
                Select Case _temp(4)
                    Case "Texto"
                        _field.FieldType = "TEXTO"
                    Case "Clave"
                        _field.FieldType = "CLAVE"
                    Case "Numero"
                        _field.FieldType = "NUMERO"
                        ' Only numeric fields get a Letter. Every other type leaves it unset even
                        ' if the part has a value.
                        _field.Letter = _temp(5)
                    Case "Fecha"
                        _field.FieldType = "FECHA"
                    Case "Archivo"
                        _field.FieldType = "ARCHIVO"
                    Case "SINO"
                        _field.FieldType = "SINO"
                End Select
                _field.Width = CInt(_temp(6))
                ' A length of "0" means no length, so the property keeps its default instead of
                ' being set to 0.
                If _temp(7) <> "0" Then _field.Length = CInt(_temp(7))
                ' Only the exact text "Si" gives True. Any other text, such as "No" or an empty
                ' part, gives False, and the same holds for the flags below.
                _field.isMandatory = If(_temp(8) = "Si", True, False)
                ' A base field of "0" also means none, and every row here uses 0.
                If _temp(9) <> "0" Then _field.BaseField = CInt(_temp(9))
                _field.Hide = If(_temp(10) = "Si", True, False)
                _field.MultiLine = If(_temp(11) = "Si", True, False)
                _field.Read_Only = If(_temp(12) = "Si", True, False)
                _field.IsEmail = If(_temp(13) = "Si", True, False)
                ' The default value is copied as raw text, so an empty part gives an empty string.
                _field.DefaultValue = _temp(14)
                ' Sections "E" and "D" both turn on ActualizaChecka. Any other value leaves both
                ' SectionType and ActualizaChecka unset. Every row here uses "E".
                If _temp(15) = "E" Then
                    _field.SectionType = "E"c
                    _field.ActualizaChecka = True
                ElseIf _temp(15) = "D" Then
                    _field.SectionType = "D"c
                    _field.ActualizaChecka = True
                End If
                ' The field is added before the tab counter goes up, so the first field gets
                ' TabIndex 0.
                _tmp_collection.Add(_field)
                _tabIndex += 1
            Next
            Return _tmp_collection
        End Function

#End Region

#Region "Books"

        ''' <summary>
        ''' Builds the book description for the module named by AssemblyName. The book name, the
        ''' template name and the field layout all come from this class.
        ''' </summary>
        Public Function GetBookStructure(AssemblyName As String) As LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_BookStructure
            Dim _Result As LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_BookStructure = Nothing
            Try
                Dim _Info As New LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.CLS_BookInfo
                ' The class's BookName serves as both the name and the description of the book.
                _Info.Description = BookName
                _Info.Name = BookName
                _Info.IsForModule = True
                _Info.ModuleName = AssemblyName
                ' The template name is fixed and does not depend on BookName.
                Dim _Template As New LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_Template("iCicloDocumentosPendientes")
                _Template.Description = "iCicloDocumentosPendientes"
                _Template.Fields = GetTemplateFieldCollection()
                ' TemplateVersion comes from another member of this partial class.
                _Template.Version = TemplateVersion
                _Result = New LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_BookStructure(AssemblyName, _Info, "Book para el registro de la clase iDocumentosPendientes", _Template)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetBookStructure : {0}", ex.Message))
            End Try
            ' The catch always throws, so when this line is reached, _Result holds the structure
            ' just built.
            Return _Result
        End Function

#End Region

    End Class

End Namespace
