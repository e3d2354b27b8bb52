' Wraps a data-access object for signing-user configuration records and describes the matching
' book and template. Every data method forwards to the one data-access instance built in the
' constructor. Any error is rethrown as a new Exception whose message is the class and method name
' followed by the original message text. The connection string is read from and written to that
' data-access instance, so it must be set through the property before data calls. GetBookStructure
' pairs book settings with a template whose fields GetTemplateFieldCollection parses from
' comma-separated definition strings.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects


Namespace BusinessLayer
Public Class CLS_iCicloConfigUsuariosFirmantesBAL
    ''' <summary>
    ''' Used as the book name, the book description and the template name, so all three stay
    ''' identical.
    ''' </summary>
    Public Const BookName As String = "iCicloConfigUsuariosFirmantes"
    ''' <summary>
    ''' Created in Sub New and used by every data method; the ConnectionString property reads and
    ''' writes this object.
    ''' </summary>
    Private iConfigUsuariosFirmantesDAL As CLS_iCicloConfigUsuariosFirmantesDAL
    Public Const ClaveUsuarioInicioGenerico As String = "U000_INICIO"
    Public Const ClaveUsuarioFinGenerico As String = "U000_FIN"

    ''' <summary>
    ''' Copied into the template's Version by GetBookStructure.
    ''' </summary>
    Public Const TemplateVersion As String = "1.0.0.0"
    ''' <summary>
    ''' The value is kept on the data-access object rather than in this class.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return iConfigUsuariosFirmantesDAL.ConnectionString
        End Get
        Set(ByVal value As String)
            iConfigUsuariosFirmantesDAL.ConnectionString = value
        End Set
    End Property

    Sub New()
        iConfigUsuariosFirmantesDAL = New CLS_iCicloConfigUsuariosFirmantesDAL()
    End Sub
    ''' <summary>
    ''' On failure the new exception has a message such as
    ''' "CLS_iCicloConfigUsuariosFirmantesBAL.GetEntityObject : &lt;original message&gt;", and only
    ''' the message text is carried over.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloConfigUsuariosFirmantesInfo
        Try
            Return iConfigUsuariosFirmantesDAL.GetEntityObject(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Passes the whole group list to the data layer in a single call.
    ''' </summary>
    Public Function SigningUsersList(ByVal Grupos As List(Of CLS_iCicloConfigGruposFirmantesInfo)) As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
        Try
            Return iConfigUsuariosFirmantesDAL.SigningUsersList(Grupos)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.SigningUsersList: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns whatever integer the data layer's DeleteByGroup gives back.
    ''' </summary>
    Public Function DeleteByGroup(ByVal ClaveGrupo As String) As Integer
        Try
            Return iConfigUsuariosFirmantesDAL.DeleteByGroup(ClaveGrupo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.DeleteByGroup: {0}", ex.Message))
        End Try
    End Function
    Public Function SigningUsersListbyGroup(ByVal Grupo As CLS_iCicloConfigGruposFirmantesInfo) As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
        Try
            Return iConfigUsuariosFirmantesDAL.SigningUsersListbyGroup(Grupo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.SigningUsersListbyGroup: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Looks up by cycle, station, group and user initials; the overload further down takes an
    ''' internal order and a station type instead.
    ''' </summary>
    Public Function SigningUsersDatatablebyGroup(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal Iniciales As String) As DataTable
        Try
            Return iConfigUsuariosFirmantesDAL.SigningUsersDatatablebyGroup(ClaveCiclo, ClaveEstacion, ClaveGrupo, Iniciales)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.SigningUsersDatatablebyGroup: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' An Id of 0 marks a new record: Insert's return value becomes the result. Any other Id is
    ''' updated in place and returned unchanged, so Save on a record with Id 15 returns 15.
    ''' </summary>
    Public Function Save(ByVal iConfigUsuariosFirmantesInfo As CLS_iCicloConfigUsuariosFirmantesInfo) As Integer
        Dim CurrentId As Integer = 0

        Try
            If Not iConfigUsuariosFirmantesInfo Is Nothing Then

                With iConfigUsuariosFirmantesInfo

                    If iConfigUsuariosFirmantesInfo.Id = 0 Then
                        CurrentId = iConfigUsuariosFirmantesDAL.Insert(iConfigUsuariosFirmantesInfo)
                    Else
                        iConfigUsuariosFirmantesDAL.Update(iConfigUsuariosFirmantesInfo)
                        CurrentId = .Id
                    End If

                    Return CurrentId

                End With

            Else
                ' This throw is caught by the Catch below, so the caller sees
                ' "CLS_iCicloConfigUsuariosFirmantesBAL.Save: No recibí el parámetro correcto para
                ' guardar los datos."
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.Save: {0}", ex.Message))
        End Try
    End Function

    Public Function Delete(ByVal Id As Integer) As Integer
        Try
            Return iConfigUsuariosFirmantesDAL.Delete(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.Delete: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Looks up a single record by the four keys instead of by Id.
    ''' </summary>
    Public Function GetEntityObject(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal Iniciales As String) As CLS_iCicloConfigUsuariosFirmantesInfo
        Try
            Return iConfigUsuariosFirmantesDAL.GetEntityObject(ClaveCiclo, ClaveEstacion, ClaveGrupo, Iniciales)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Overload that looks up by internal delivery order and station type instead of by user
    ''' initials.
    ''' </summary>
    Public Function SigningUsersDatatablebyGroup(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal OrdenInterno As Integer, ByVal TipoEstacion As CLS_EnumInfo.TiposEstacion) As DataTable
        Try
            Return iConfigUsuariosFirmantesDAL.SigningUsersDatatablebyGroup(ClaveCiclo, ClaveEstacion, ClaveGrupo, OrdenInterno, TipoEstacion)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.SigningUsersDatatablebyGroup : {0}", ex.Message))
        End Try
    End Function
#Region " BOOK ASPECTS "
    ''' <summary>
    ''' Each definition string is split on commas into positions 0 to 16: X, Y, field name,
    ''' description, type, letter, width, length, mandatory flag, base field, hide, multiline,
    ''' read-only, email, default value, section and documentation.
    ''' </summary>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
        Dim colFields As New List(Of String)
        Dim field As String

        'Campo(s) que auxilian al Filtro
        colFields.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de grupo firmante", 0, 0, "ClaveGrupo", 112, 50))
        ' Expands to "0,20,ClaveCiclo,ClaveCiclo,Texto,,112,50,Si,…": X 0, Y 20, width 112, length
        ' 50, mandatory. Y rises by 20 per field.
        colFields.Add(String.Format("{0},{1},{2},ClaveCiclo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del ciclo perteneciente", 0, 20, "ClaveCiclo", 112, 50))

        colFields.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de la estacion perteneciente", 0, 40, "ClaveEstacion", 112, 50))

        ' A Numero field also carries a letter in position 5 ("A" here); the parser reads it only
        ' for that type.
        colFields.Add(String.Format("{0},{1},{2},IdUsuario,Numero,A,{3},{4},No,0,No,No,No,No,,E,Id de usuario", 0, 60, "IdUsuario", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales de usuario", 0, 80, "Iniciales", 112, 50))
        colFields.Add(String.Format("{0},{1},{2},UsuarioGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Nombre de usuario", 0, 100, "UsuarioGrupo", 112, 50))
        ' The description here contains spaces, while the field name is OrdenEntregaInterno.
        colFields.Add(String.Format("{0},{1},{2},Orden Entrega Interno,Numero,B,{3},{4},No,0,No,No,No,No,,E,Orden de entrega de documento por usuario (Mancomunada)", 0, 120, "OrdenEntregaInterno", 112, 50))

        Dim fieldCol As New CLS_Template_Field_Collection()
        ' TabIndex follows list order, so the seven fields get 0 through 6.
        Dim Order As Double = 0

        For Each field In colFields
            Dim ItemDefinition As New CLS_Template_Fields()

            ' The documentation text sits at position 16, so a comma inside it would split it and
            ' only the part before the comma would be kept.
            Dim itemFieldDefinition() As String = field.Split(","c)

            ItemDefinition.Coord_X = CType(itemFieldDefinition(0), Integer)
            ItemDefinition.Coord_Y = CType(itemFieldDefinition(1), Integer)

            ItemDefinition.FieldName = itemFieldDefinition(2)
            ItemDefinition.Description = itemFieldDefinition(3)

            ItemDefinition.TabIndex = CInt(Order)
            Order += 1

            ItemDefinition.Documentation = itemFieldDefinition(16)

            ' A type not listed here leaves FieldType unset.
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

            ' "0" means no length, which leaves Length at its default.
            If itemFieldDefinition(7) <> "0" Then
                ItemDefinition.Length = CType(itemFieldDefinition(7), Integer)
            End If

            ' Only the exact text "Si" gives 1; any other value gives 0. The same holds for the
            ' four flags below.
            ItemDefinition.isMandatory = If(itemFieldDefinition(8) = "Si", 1, 0)

            If itemFieldDefinition(9) <> "0" Then
                ItemDefinition.BaseField = CType(itemFieldDefinition(9), Integer)
            End If

            ItemDefinition.Hide = If(itemFieldDefinition(10) = "Si", 1, 0)
            ItemDefinition.MultiLine = If(itemFieldDefinition(11) = "Si", 1, 0)
            ItemDefinition.Read_Only = If(itemFieldDefinition(12) = "Si", 1, 0)
            ItemDefinition.IsEmail = If(itemFieldDefinition(13) = "Si", 1, 0)
            ItemDefinition.DefaultValue = itemFieldDefinition(14)

            ' Only "E" or "D" sets the section and ActualizaChecka; any other value leaves both at
            ' their defaults.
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
    ''' AssemblyName is both the book's module name and the first argument of the structure.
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
            Dim TemplateInfo As New CLS_Template(BookName)
            TemplateInfo.Description = BookName
            TemplateInfo.Fields = GetTemplateFieldCollection()
            TemplateInfo.Version = TemplateVersion

            bsBook = New CLS_BookStructure(AssemblyName, Book, "Book para el registro de la clase iConfigUsuariosFirmantes", TemplateInfo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigUsuariosFirmantesBAL.GetBookStructure: {0}", ex.Message))
        End Try
        ' This line is reached only when the Try block completes, so the returned value is the
        ' constructed structure.
        Return bsBook
    End Function
#End Region

End Class
End Namespace
