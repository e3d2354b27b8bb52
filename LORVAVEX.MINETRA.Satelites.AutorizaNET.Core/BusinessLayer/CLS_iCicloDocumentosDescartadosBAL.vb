' Wraps CLS_iCicloDocumentosDescartadosDAL with error handling and describes the record layout as
' an eBook book structure. Reads, saves and deletes go to one private DAL instance created with
' the class. The ConnectionString property reads and writes that instance's value, which makes it
' the only state the members share. Save picks insert or update from the entity's Id.
' GetBookStructure builds book and template metadata and fills the template by calling
' GetTemplateFieldCollection, which parses a fixed list of comma-separated field definitions.
' GetEntityObject, Save and GetBookStructure rethrow failures as a new Exception whose message
' starts with the class and method name.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace BusinessLayer


    Public Class CLS_iCicloDocumentosDescartadosBAL
        ''' <summary>
        ''' Copied from the DAL's type-level BookName when the instance is created. GetBookStructure
        ''' uses it as both the book name and its description, so a caller can overwrite it before
        ''' that call.
        ''' </summary>
        Public BookName As String = CLS_iCicloDocumentosDescartadosDAL.BookName
        ''' <summary>
        ''' Created with each BAL instance and never replaced, so every data call of this instance
        ''' goes through the same DAL object and its connection string.
        ''' </summary>
        Private iCicloDocumentosDescartadosDAL As CLS_iCicloDocumentosDescartadosDAL = New CLS_iCicloDocumentosDescartadosDAL()
        ''' <summary>
        ''' Keeps no value of its own: get and set forward to the DAL instance, so the DAL sees
        ''' whatever was last set here.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return iCicloDocumentosDescartadosDAL.ConnectionString
            End Get
            Set(ByVal value As String)
                iCicloDocumentosDescartadosDAL.ConnectionString = value
            End Set
        End Property
        ''' <summary>
        ''' Stamped on the template as its Version by GetBookStructure.
        ''' </summary>
        Public Const TemplateVersion As String = "1.0.0.0"
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Returns whatever the DAL returns for this Id; only the error path is added here.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloDocumentosDescartadosInfo
            Try
                Return iCicloDocumentosDescartadosDAL.GetEntityObject(Id)
            Catch ex As Exception
                ' The prefix names the failing method. The message is written to the console and
                ' then carried into a new Exception, which keeps only the original's message text.
                Dim ExceptionMessage As String = String.Format("CLS_iCicloDocumentosDescartadosBAL.GetEntityObject : {0}", ex.Message)
                Console.WriteLine(ExceptionMessage)
                Throw New Exception(ExceptionMessage)
            End Try
        End Function

        ''' <summary>
        ''' Chooses the operation from the entity's Id. An Id of 0 means a new record, and the
        ''' result is the value returned by DAL Insert. Any other Id is updated and returned
        ''' unchanged, e.g. an entity with Id 15 is updated and Save returns 15.
        ''' </summary>
        Public Function Save(ByVal iCicloDocumentosDescartadosInfo As CLS_iCicloDocumentosDescartadosInfo) As Integer
            Dim returnValue As Integer = 0
            Try
                ' A missing entity is thrown inside the Try, so the caller sees it with the same
                ' "CLS_iCicloDocumentosDescartadosBAL.Save:" prefix as DAL failures.
                If iCicloDocumentosDescartadosInfo Is Nothing Then
                    Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                Else
                    With iCicloDocumentosDescartadosInfo
                        If iCicloDocumentosDescartadosInfo.Id = 0 Then
                            returnValue = iCicloDocumentosDescartadosDAL.Insert(iCicloDocumentosDescartadosInfo)
                        Else
                            iCicloDocumentosDescartadosDAL.Update(iCicloDocumentosDescartadosInfo)
                            returnValue = .Id
                        End If
                    End With
                    Return returnValue
                End If
            Catch ex As Exception
                ' Logged to the console before rethrowing, as in GetEntityObject.
                Dim ExceptionMessage As String = String.Format("CLS_iCicloDocumentosDescartadosBAL.Save: {0}", ex.Message)
                Console.WriteLine(ExceptionMessage)
                Throw New Exception(ExceptionMessage)
            End Try
        End Function
        ''' <summary>
        ''' Unlike the other data methods it has no Try block, so the DAL's return value and any
        ''' exception reach the caller unchanged.
        ''' </summary>
        Public Function Delete(ByVal Id As Integer) As Integer
            Return iCicloDocumentosDescartadosDAL.Delete(Id)
        End Function

        ''' <summary>
        ''' Builds one template field per definition string, in list order. Each string splits on
        ''' commas into 17 parts: indexes 0 to 15 follow the column comment below, and index 16 is
        ''' the documentation text. The placeholders fill in X ({0}), Y ({1}), the field name ({2}),
        ''' the width ({3}) and the length ({4}).
        ''' </summary>
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            Dim templateStructure As New List(Of String)
            ' Incremented once per definition, so TabIndex follows list order: UsuarioFirmante
            ' gets 0 and Estatus, the 23rd entry, gets 22.
            Dim tabIndex As Double = 0
            With templateStructure
                'X, Y, Nombre Campo, Descripcion, Tipo Campo, Letra, Ancho, longitud, Es Obligatorio, Campo Base INDEX, Oculto, Multilineal, Solo lectura, es email, valor default, tipo de check
                .Add(String.Format("{0},{1},{2},UsuarioFirmante,Texto,,{3},{4},Si,0,No,No,No,No,,E,Usuario que firmo el documento", 0, 20, "UsuarioFirmante", 112, 50))
                .Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento", 0, 40, "Iniciales", 112, 50))
                .Add(String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas", 0, 60, "BookId", 112, 50))
                .Add(String.Format("{0},{1},{2},DocumentoId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado", 0, 80, "DocumentoId", 112, 50))
                .Add(String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento", 0, 100, "ClaveCicloEstacion", 112, 50))
                .Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de estacion del ciclo de firmas", 0, 120, "ClaveEstacion", 112, 50))
                .Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del grupo firmante que firmo el documento", 0, 140, "ClaveGrupo", 112, 50))
                .Add(String.Format("{0},{1},{2},Visto,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar", 0, 160, "Visto", 112, 50))
                .Add(String.Format("{0},{1},{2},FechaVista,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto", 0, 180, "FechaVista", 112, 50))
                .Add(String.Format("{0},{1},{2},Firmado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado", 0, 200, "Firmado", 112, 50))
                .Add(String.Format("{0},{1},{2},FechaFirma,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue firmado", 0, 220, "FechaFirma", 112, 50))
                ' The only entry with a different size: width 300 and length 500 instead of 112
                ' and 50.
                .Add(String.Format("{0},{1},{2},FirmaEncriptada,Texto,,{3},{4},No,0,No,No,No,No,,E,Firma encriptada del documento", 0, 240, "FirmaEncriptada", 300, 500))
                .Add(String.Format("{0},{1},{2},FirmaSuperior,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente por un superior", 0, 260, "FirmaSuperior", 112, 50))
                .Add(String.Format("{0},{1},{2},FirmaMancomunada,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente de forma mancomunada", 0, 280, "FirmaMancomunada", 112, 50))
                .Add(String.Format("{0},{1},{2},Descartado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue descartado", 0, 300, "Descartado", 112, 50))
                .Add(String.Format("{0},{1},{2},FechaDescartado,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue descartado", 0, 320, "FechaDescartado", 112, 50))
                .Add(String.Format("{0},{1},{2},Devolvolucion,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue devuelto", 0, 340, "Devolvolucion", 112, 50))
                .Add(String.Format("{0},{1},{2},FechaDevolucion,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue devuelto", 0, 360, "FechaDevolucion", 112, 50))
                .Add(String.Format("{0},{1},{2},Cancelado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si la firma fue cancelada", 0, 380, "Cancelado", 112, 50))
                .Add(String.Format("{0},{1},{2},FechaCancelado,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual la firma fue cancelada", 0, 400, "FechaCancelado", 112, 50))
                .Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,C,{3},{4},No,0,No,No,No,No,,E,Orden de entrega del documento", 0, 420, "OrdenEntrega", 112, 50))
                .Add(String.Format("{0},{1},{2},Finalizado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya finalizo el ciclo el documento", 0, 440, "Finalizado", 112, 50))
                .Add(String.Format("{0},{1},{2},Estatus,Numero,D,{3},{4},No,0,No,No,No,No,,E,Permite saber el estatus del documento digital", 0, 460, "Estatus", 112, 50))
            End With
            Dim fieldStructureCollection As CLS_Template_Field_Collection = New CLS_Template_Field_Collection()
            For Each singleField As String In templateStructure
                Dim tmpField As CLS_Template_Fields = New CLS_Template_Fields()
                ' No part may contain a comma of its own. An extra comma shifts every later index,
                ' and any text after index 16 is dropped from the documentation.
                Dim splitField() As String = singleField.Split(","c)
                tmpField.Coord_X = CInt(splitField(0))
                tmpField.Coord_Y = CInt(splitField(1))
                tmpField.FieldName = splitField(2)
                tmpField.Description = splitField(3)
                tmpField.TabIndex = CInt(tabIndex)
                tabIndex += 1
                tmpField.Documentation = splitField(16)
                ' Maps the Spanish type names to upper-case field types. Only Numero also copies
                ' the letter at index 5 (A, B, C or D in this list). A type not listed leaves
                ' FieldType unset.
                Select Case splitField(4)
                    Case "Texto"
                        tmpField.FieldType = "TEXTO"
                    Case "Clave"
                        tmpField.FieldType = "CLAVE"
                    Case "Numero"
                        tmpField.FieldType = "NUMERO"
                        tmpField.Letter = splitField(5)
                    Case "Fecha"
                        tmpField.FieldType = "FECHA"
                    Case "Archivo"
                        tmpField.FieldType = "ARCHIVO"
                    Case "SINO"
                        tmpField.FieldType = "SINO"
                End Select
                tmpField.Width = CInt(splitField(6))
                ' A length of "0" leaves Length at its default. Every entry here gives 50 or 500,
                ' so Length is set each time.
                If splitField(7) <> "0" Then tmpField.Length = CInt(splitField(7))
                ' Flags compare against "Si" exactly, so any other text, including "si" or an
                ' empty part, gives False.
                tmpField.isMandatory = If(splitField(8) = "Si", True, False)
                ' Every entry here has 0 as the base field index, so BaseField is never assigned.
                If splitField(9) <> "0" Then tmpField.BaseField = CInt(splitField(9))
                tmpField.Hide = If(splitField(10) = "Si", True, False)
                tmpField.MultiLine = If(splitField(11) = "Si", True, False)
                tmpField.Read_Only = If(splitField(12) = "Si", True, False)
                tmpField.IsEmail = If(splitField(13) = "Si", True, False)
                tmpField.DefaultValue = splitField(14)
                ' Only "E" or "D" set SectionType and turn on ActualizaChecka, and every entry
                ' here uses "E". Any other value leaves both untouched.
                If splitField(15) = "E" Then
                    tmpField.SectionType = "E"c
                    tmpField.ActualizaChecka = True
                ElseIf splitField(15) = "D" Then
                    tmpField.SectionType = "D"c
                    tmpField.ActualizaChecka = True
                End If
                fieldStructureCollection.Add(tmpField)
            Next

            Return fieldStructureCollection
        End Function
        ''' <summary>
        ''' Assembles the module's book description. It pairs a book named by BookName and tied to
        ''' AssemblyName with a template named iCicloDocumentosDescartados, which carries the parsed
        ''' fields and TemplateVersion.
        ''' </summary>
        Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
            Dim bookStructure As CLS_BookStructure = Nothing
            Try
                Dim tempBook As New CLS_BookInfo
                tempBook.Description = BookName
                tempBook.Name = BookName
                tempBook.IsForModule = True
                tempBook.ModuleName = AssemblyName
                Dim templateInfo As New CLS_Template("iCicloDocumentosDescartados")
                templateInfo.Description = "iCicloDocumentosDescartados"
                templateInfo.Fields = GetTemplateFieldCollection()
                templateInfo.Version = TemplateVersion
                bookStructure = New CLS_BookStructure(AssemblyName, tempBook, "Book para el registro de la clase iCicloDocumentosDescartados", templateInfo)
            Catch ex As Exception
                ' Failures are rethrown with this prefix, including CInt conversion errors raised
                ' inside GetTemplateFieldCollection. Without a failure, the assigned structure is
                ' returned.
                Throw New Exception(String.Format("CLS_iCicloDocumentosDescartadosBAL.GetBookStructure : {0}", ex.Message))
            End Try
            Return bookStructure
        End Function
    End Class
End Namespace
