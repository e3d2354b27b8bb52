' Wraps a data-access object for cancelled signing-document records and describes the matching
' book and template. Save, Delete and GetEntityObject forward to the one data-access instance
' built in the constructor, and any error is rethrown as a new Exception whose message is the
' class and method name followed by the original message. The connection string is stored on that
' data-access instance. GetBookStructure takes the book name from the data layer's BookName, but
' it names the template with its own literal text. The template fields come from comma-separated
' definitions that GetTemplateFieldCollection parses.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects


Namespace BusinessLayer
Public Class CLS_iCicloDocumentosCanceladosBAL
    ''' <summary>
    ''' An instance field, not a constant, filled from the data layer's BookName when the object is
    ''' created. It names only the book; the template uses a literal.
    ''' </summary>
    Public BookName As String = CLS_iCicloDocumentosCanceladosDAL.BookName
    ''' <summary>
    ''' Created in Sub New; every data method and the ConnectionString property go through it.
    ''' </summary>
    Private iDocumentosCanceladosDAL As CLS_iCicloDocumentosCanceladosDAL
    Public Const TemplateVersion As String = "1.0.0.0"
    ''' <summary>
    ''' Reads and writes the data-access object's value, with no copy kept here.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return iDocumentosCanceladosDAL.ConnectionString
        End Get
        Set(ByVal value As String)
            iDocumentosCanceladosDAL.ConnectionString = value
        End Set
    End Property

    Sub New()
        iDocumentosCanceladosDAL = New CLS_iCicloDocumentosCanceladosDAL()
    End Sub
    ''' <summary>
    ''' On failure only the original message text survives, with the class and method name put in
    ''' front of it.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloDocumentosCanceladosInfo
        Try
            Return iDocumentosCanceladosDAL.GetEntityObject(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' An Id of 0 means insert, and the data layer's returned Id is the result. Otherwise the
    ''' record is updated and its own Id is returned; an Id of 42 returns 42.
    ''' </summary>
    Public Function Save(ByVal iDocumentosCanceladosInfo As CLS_iCicloDocumentosCanceladosInfo) As Integer
        Dim CurrentId As Integer = 0

        Try
            If Not iDocumentosCanceladosInfo Is Nothing Then

                With iDocumentosCanceladosInfo

                    If iDocumentosCanceladosInfo.Id = 0 Then
                        CurrentId = iDocumentosCanceladosDAL.Insert(iDocumentosCanceladosInfo)
                    Else
                        iDocumentosCanceladosDAL.Update(iDocumentosCanceladosInfo)
                        CurrentId = .Id
                    End If

                    Return CurrentId

                End With

            Else
                ' Caught by the Catch below, so the final message starts with
                ' "CLS_iCicloDocumentosCanceladosBAL.Save: ".
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosBAL.Save: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns whatever integer the data layer's Delete gives back.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer) As Integer
        Try
            Return iDocumentosCanceladosDAL.Delete(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosBAL.Delete: {0}", ex.Message))
        End Try
    End Function

#Region " BOOK ASPECTS "
    ''' <summary>
    ''' Each definition is split into 17 comma-separated positions: coordinates, name, description,
    ''' type, letter, width, length, flags, default, section and documentation, in the same order
    ''' the loop reads them.
    ''' </summary>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
        Dim colFields As New List(Of String)
        Dim field As String

        'Campo(s) que auxilian al Filtro
        colFields.Add(String.Format("{0},{1},{2},UsuarioFirmante,Texto,,{3},{4},Si,0,No,No,No,No,,E,Usuario que firmo el documento", 0, 20, "UsuarioFirmante", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento", 0, 40, "Iniciales", 112, 50))
        ' Numeric fields take the letters A, B, C and D in order: BookId, DocumentoId,
        ' OrdenEntrega and Estatus.
        colFields.Add(String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas", 0, 60, "BookId", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},DocumentoId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado", 0, 80, "DocumentoId", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento", 0, 100, "ClaveCicloEstacion", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de estacion del ciclo de firmas", 0, 120, "ClaveEstacion", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del grupo firmante que firmo el documento", 0, 140, "ClaveGrupo", 112, 50))
        ' SINO fields such as this one are not mandatory; only the first five fields carry "Si" in
        ' the mandatory position.
        colFields.Add(String.Format("{0},{1},{2},Visto,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar", 0, 160, "Visto", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},FechaVista,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto", 0, 180, "FechaVista", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},Firmado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado", 0, 200, "Firmado", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},FechaFirma,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue firmado", 0, 220, "FechaFirma", 112, 50))
        ' The only field with a larger size: width 300 and length 500, against 112 and 50 for the
        ' rest.
        colFields.Add(String.Format("{0},{1},{2},FirmaEncriptada,Texto,,{3},{4},No,0,No,No,No,No,,E,Firma encriptada del documento", 0, 240, "FirmaEncriptada", 300, 500))
        colFields.Add(String.Format("{0},{1},{2},FirmaSuperior,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente por un superior", 0, 260, "FirmaSuperior", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},FirmaMancomunada,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente de forma mancomunada", 0, 280, "FirmaMancomunada", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},Descartado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue descartado", 0, 300, "Descartado", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},FechaDescartado,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue descartado", 0, 320, "FechaDescartado", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},Devolvolucion,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue devuelto", 0, 340, "Devolvolucion", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},FechaDevolucion,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue devuelto", 0, 360, "FechaDevolucion", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},Cancelado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si la firma fue cancelada", 0, 380, "Cancelado", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},FechaCancelado,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual la firma fue cancelada", 0, 400, "FechaCancelado", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,C,{3},{4},No,0,No,No,No,No,,E,Orden de entrega del documento", 0, 420, "OrdenEntrega", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},Finalizado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya finalizo el ciclo el documento", 0, 440, "Finalizado", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},Estatus,Numero,D,{3},{4},No,0,No,No,No,No,,E,Permite saber el estatus del documento digital", 0, 460, "Estatus", 112, 50))


        Dim fieldCol As New CLS_Template_Field_Collection()
        ' TabIndex follows list order, so the 23 fields get 0 through 22.
        Dim Order As Double = 0

        For Each field In colFields
            Dim ItemDefinition As New CLS_Template_Fields()

            ' Documentation is position 16; a comma inside its text would cut it short.
            Dim itemFieldDefinition() As String = field.Split(","c)

            ItemDefinition.Coord_X = CType(itemFieldDefinition(0), Integer)
            ItemDefinition.Coord_Y = CType(itemFieldDefinition(1), Integer)

            ItemDefinition.FieldName = itemFieldDefinition(2)
            ItemDefinition.Description = itemFieldDefinition(3)

            ItemDefinition.TabIndex = CInt(Order)
            Order += 1

            ItemDefinition.Documentation = itemFieldDefinition(16)

            ' Only these six type names are mapped; anything else leaves FieldType unset, and only
            ' Numero reads the letter.
            Select Case itemFieldDefinition(4)
                Case "Texto"
                    ItemDefinition.FieldType = "TEXTO"
                Case "Clave"
                    ItemDefinition.FieldType = "CLAVE"
                Case "Numero"
                    ItemDefinition.FieldType = "NUMERO"
                    ItemDefinition.Letter = itemFieldDefinition(5)
                Case "Fecha"
                    ItemDefinition.FieldType = "FECHA"
                Case "Archivo"
                    ItemDefinition.FieldType = "ARCHIVO"
                Case "SINO"
                    ItemDefinition.FieldType = "SINO"
            End Select

            ItemDefinition.Width = CType(itemFieldDefinition(6), Integer)

            ' Length and BaseField are assigned only when their text is not "0".
            If itemFieldDefinition(7) <> "0" Then
                ItemDefinition.Length = CType(itemFieldDefinition(7), Integer)
            End If

            ' Flags are 1 only for the exact text "Si".
            ItemDefinition.isMandatory = If(itemFieldDefinition(8) = "Si", 1, 0)

            If itemFieldDefinition(9) <> "0" Then
                ItemDefinition.BaseField = CType(itemFieldDefinition(9), Integer)
            End If

            ItemDefinition.Hide = If(itemFieldDefinition(10) = "Si", 1, 0)
            ItemDefinition.MultiLine = If(itemFieldDefinition(11) = "Si", 1, 0)
            ItemDefinition.Read_Only = If(itemFieldDefinition(12) = "Si", 1, 0)
            ItemDefinition.IsEmail = If(itemFieldDefinition(13) = "Si", 1, 0)
            ItemDefinition.DefaultValue = itemFieldDefinition(14)

            ' Sections other than "E" or "D" leave SectionType and ActualizaChecka untouched.
            If itemFieldDefinition(15) = "E" Then
                ItemDefinition.SectionType = "E"c
                ItemDefinition.ActualizaChecka = True
            ElseIf itemFieldDefinition(15) = "D" Then
                ItemDefinition.SectionType = "D"c
                ItemDefinition.ActualizaChecka = True
            End If
            fieldCol.Add(ItemDefinition)
        Next
        Return fieldCol
    End Function

    ''' <summary>
    ''' The book takes its name from BookName, so a caller that changes that public field changes
    ''' the book name too.
    ''' </summary>
    Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure

        Dim bsBook As CLS_BookStructure = Nothing

        Try
            Dim Book As New CLS_BookInfo
            'Definiciones del Book
            Book.Description = BookName
            Book.Name = BookName
            Book.IsForModule = True
            Book.ModuleName = AssemblyName

            'Definiciones del Template
            Dim TemplateInfo As New CLS_Template("iCicloDocumentosCancelados")
            TemplateInfo.Description = "iCicloDocumentosCancelados"
            TemplateInfo.Fields = GetTemplateFieldCollection()
            TemplateInfo.Version = TemplateVersion

            bsBook = New CLS_BookStructure(AssemblyName, Book, "Book para el registro de la clase iDocumentosCancelados", TemplateInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosCanceladosBAL.GetBookStructure : {0}", ex.Message))
        End Try
        ' Reached only if the Try completed without error, so a built structure is returned.
        Return bsBook

    End Function
#End Region

End Class
End Namespace
