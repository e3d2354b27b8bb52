' Business logic for digital-document status records, built on one data-access object that each
' instance creates itself. The connection string, reads, saves, deletes and status checks are all
' passed through to that object. Save inserts or updates depending on the record's Id, and
' DefaultStatus goes through the status enumeration and saves each value that ValidateStatus
' rejects, together with a color number taken from the matching color enumeration name.
' GetBookStructure combines the book name, the field template from GetTemplateFieldCollection and
' TemplateVersion into an eBook book structure.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace BusinessLayer
#Region "Info"
    ' -------------------------------------------------------------------------------------------------- '
    ' CLS_EstatusDocumentosDigitalesBAL
    '
    ' Método de negocios para el manejo de la entidad OPR_EstatusDocumentosDigitales
    '
    ' -------------------------------------------------------------------------------------------------- '
#End Region

    Public Class CLS_EstatusDocumentosDigitalesBAL
#Region "Constantes"
        ''' <summary>
        ''' Libro de la plantilla
        ''' </summary>
        Public Const BookName As String = "EstatusDocumentosDigitales"
#End Region


#Region "Dependency DAL"
        ''' <summary>
        ''' Each instance owns its own data-access object, so a connection string set on one
        ''' instance does not carry over to another.
        ''' </summary>
        Private EstatusDocumentosDigitalesDAL As New CLS_EstatusDocumentosDigitalesDAL
        Public Const TemplateVersion As String = "1.0.0.0"

        ''' <summary>
        ''' Holds no value of its own: both get and set go straight to the data-access object.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return EstatusDocumentosDigitalesDAL.ConnectionString
            End Get
            Set(ByVal Value As String)
                EstatusDocumentosDigitalesDAL.ConnectionString = Value
            End Set
        End Property
#End Region

#Region "Metodos Generador"
        Public Function GetEntityObject(ByVal Id As Int32) As CLS_EstatusDocumentosDigitalesInfo
            Try
                Return EstatusDocumentosDigitalesDAL.GetEntityObject(Id)

            Catch ex As Exception
                ' Only the inner message is kept, prefixed with the class and method name, so
                ' callers lose the original exception type and stack trace.
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesBAL.GetEntityObject : {0}", ex.Message))
            End Try


        End Function

        ''' <summary>
        ''' Guarda la Información de CLS_EstatusDocumentosDigitalesInfo en la base de datos
        ''' </summary>
        Public Function Save(ByVal EstatusDocumentosDigitalesInfo As CLS_EstatusDocumentosDigitalesInfo) As Int32

            Dim pId As Integer = 0
            Try

                If Not EstatusDocumentosDigitalesInfo Is Nothing Then

                    With EstatusDocumentosDigitalesInfo
                        ' An Id of zero marks a new record: the data layer's Insert result becomes
                        ' the returned Id, while an update returns the Id the record already had.
                        If EstatusDocumentosDigitalesInfo.Id = 0 Then
                            pId = EstatusDocumentosDigitalesDAL.Insert(EstatusDocumentosDigitalesInfo)
                        Else
                            EstatusDocumentosDigitalesDAL.Update(EstatusDocumentosDigitalesInfo)
                            pId = .Id
                        End If
                        Return pId
                    End With
                Else
                    ' A Nothing argument fails here, and the Catch below rewraps the error with
                    ' the Save prefix.
                    Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesBAL.Save: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Id As Int32) As Int32
            ' Passed straight through without the exception wrapping used by the other data
            ' methods.
            Return EstatusDocumentosDigitalesDAL.Delete(Id)
        End Function
#End Region

        Public Function ValidateStatus(Id_Estatus As Int16, Estatus As String) As Boolean
            Return EstatusDocumentosDigitalesDAL.ValidateStatus(Id_Estatus, Estatus)
        End Function

        Public Sub DefaultStatus()
            Try
                Dim myColor As String
                ' Each status value is checked against storage, and only the ones ValidateStatus
                ' rejects are created, so running this again does not re-save statuses the check
                ' accepts.
                For Each Tipo As CLS_EnumInfo.EstatusDocumentoDigital In System.Enum.GetValues(GetType(CLS_EnumInfo.EstatusDocumentoDigital))

                    If Not ValidateStatus(CShort(Tipo), Tipo.ToString()) Then
                        ' Looks up the color enumeration member whose integer equals the status
                        ' value, which links the two enumerations by numeric position. If no
                        ' member has that value, GetName returns Nothing and the Replace call
                        ' below throws, which the Catch rewraps.
                        myColor = System.Enum.GetName(GetType(CLS_EnumInfo.ColoresEstatus), CInt(Tipo))
                        ' Removes the C1_ to C16_ prefixes and then every remaining underscore, so
                        ' a hypothetical name C2_12_345 becomes 12345. C1_ cannot match inside
                        ' C11_ or C16_, because a digit comes between the 1 and the underscore.
                        myColor = myColor.Replace("C1_", "")
                        myColor = myColor.Replace("C2_", "").Replace("C3_", "").Replace("C4_", "")
                        myColor = myColor.Replace("C5_", "").Replace("C6_", "").Replace("C7_", "")
                        myColor = myColor.Replace("C8_", "").Replace("C9_", "").Replace("C10_", "")
                        myColor = myColor.Replace("C11_", "").Replace("C12_", "").Replace("C13_", "")
                        myColor = myColor.Replace("C14_", "").Replace("C15_", "").Replace("C16_", "")
                        myColor = myColor.Replace("_", "")
                        Dim myInfoQ As New CLS_EstatusDocumentosDigitalesInfo
                        myInfoQ.ID_ESTATUS = CInt(Tipo)
                        myInfoQ.ESTATUS = Tipo.ToString()
                        ' The digits left after stripping are parsed and negated, so 12345 is
                        ' stored as -12345. Text that is not numeric makes CType throw.
                        myInfoQ.COLOR = CType(myColor, Integer) * (-1)
                        ' Save inserts here only if the new object's Id is zero. This code sets
                        ' ID_ESTATUS, not Id.
                        Save(myInfoQ)
                    End If
                Next
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesBAL.DefaultStatus: {0}", ex.Message))
            End Try
        End Sub

#Region "Template Fields"
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            Dim pFields As List(Of String) = New List(Of String)
            ' Each field is one comma-separated row: X, Y, field name, description, type, letter,
            ' width, length, mandatory, base field, hide, multiline, read-only, email, default
            ' value, section and color flag. Because the row is split on commas, no part may
            ' contain a comma. This row formats to
            ' 0,20,ID_ESTATUS,ID_ESTATUS,Numero,A,112,50,Si,0,No,No,No,No,,E,No.
            pFields.Add(String.Format("{0},{1},{2},ID_ESTATUS,Numero,A,{3},{4},Si,0,No,No,No,No,,E,No", 0, 20, "ID_ESTATUS", 112, 50))
            pFields.Add(String.Format("{0},{1},{2},ESTATUS,Clave,,{3},{4},Si,0,No,No,No,No,,E,No", 0, 40, "ESTATUS", 112, 50))
            ' The rows step Y from 20 to 40 to 60 so the fields stack vertically, and COLOR is the
            ' only row whose last flag turns on UseColor.
            pFields.Add(String.Format("{0},{1},{2},COLOR,Numero,B,{3},{4},Si,0,No,No,No,No,,E,Si", 0, 60, "COLOR", 112, 50))
            Dim pFieldList As CLS_Template_Field_Collection = New CLS_Template_Field_Collection
            Dim pTabIndex As Double = 0.0

            For Each pField As String In pFields
                Dim pTFC As New CLS_Template_Fields

                Dim pFD As String() = pField.Split(","c)
                pTFC.Coord_X = CInt(pFD(0))
                pTFC.Coord_Y = CInt(pFD(1))
                pTFC.FieldName = pFD(2)
                pTFC.Description = pFD(3)
                ' Tab order follows row order: 0, 1, 2.
                pTFC.TabIndex = CInt(pTabIndex)
                ' A type name not listed here leaves FieldType unset, and only the Numero type
                ' reads the letter from position 5.
                Select Case pFD(4)
                    Case "Texto"
                        pTFC.FieldType = "TEXTO"
                    Case "Clave"
                        pTFC.FieldType = "CLAVE"
                    Case "Numero"
                        pTFC.FieldType = "NUMERO"
                        pTFC.Letter = pFD(5)
                    Case "Fecha"
                        pTFC.FieldType = "FECHA"
                    Case "Archivo"
                        pTFC.FieldType = "ARCHIVO"
                    Case "SINO"
                        pTFC.FieldType = "SINO"
                End Select

                pTFC.Width = CInt(pFD(6))
                ' A zero length or base field leaves that property at its default instead of
                ' setting it to 0.
                If pFD(7) <> "0" Then
                    pTFC.Length = CInt(pFD(7))
                End If
                pTFC.isMandatory = If(pFD(8) = "Si", 1, 0) <> 0

                If pFD(9) <> "0" Then
                    pTFC.BaseField = CInt(pFD(9))
                End If
                pTFC.Hide = If(pFD(10) = "Si", 1, 0) <> 0
                pTFC.MultiLine = If(pFD(11) = "Si", 1, 0) <> 0
                pTFC.Read_Only = If(pFD(12) = "Si", 1, 0) <> 0
                pTFC.IsEmail = If(pFD(13) = "Si", 1, 0) <> 0
                ' Position 14 is empty in every row, so DefaultValue becomes an empty string.
                pTFC.DefaultValue = pFD(14)
                ' Sections E and D both set ActualizaChecka, and any other letter leaves both
                ' properties untouched.
                If pFD(15) = "E" Then
                    pTFC.SectionType = "E"c
                    pTFC.ActualizaChecka = True
                ElseIf pFD(15) = "D" Then
                    pTFC.SectionType = "D"c
                    pTFC.ActualizaChecka = True
                End If

                If pFD(16) = "Si" Then
                    pTFC.UseColor = True
                Else
                    pTFC.UseColor = False
                End If
                pFieldList.Add(pTFC)
                pTabIndex += 1
            Next

            Return pFieldList
        End Function
#End Region


        ''' <summary>
        ''' Obtiene la estructura de libros para la ENTIDAD de eBook
        ''' </summary>
        Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
            Dim pBookStructure As CLS_BookStructure = Nothing
            Try
                ' Declaro el objeto del libro'
                Dim pBook As New CLS_BookInfo()
                pBook.Description = BookName
                pBook.Name = BookName
                pBook.IsForModule = True
                ' The caller's assembly name appears both as the book's module name and as the
                ' first argument of the book structure.
                pBook.ModuleName = AssemblyName

                ' Declaro una Plantilla '
                Dim pTemplate As New CLS_Template(BookName)
                pTemplate.Description = BookName
                pTemplate.Fields = GetTemplateFieldCollection()
                ' The version comes from the TemplateVersion constant, so any change to the field
                ' rows above goes out under the same version unless that constant is changed too.
                pTemplate.Version = TemplateVersion

                pBookStructure = New CLS_BookStructure(AssemblyName, pBook, "Book para el registro de la clase EstatusDocumentosDigitales", pTemplate)

            Catch ex As Exception
                Throw New Exception(String.Format("CLS_EstatusDocumentosDigitalesBAL.GetBookStructure : {0}", ex.Message))
            End Try
            Return pBookStructure
        End Function


    End Class

End Namespace
