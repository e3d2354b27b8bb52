Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace BusinessLayer
#Region "Info"
    ' -------------------------------------------------------------------------------------------------- '
    ' CLS_iCicloFieldsBookDD_BAL
    '
    ' Método de negocios para el manejo de la entidad iCicloFieldsBookDD: campos del documento digital
    ' que forman el título de un documento en el buzón.
    ' -------------------------------------------------------------------------------------------------- '
#End Region

    ''' <summary>
    ''' Business wrapper over one CLS_iCicloFieldsBookDD_DAL instance. The data methods pass
    ''' straight to it, and the template methods describe the same book to eBook under
    ''' CLS_iCicloFieldsBookDD_DAL.BookName.
    ''' </summary>
    Public Class CLS_iCicloFieldsBookDD_BAL
#Region "Dependency DAL"
        ''' <summary>
        ''' The connection string is kept only on this DAL object, and the ConnectionString property
        ''' below has no storage of its own.
        ''' </summary>
        Private iCicloFieldsBookDD_DAL As New CLS_iCicloFieldsBookDD_DAL
        Public Const TemplateVersion As String = "1.0.0.0"

        Public Property ConnectionString() As String
            Get
                Return iCicloFieldsBookDD_DAL.ConnectionString
            End Get
            Set(ByVal Value As String)
                iCicloFieldsBookDD_DAL.ConnectionString = Value
            End Set
        End Property
#End Region

#Region "Metodos Generador"
        ''' <summary>
        ''' Guarda el campo: inserta cuando Id es 0, si no lo actualiza. Regresa su Id.
        ''' </summary>
        Public Function Save(ByVal FieldsBookDDInfo As CLS_iCIcloFieldsBookDD_Info) As Integer
            Try
                If FieldsBookDDInfo Is Nothing Then Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                If FieldsBookDDInfo.Id = 0 Then
                    ' Insert's return value is written back onto the passed object, so the
                    ' caller's instance carries the new Id and a second Save with it updates
                    ' instead of inserting.
                    FieldsBookDDInfo.Id = iCicloFieldsBookDD_DAL.Insert(FieldsBookDDInfo)
                Else
                    iCicloFieldsBookDD_DAL.Update(FieldsBookDDInfo)
                End If
                ' On update the Id passed in is returned unchanged.
                Return FieldsBookDDInfo.Id
            Catch ex As Exception
                ' Only the inner message is carried over, prefixed with the class and method name.
                ' The Nothing check above is wrapped the same way.
                Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_BAL.Save: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Id As Integer) As Integer
            ' There is no Try here, so DAL exceptions reach the caller without the class prefix,
            ' and the returned integer comes straight from the DAL.
            Return iCicloFieldsBookDD_DAL.Delete(Id)
        End Function

        ''' <summary>Campos del ciclo; Nothing cuando no tiene.</summary>
        Public Function GetListEntityObject(ByVal ClaveCiclo As String) As List(Of CLS_iCIcloFieldsBookDD_Info)
            Try
                Return iCicloFieldsBookDD_DAL.GetListEntityObject(ClaveCiclo)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_BAL.GetListEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>True cuando el campo del book tiene un solo valor en todos sus registros.</summary>
        Public Function ValidateContentUniqueField(ByVal Campo As String, ByVal BookId As Integer) As Boolean
            ' Also unwrapped: any exception passes through exactly as the DAL raised it.
            Return iCicloFieldsBookDD_DAL.ValidateContentUniqueField(Campo, BookId)
        End Function
#End Region

#Region "Template Fields"
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            ' Each string is one field, with its values in the order given by the comment below.
            ' The loop splits on commas, so no value may itself contain a comma.
            Dim pFields As New List(Of String)
            ' Posiciones: X, Y, campo, descripción, tipo, letra, ancho, longitud, obligatorio, campo
            ' base, oculto, multilínea, sólo lectura, email, valor por omisión, sección.
            pFields.Add("0,20,ClaveCiclo,ClaveCiclo,Clave,,112,50,Si,0,No,No,No,No,,E")
            pFields.Add("0,40,NombreBD,NombreBD,Texto,,112,50,Si,0,No,No,No,No,,E")
            pFields.Add("0,60,Descripcion,Descripcion,Texto,,112,500,No,0,No,No,No,No,,E")
            pFields.Add("0,80,Titulo,Titulo,SINO,,112,0,No,0,No,No,No,No,,E")
            Dim pFieldList As New CLS_Template_Field_Collection
            Dim pTabIndex As Integer = 0
            For Each pField As String In pFields
                Dim pFD As String() = pField.Split(","c)
                Dim pTFC As New CLS_Template_Fields
                pTFC.Coord_X = CInt(pFD(0))
                pTFC.Coord_Y = CInt(pFD(1))
                pTFC.FieldName = pFD(2)
                pTFC.Description = pFD(3)
                ' TabIndex follows list order, so ClaveCiclo is 0 and Titulo is 3. Reordering the
                ' Add calls changes the tab order.
                pTFC.TabIndex = pTabIndex
                ' Types are upper-cased, so Texto is stored as TEXTO and Clave as CLAVE.
                pTFC.FieldType = pFD(4).ToUpper()
                pTFC.Width = CInt(pFD(6))
                ' A length of "0" leaves Length at its default. Titulo keeps the default, while
                ' Descripcion gets 500.
                If pFD(7) <> "0" Then pTFC.Length = CInt(pFD(7))
                ' Only the exact text Si counts as yes. The values si and SI both give False, and
                ' the same rule holds for the flags below.
                pTFC.isMandatory = pFD(8) = "Si"
                pTFC.Hide = pFD(10) = "Si"
                pTFC.MultiLine = pFD(11) = "Si"
                pTFC.Read_Only = pFD(12) = "Si"
                pTFC.IsEmail = pFD(13) = "Si"
                pTFC.DefaultValue = pFD(14)
                ' CChar keeps the first character of the section text, which is E for every field
                ' here.
                pTFC.SectionType = CChar(pFD(15))
                pTFC.ActualizaChecka = True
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
            Try
                ' Name and Description both use the DAL's BookName, and AssemblyName ties the book
                ' to the calling module.
                Dim pBook As New CLS_BookInfo With {.Name = CLS_iCicloFieldsBookDD_DAL.BookName, .Description = CLS_iCicloFieldsBookDD_DAL.BookName, .IsForModule = True, .ModuleName = AssemblyName}
                Dim pTemplate As New CLS_Template(CLS_iCicloFieldsBookDD_DAL.BookName)
                pTemplate.Description = CLS_iCicloFieldsBookDD_DAL.BookName
                ' The template reuses the field list built above and is stamped with the class
                ' constant TemplateVersion.
                pTemplate.Fields = GetTemplateFieldCollection()
                pTemplate.Version = TemplateVersion
                Return New CLS_BookStructure(AssemblyName, pBook, "Book para el registro de los campos del documento digital de cada ciclo", pTemplate)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloFieldsBookDD_BAL.GetBookStructure : {0}", ex.Message))
            End Try
        End Function

    End Class

End Namespace
