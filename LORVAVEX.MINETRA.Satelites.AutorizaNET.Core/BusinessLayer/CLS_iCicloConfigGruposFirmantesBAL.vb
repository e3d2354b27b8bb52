' Gives callers access to the signatory-group configuration of cycles and stations, and describes
' that configuration as a book with a field template. Every data method passes its arguments to
' the single DAL object created in the constructor and returns the result unchanged. When a call
' fails, it throws a new Exception whose message is the class and method name followed by the
' original message. Save decides between insert and update from the entity's Id. GetBookStructure
' builds the template from GetTemplateFieldCollection and TemplateVersion, then wraps it with book
' information into a CLS_BookStructure.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace BusinessLayer
Public Class CLS_iCicloConfigGruposFirmantesBAL

    ''' <summary>
    ''' Used as the book name, the book description, the template name and the template description
    ''' in GetBookStructure.
    ''' </summary>
    Public Const BookName As String = "iCicloConfigGruposFirmantes" 'OPCIONAL, YA QUE SI NO ESPECIFICAMOS UN NOMBRE, TOMA EL DEL BOOK ESPECIFICADO EN EL TEMPLATE.
    ''' <summary>
    ''' Created once in New and shared by every method, so the connection string set through the
    ''' property applies to all later calls.
    ''' </summary>
    Private iConfigGruposFirmantesDAL As CLS_iCicloConfigGruposFirmantesDAL
    ''' <summary>
    ''' Grupo firmante inicializador del ciclo.
    ''' </summary>
    Public Const ClaveGrupoInicioGenerico As String = "G000_INICIO"
    Public Const ClaveGrupoFinGenerico As String = "G000_FIN"
    ''' <summary>
    ''' Copied into the template's Version in GetBookStructure.
    ''' </summary>
    Public Const TemplateVersion As String = "1.0.0.0"

    ''' <summary>
    ''' The value is kept only on the DAL object, so reading it returns whatever the DAL holds; this
    ''' class keeps no copy.
    ''' </summary>
    Public Property ConnectionString As String
        Set(value As String)
            iConfigGruposFirmantesDAL.ConnectionString = value
        End Set
        Get
            Return iConfigGruposFirmantesDAL.ConnectionString
        End Get
    End Property

    Sub New()
        iConfigGruposFirmantesDAL = New CLS_iCicloConfigGruposFirmantesDAL
    End Sub

    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloConfigGruposFirmantesInfo
        Try
            Return iConfigGruposFirmantesDAL.GetEntityObject(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Overload resolution picks this version when the third argument is an Integer, and it returns
    ''' a list; the version with a String group key returns a single object.
    ''' </summary>
    Public Function GetEntityObject(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal Orden As Integer) As List(Of CLS_iCicloConfigGruposFirmantesInfo)
        Try
            Return iConfigGruposFirmantesDAL.GetEntityObject(ClaveCiclo, ClaveEstacion, Orden)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    Public Function GetEntityObject(ByVal ClaveCiclo As String, ByVal CLaveEstacion As String, ByVal ClaveGrupo As String) As CLS_iCicloConfigGruposFirmantesInfo
        Try
            Return iConfigGruposFirmantesDAL.GetEntityObject(ClaveCiclo, CLaveEstacion, ClaveGrupo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Takes the same keys as the single-object overload above but returns the DAL's DataTable
    ''' instead of an entity.
    ''' </summary>
    Public Function GetEntityObjectDatatable(ByVal ClaveCiclo As String, ByVal CLaveEstacion As String, ByVal ClaveGrupo As String) As DataTable
        Try
            Return iConfigGruposFirmantesDAL.GetEntityObjectDatatable(ClaveCiclo, CLaveEstacion, ClaveGrupo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.GetEntityObjectDatatable : {0}", ex.Message))
        End Try
    End Function

    Public Function GetOrdenEntregaByCycleAndStation(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String) As DataTable
        Try
            Return iConfigGruposFirmantesDAL.GetOrdenEntregaByCycleAndStation(ClaveCiclo, ClaveEstacion)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.GetOrdenEntregaByCycleAndStation : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Same as the two-key version, with an extra Orden argument passed through to the DAL.
    ''' </summary>
    Public Function GetOrdenEntregaByCycleAndStation(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, Orden As Integer) As DataTable
        Try
            Return iConfigGruposFirmantesDAL.GetOrdenEntregaByCycleAndStation(ClaveCiclo, ClaveEstacion, Orden)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.GetOrdenEntregaByCycleAndStation : {0}", ex.Message))
        End Try
    End Function

    Public Function GetSignatoryGroups(ByVal TipoEstacion As CLS_EnumInfo.TiposEstacion, ByVal ClaveEstacion As String) As DataTable
        Try
            Return iConfigGruposFirmantesDAL.GetSignatoryGroups(TipoEstacion, ClaveEstacion)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.GetSignatoryGroups: {0}", ex.Message))
        End Try
    End Function

    Public Function ListGroupsSignatories(ByVal ClaveEstacion As String, ByVal ClaveCiclo As String) As List(Of CLS_iCicloConfigGruposFirmantesInfo)
        Try
            Return iConfigGruposFirmantesDAL.ListGroupsSignatories(ClaveEstacion, ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.ListGroupsSignatories: {0}", ex.Message))
        End Try
    End Function

    Public Function ListGroupsSignatoriesTable(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String) As DataTable
        Try
            Return iConfigGruposFirmantesDAL.ListGroupsSignatoriesTable(ClaveCiclo, ClaveEstacion)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.ListGroupsSignatoriesTable: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns the record's Id in both cases: the value from Insert for a new record, or the
    ''' existing Id after an update.
    ''' </summary>
    Public Function Save(ByVal iConfigGruposFirmantesInfo As CLS_iCicloConfigGruposFirmantesInfo) As Integer
        Dim intReturn As Integer = 0
        Try
            ' A Nothing argument throws here, and the Catch below wraps that message again, so the
            ' caller sees it after the "Save:" prefix.
            If Not iConfigGruposFirmantesInfo Is Nothing Then
                With iConfigGruposFirmantesInfo
                    ' An Id of 0 marks a record not yet stored; any other value, negative ones
                    ' included, is treated as existing and updated.
                    If iConfigGruposFirmantesInfo.Id = 0 Then
                        intReturn = iConfigGruposFirmantesDAL.Insert(iConfigGruposFirmantesInfo)
                    Else
                        iConfigGruposFirmantesDAL.Update(iConfigGruposFirmantesInfo)
                        ' The With block makes .Id the same value tested above, so an update
                        ' reports back the Id it was given.
                        intReturn = .Id
                    End If
                End With
                Return intReturn
            Else
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.Save: {0}", ex.Message))
        End Try
    End Function

    Public Function Delete(ByVal Id As Integer) As Integer

        Try
            ' Returns whatever integer the DAL's Delete produces, with no check here on whether a
            ' row existed.
            Return iConfigGruposFirmantesDAL.Delete(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.Delete: {0}", ex.Message))
        End Try

    End Function

    Public Function ValidateStationKey(ByVal ClaveGrupo As String, ByVal ClaveEstacion As String, ByVal ClaveCiclo As String) As Boolean
        Try
            ' Argument order is group, station, cycle, which differs from the cycle-then-station
            ' order used by most other methods here.
            Return iConfigGruposFirmantesDAL.ValidateStationKey(ClaveGrupo, ClaveEstacion, ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.ValidateStationKey: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' DESCRIPCION: POPBLA LA COLLECCION DE CAMPOS PARA EL TEMPLATE DE ICONFIGCICLOGRUPOSFIRMANTES
    ''' FECHA: 15/FEBRERO/2019
    ''' </summary>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
        ' Each entry is one comma-separated line of exactly 17 values, read by position in the
        ' loop below; a comma inside any text, such as a description, would shift every later
        ' index.
        Dim lstFields As New List(Of String)
        ' Gives the tab order, so fields are tabbed through in the order they are added to
        ' lstFields, starting at 0.
        Dim I As Double = 0
        Dim TField As CLS_Template_Fields
        Dim TFieldCollection As New CLS_Template_Field_Collection
        ' For example, this entry expands to
        ' "0,20,ClaveGrupo,ClaveGrupo,Clave,,112,50,Si,0,...,,E,Clave de grupo firmante". That
        ' gives X 0, Y 20, width 112, length 50, a mandatory CLAVE field with an empty default,
        ' placed in the header section.
        lstFields.Add(String.Format("{0},{1},{2},ClaveGrupo,Clave,,{3},{4},Si,0,No,No,No,No,,E,Clave de grupo firmante", New Object() {0, 20, "ClaveGrupo", 112, 50}))
        lstFields.Add(String.Format("{0},{1},{2},ClaveCiclo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo al que pertenece", New Object() {0, 40, "ClaveCiclo", 112, 50}))
        lstFields.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de estacion al que pertenece", New Object() {0, 60, "ClaveEstacion", 112, 50}))
        lstFields.Add(String.Format("{0},{1},{2},Nombre,Texto,,{3},{4},No,0,No,No,No,No,,E,Nombre del grupo firmante", New Object() {0, 80, "Nombre", 112, 50}))
        ' The eleventh value (index 11) is "Si" only here, which makes Descripcion the one
        ' multiline field; it is also wider, at 300.
        lstFields.Add(String.Format("{0},{1},{2},Descripcion,Texto,,{3},{4},No,0,No,Si,No,No,,E,Descripcion del grupo firmante", New Object() {0, 100, "Descripcion", 300, 50}))
        ' "A" at index 5 is read only for the Numero type, where it becomes the field's Letter;
        ' for the other types that position stays empty and is ignored.
        lstFields.Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,A,{3},{4},Si,0,No,No,No,No,,E,Orden de entrega del documento a firmar", New Object() {0, 200, "OrdenEntrega", 112, 50}))

        For Each strField As String In lstFields
            TField = New CLS_Template_Fields
            ' The indexes used are 0 and 1 for coordinates, 2 for the name and 3 for the
            ' description, 4 for the type and 5 for the letter, 6 and 7 for width and length, 8 to
            ' 13 for the Si/No flags, 14 for the default, 15 for the section and 16 for the
            ' documentation.
            Dim vcampos() As String = strField.Split(","c)
            TField.Coord_X = vcampos(0)
            TField.Coord_Y = vcampos(1)
            TField.FieldName = vcampos(2)
            TField.Description = vcampos(3)
            TField.TabIndex = I
            I += 1
            TField.Documentation = vcampos(16)
            ' A type text that matches no Case leaves FieldType unset on the new field.
            Select Case vcampos(4)
                Case "Texto"
                    TField.FieldType = "TEXTO"
                Case "Clave"
                    TField.FieldType = "CLAVE"
                Case "Numero"
                    TField.FieldType = "NUMERO"
                    TField.Letter = vcampos(5)
                Case "Fecha"
                    TField.FieldType = "FECHA"
                Case "Archivo"
                    TField.FieldType = "ARCHIVO"
                Case "SINO"
                    TField.FieldType = "SINO"
                    'Modificar conforme se van agregando nuevos tipos
            End Select
            TField.Width = vcampos(6)
            ' "0" here means no length, so Length keeps its default instead of being set to zero.
            If vcampos(7) <> "0" Then
                TField.Length = vcampos(7)
            End If
            TField.isMandatory = If(vcampos(8) = "Si", True, False)
            ' "0" in the base-field position means no base field; every entry above uses "0", so
            ' BaseField is never set by this list.
            If vcampos(9) <> "0" Then
                TField.BaseField = vcampos(9)
            End If
            TField.Hide = If(vcampos(10) = "Si", True, False)
            TField.MultiLine = If(vcampos(11) = "Si", True, False)
            TField.Read_Only = If(vcampos(12) = "Si", True, False)
            TField.IsEmail = If(vcampos(13) = "Si", True, False)
            TField.DefaultValue = vcampos(14)
            ' Only "E" (header) and "D" (details) set a section and ActualizaChecka; any other
            ' letter leaves both at their defaults.
            If vcampos(15) = "E" Then
                TField.SectionType = CLS_Template_Fields.TIPO_SECCION.ENCABEZADO
                TField.ActualizaChecka = True
            ElseIf vcampos(15) = "D" Then
                TField.SectionType = CLS_Template_Fields.TIPO_SECCION.DETALLES
                TField.ActualizaChecka = True
            End If
            TFieldCollection.Add(TField)
        Next

        Return TFieldCollection

    End Function

    ''' <summary>
    ''' DESCRIPCION: DEFINICIÓN DEL LA ESTRUCTURA DEL BOOK
    ''' FECHA: 20/SEPTIEMBRE/2017
    ''' </summary>
    ''' <param name="AssemblyName"></param>
    Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
        '@ 20/SEPT/2017
        '@ CREACION DE BookEstructure
        Dim objBookStructure As CLS_BookStructure = Nothing
        Try
            '-------------------------------------------------
            'Preparando el objeto CLS_BookInfo, ya que a esta clase
            'en el momento de yo llamar el BookStructure le paso los datos del book
            'como si fuera un objeto Template.
            Dim objBookInformation As New CLS_BookInfo
            ' The book's name and description both come from BookName, and IsForModule with
            ' ModuleName ties the book to the assembly that asks for it.
            objBookInformation.Description = BookName
            objBookInformation.Name = BookName
            objBookInformation.IsForModule = True
            objBookInformation.ModuleName = AssemblyName
            '-------------------------------------------------
            'Creando el template.
            Dim objTemplate As New CLS_Template(BookName)
            'PARA PODER CREAR EL TEMPLATE GLOBAL, DEFINIMOS LA CONSTANTE template.
            'completamos la información del Template.
            objTemplate.Description = BookName
            ' The fields are rebuilt on each call, so every structure gets its own field
            ' collection.
            objTemplate.Fields = GetTemplateFieldCollection()
            objTemplate.Version = TemplateVersion
            '-------------------------------------------------
            'sí, aquí si verás los datos del libro como si fuera un objeto Template.
            objBookStructure = New CLS_BookStructure(AssemblyName, objBookInformation, "Book para el registro de la clase iConfigGruposFirmantes", objTemplate)
        Catch ex As Exception
            ' On failure nothing is returned, because the wrapped exception replaces the result.
            Throw New Exception(String.Format("CLS_iCicloConfigGruposFirmantesBAL.GetBookStructure: {0}", ex.Message))
        End Try
        ' Reached only after the Try succeeded, so the structure built above is returned rather
        ' than the initial Nothing.
        Return objBookStructure
    End Function

End Class
End Namespace
