' Forwards every record operation for station processes in a cycle to one data-access object, and
' adds the form-template metadata used to build an eBOOK. The constructor creates that data-access
' object. The connection string is stored only on it, and every data method reaches the database
' through it. Any error is rethrown as a new exception whose message starts with the class and
' method name, followed by the original message. ConvertDatasetStationProcess gets empty header
' and detail tables from the data layer, fills them from entity lists and links them.
' GetBookStructure wraps the field list parsed by GetTemplateFieldCollection into a book
' description.
Option Explicit On
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace BusinessLayer

    Public Class CLS_iCicloProcesosEstacionesBAL
#Region "Propiedades y Constantes"
        ''' <summary>
        ''' Nombre del Libro Asociado
        ''' </summary>
        Public Const BookName As String = "iCicloProcesosEstaciones"
        ''' <summary>
        ''' Variable que almacena la referencia a la instancia de la clase de acceso a datos
        ''' </summary>
        ''' <remarks></remarks>
        Private iCicloProcesosEstacionesDAL As CLS_iCicloProcesosEstacionesDAL
        ''' <summary>
        ''' Indica la versión del componente
        ''' </summary>
        Public Const TemplateVersion As String = "1.0.0.0"

        ''' <summary>
        ''' Propiedad para saber o establecer la ConnectionString que se utilizará para tener acceso a datos
        ''' </summary>
        ''' <value>Cadena de conexión en formato de texto.</value>
        ''' <returns>Cadena de conexión en formato de texto.</returns>
        Public Property ConnectionString() As String
            Get
                ' The value is read from and written to the data-access object, so changing it
                ' here changes the connection that every later data call uses.
                Return iCicloProcesosEstacionesDAL.ConnectionString
            End Get
            Set(ByVal value As String)
                iCicloProcesosEstacionesDAL.ConnectionString = value
            End Set
        End Property
#End Region

#Region "Constructores"
        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' The data-access object is created before any other member can run, so the
            ' ConnectionString property and all data methods always have a target.
            iCicloProcesosEstacionesDAL = New CLS_iCicloProcesosEstacionesDAL
        End Sub
#End Region

        ''' <summary>
        ''' Obtiene un objeto de la clase CLS_iCicloProcesosEstacionesInfo
        ''' </summary>
        ''' <param name="Id">Id de la entidad</param>
        ''' <returns>Objeto de la clase CLS_iCicloProcesosEstacionesInfo</returns>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloProcesosEstacionesInfo
            Try
                ' Lookup is done entirely by the data layer; this method only changes how an error
                ' message reads.
                Return iCicloProcesosEstacionesDAL.GetEntityObject(Id)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.GetEntityObject : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Sirve para guardar los datos en un objeto de la clase CLS_iCicloProcesosEstacionesInfo
        ''' </summary>
        ''' <param name="iCicloProcesosEstacionesInfo">Objeto que será guardado</param>
        ''' <returns>Identificador del objeto que se almacenó</returns>
        Public Function Save(ByVal iCicloProcesosEstacionesInfo As CLS_iCicloProcesosEstacionesInfo) As Integer
            Dim Result As Integer = 0
            Try
                ' A Nothing argument raises an exception here, which the Catch below wraps again,
                ' so the caller sees "CLS_iCicloProcesosEstacionesBAL.Save: No recibí el parámetro
                ' correcto...".
                If iCicloProcesosEstacionesInfo IsNot Nothing Then
                    ' This is a second name for the same object, not a copy, so the Id read after
                    ' Update is the argument's own Id.
                    Dim ActualiCicloProcesosEstacionesInfo As CLS_iCicloProcesosEstacionesInfo = iCicloProcesosEstacionesInfo
                    ' Id 0 marks a record not yet stored: Insert is used and its return value
                    ' becomes the result. Any other Id is updated in place and echoed back, e.g.
                    ' Id 15 calls Update and returns 15.
                    If iCicloProcesosEstacionesInfo.Id = 0 Then
                        Result = iCicloProcesosEstacionesDAL.Insert(iCicloProcesosEstacionesInfo)
                    Else
                        iCicloProcesosEstacionesDAL.Update(iCicloProcesosEstacionesInfo)
                        Result = ActualiCicloProcesosEstacionesInfo.Id
                    End If
                    Return Result
                Else
                    Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.Save: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Sirve para eliminar los datos de la entidad
        ''' </summary>
        ''' <param name="Id">Id de la entidad</param>
        ''' <returns>Devuelve el número de filas afectadas</returns>
        Public Function Delete(ByVal Id As Integer) As Integer
            Try
                ' The returned count comes straight from the data layer.
                Return iCicloProcesosEstacionesDAL.Delete(Id)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.Delete: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Toma una lista de entidades y la convierte en un dataset de dos tablas (encabezado y detalle)
        ''' </summary>
        ''' <param name="ListaProcessInfo">Lista de entidades que se van a convertir</param>
        ''' <returns>Dataset resultante</returns>
        Public Function ConvertDatasetStationProcess(ByVal ListaProcessInfo As List(Of CLS_iCicloProcesosEstacionesInfo)) As DataSet
            Try
                Dim datasetOrder As New DataSet()
                ' The table the data layer returns for Id 0 supplies the header columns; its
                ' column names are then upper-cased in place.
                Dim OrderTable As DataTable = ConvertUpperCaseFields(Me.GetEntityObjectEnc(0))
                Dim OrderDetail As DataTable = ConvertUpperCaseFields(Me.GetEntityObjectDet(0))

                ' An empty list yields two tables with no added rows; a Nothing list makes For
                ' Each throw, and that error is wrapped by the Catch below.
                For Each ProcessInfo As CLS_iCicloProcesosEstacionesInfo In ListaProcessInfo
                    Dim drNew As DataRow = OrderTable.NewRow
                    ' DataRow lookup by column name ignores case when only one column matches, so
                    ' "Num_Doc" still finds the column renamed to "NUM_DOC".
                    drNew("Num_Doc") = ProcessInfo.Id
                    drNew("ClaveCiclo") = ProcessInfo.ClaveCiclo
                    drNew("ClaveEstacion") = ProcessInfo.ClaveEstacion
                    drNew("ClaveProceso") = ProcessInfo.ClaveProceso
                    drNew("Nombre") = ProcessInfo.Nombre
                    drNew("Autorizar") = ProcessInfo.Autorizar
                    drNew("ProcesoAutorizar") = ProcessInfo.ProcesoAutorizar
                    drNew("ParametrosAutorizar") = ProcessInfo.ParametrosAutorizar
                    drNew("Rechazar") = ProcessInfo.Rechazar
                    drNew("ProcesoRechazar") = ProcessInfo.ProcesoRechazar
                    drNew("ParametrosRechazado") = ProcessInfo.ParametrosRechazado
                    drNew("TipoProceso") = ProcessInfo.TipoProceso

                    OrderTable.Rows.Add(drNew)
                    ' Detail rows carry their own Id in Num_Doc, not the parent's, so they join a
                    ' header only when those two numbers are equal. A Nothing or empty Detail adds
                    ' no rows.
                    If ProcessInfo.Detalle IsNot Nothing AndAlso ProcessInfo.Detalle.Count > 0 Then
                        For Each processDetInfo As CLS_iCicloProcesosEstacionesDETInfo In ProcessInfo.Detalle
                            Dim drNewDet As DataRow = OrderDetail.NewRow
                            drNewDet("Num_Doc") = processDetInfo.Id
                            drNewDet("Campo") = processDetInfo.Campo
                            drNewDet("Parametro") = processDetInfo.Parametro
                            drNewDet("Autorizacion") = processDetInfo.Autorizacion
                            drNewDet("Rechazo") = processDetInfo.Rechazo

                            OrderDetail.Rows.Add(drNewDet)
                        Next
                    End If
                Next

                Dim MyDatSet As DataSet = New DataSet("Comp")
                OrderTable.TableName = "Encabezado"
                OrderDetail.TableName = "Detalle"
                MyDatSet.Tables.Add(OrderTable)
                MyDatSet.Tables.Add(OrderDetail)

                ' Passing False creates no unique or foreign-key constraints, so repeated header
                ' numbers and detail rows without a matching header are accepted; the relation
                ' only links rows whose NUM_DOC values are equal.
                Dim relacion As DataRelation = New DataRelation("DetProceso", OrderTable.Columns("NUM_DOC"), OrderDetail.Columns("NUM_DOC"), False)
                MyDatSet.Relations.Add(relacion)

                Return MyDatSet
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.ConvertDatasetStationProcess: {0}", ex.Message))
            End Try

        End Function
        ''' <summary>
        ''' Genera un datatable que servirá para capturar nuevas entidades (encabezado)
        ''' </summary>
        ''' <param name="Id">Identificador de la tabla</param>
        ''' <returns>DataTable generado</returns>
        ''' <remarks></remarks>
        Public Function GetEntityObjectEnc(ByVal Id As Integer) As DataTable
            Try
                ' The header table is built by the data layer; this wrapper only relabels errors.
                Return iCicloProcesosEstacionesDAL.GetEntityObjectEnc(Id)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.GetEntityObjectEnc : {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Genera un datatable que servirá para capturar nuevas entidades (detalle)
        ''' </summary>
        ''' <param name="Id">Identificador de la tabla</param>
        ''' <returns>DataTable generado</returns>
        ''' <remarks></remarks>
        Public Function GetEntityObjectDet(ByVal Id As Integer) As DataTable
            Try
                ' The detail table is built by the data layer; this wrapper only relabels errors.
                Return iCicloProcesosEstacionesDAL.GetEntityObjectDet(Id)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.GetEntityObjectDet: {0}", ex.Message))
            End Try
        End Function

        Public Function ValidateProcessKey(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveProceso As String) As Boolean
            Try
                ' The three keys are passed in order cycle, station, process, and what True means
                ' is decided entirely by the data layer.
                Return iCicloProcesosEstacionesDAL.ValidateProcessKey(ClaveCiclo, ClaveEstacion, ClaveProceso)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.ValidateProcessKey: {0}", ex.Message))
            End Try
        End Function

        Public Function GetListProcessObject(ByVal claveCiclo As String) As List(Of CLS_iCicloProcesosEstacionesInfo)
            Try
                ' All processes for one cycle key come back as entity objects built by the data
                ' layer.
                Return iCicloProcesosEstacionesDAL.GetListProcessObject(claveCiclo)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.GetListProcessObject2: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Toma todos los nombres de campos de los datatables y los convierte a mayúsculas
        ''' </summary>
        ''' <param name="dt">Datatable a convertir</param>
        ''' <returns>DataTable con nombres de campos en mayúsculas</returns>
        ''' <remarks></remarks>
        Public Function ConvertUpperCaseFields(ByVal dt As DataTable) As DataTable
            Try
                Dim dtReturn As DataTable = New DataTable()

                ' Columns are renamed on the table that was passed in, and that same table is
                ' returned, so the caller's table is changed too.
                For Each col As DataColumn In dt.Columns
                    col.ColumnName = col.ColumnName.ToUpper
                    col.Caption = col.Caption.ToUpper
                Next

                Return dt
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.ConvertUpperCaseFields: {0}", ex.Message))
            End Try
        End Function

        Public Function GetListProcessObjectByStation(ByVal claveCiclo As String, ByVal ClaveEstacion As String) As List(Of CLS_iCicloProcesosEstacionesInfo)
            Try
                ' Results are narrowed to one station within the cycle by the data layer.
                Return iCicloProcesosEstacionesDAL.GetListProcessObjectByStation(claveCiclo, ClaveEstacion)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.GetListProcessObject2: {0}", ex.Message))
            End Try
        End Function

        Public Function DeleteDetail(ByVal Id As Integer) As Integer
            Try
                ' Deletion of detail rows for the given Id is carried out by the data layer, which
                ' also supplies the returned count.
                Return iCicloProcesosEstacionesDAL.DeleteDetail(Id)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.DeleteDetail: {0}", ex.Message))
            End Try
        End Function


#Region "eBOOK Functions"
        ''' <summary>
        ''' Obtiene un listado con los campos que serán requeridos para la generación del tipo de Captura
        ''' </summary>
        ''' <returns>Colección de campos</returns>
        ''' <remarks></remarks>
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            ' Each entry is one comma-separated descriptor read by position: X, Y, field name,
            ' description, type, letter, width, length, mandatory, base field, hide, multiline,
            ' read-only, email, default, section. No value may contain a comma, or every later
            ' position would shift.
            Dim fields As New List(Of String)
            'Encabezado

            'ClaveCiclo()
            fields.Add(String.Format("{0},{1},{2},ClaveCiclo,Texto,,{3},{4},Si,0,No,No,No,No,,E,", 0, 0, "ClaveCiclo", 112, 50))
            'ClaveEstacion()
            fields.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,", 0, 20, "ClaveEstacion", 112, 50))
            'ClaveProceso()
            fields.Add(String.Format("{0},{1},{2},ClaveProceso,Clave,,{3},{4},Si,0,No,No,No,No,,E,", 0, 40, "ClaveProceso", 112, 50))
            'Nombre()
            fields.Add(String.Format("{0},{1},{2},Nombre,Texto,,{3},{4},Si,0,No,No,No,No,,E,", 0, 60, "Nombre", 112, 1000))
            'Autorizar()
            fields.Add(String.Format("{0},{1},{2},Autorizar,SINO,,{3},{4},No,0,No,No,No,No,,E,", 0, 80, "Autorizar", 112, 50))
            'ProcesoAutorizar()
            fields.Add(String.Format("{0},{1},{2},ProcesoAutorizar,Numero,A,{3},{4},No,0,No,No,No,No,,E,", 0, 100, "ProcesoAutorizar", 112, 50))
            'ParametrosAutorizar()
            fields.Add(String.Format("{0},{1},{2},ParametrosAutorizar,Texto,,{3},{4},No,0,No,No,No,No,,E,", 0, 120, "ParametrosAutorizar", 112, 4000))
            'Rechazar()
            fields.Add(String.Format("{0},{1},{2},Rechazar,SINO,,{3},{4},No,0,No,No,No,No,,E,", 0, 140, "Rechazar", 112, 50))
            'ProcesoRechazar()
            fields.Add(String.Format("{0},{1},{2},ProcesoRechazar,Numero,B,{3},{4},No,0,No,No,No,No,,E,", 0, 160, "ProcesoRechazar", 112, 50))
            'ParametrosRechazado()
            fields.Add(String.Format("{0},{1},{2},ParametrosRechazado,Texto,,{3},{4},No,0,No,No,No,No,,E,", 0, 180, "ParametrosRechazado", 112, 4000))
            'TipoProceso()
            fields.Add(String.Format("{0},{1},{2},TipoProceso,Numero,C,{3},{4},No,0,No,No,No,No,,E,", 0, 200, "TipoProceso", 112, 50))

            'Detalle
            fields.Add(String.Format("{0},{1},{2},Campo,Texto,,{3},{4},No,0,No,No,No,No,,D,", -1, -1, "Campo", 110, 50))
            ' Detail fields use -1 for both coordinates and section D instead of a grid position.
            fields.Add(String.Format("{0},{1},{2},Parametro,Texto,,{3},{4},No,0,No,No,No,No,,D,", -1, -1, "Parametro", 110, 50))
            ' Position 12 is empty and position 14 is "False", so Read_Only ends up False and
            ' DefaultValue holds the text "False".
            fields.Add(String.Format("{0},{1},{2},Autorizacion,SINO,,{3},{4},No,0,No,No,,No,False,D,", -1, -1, "Autorizacion", 110, 50))
            fields.Add(String.Format("{0},{1},{2},Rechazo,SINO,,{3},{4},No,0,No,No,,No,False,D,", -1, -1, "Rechazo", 110, 50))


            Dim collection As New CLS_Template_Field_Collection()
            Dim TabIndex As Double = 0
            ' Fields are processed in list order: the 11 header fields get TabIndex 0 to 10 and
            ' the 4 detail fields get 11 to 14.
            For Each item As String In fields
                Dim Template_Field As New CLS_Template_Fields
                ' The trailing comma adds an empty 17th element at index 16, which is never read.
                Dim templateAttributes() As String = item.Split(","c)
                Template_Field.Coord_X = CInt(templateAttributes(0))
                Template_Field.Coord_Y = CInt(templateAttributes(1))
                Template_Field.FieldName = templateAttributes(2)
                Template_Field.Description = templateAttributes(3)
                ' TabIndex rises by one per field, so it follows the list order.
                Template_Field.TabIndex = CInt(TabIndex)
                ' A type not listed leaves FieldType unset. Only Numero reads position 5, giving
                ' the letters A, B and C to ProcesoAutorizar, ProcesoRechazar and TipoProceso.
                Select Case templateAttributes(4)
                    Case "Texto"
                        Template_Field.FieldType = "TEXTO"
                    Case "Clave"
                        Template_Field.FieldType = "CLAVE"
                    Case "Numero"
                        Template_Field.FieldType = "NUMERO"
                        Template_Field.Letter = templateAttributes(5)
                    Case "Fecha"
                        Template_Field.FieldType = "FECHA"
                    Case "Archivo"
                        Template_Field.FieldType = "ARCHIVO"
                    Case "SINO"
                        Template_Field.FieldType = "SINO"
                End Select
                Template_Field.Width = CInt(templateAttributes(6))
                ' A length of "0" leaves Length at its default; here every field has a nonzero
                ' length, e.g. Nombre gets 1000 and the two parameter fields 4000.
                If templateAttributes(7) <> "0" Then
                    Template_Field.Length = CInt(templateAttributes(7))
                End If
                ' Only the exact text "Si" counts as yes; "No", an empty string or any other text
                ' gives False, and the same rule applies to the flags below.
                Template_Field.isMandatory = If(templateAttributes(8) = "Si", True, False)
                ' Every descriptor here has "0" in this position, so BaseField is never assigned
                ' by this list.
                If templateAttributes(9) <> "0" Then
                    Template_Field.BaseField = CInt(templateAttributes(9))
                End If
                Template_Field.Hide = If(templateAttributes(10) = "Si", True, False)
                Template_Field.MultiLine = If(templateAttributes(11) = "Si", True, False)
                Template_Field.Read_Only = If(templateAttributes(12) = "Si", True, False)
                Template_Field.IsEmail = If(templateAttributes(13) = "Si", True, False)
                Template_Field.DefaultValue = templateAttributes(14)

                ' Section "E" marks header fields and "D" detail fields; both set ActualizaChecka.
                ' Any other value leaves SectionType and ActualizaChecka untouched.
                If (templateAttributes(15) = "E") Then
                    Template_Field.SectionType = "E"c
                    Template_Field.ActualizaChecka = True
                ElseIf (templateAttributes(15) = "D") Then
                    Template_Field.SectionType = "D"c
                    Template_Field.ActualizaChecka = True
                End If
                collection.Add(Template_Field)
                TabIndex += 1
            Next

            Return collection
        End Function

        Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
            Dim Result As CLS_BookStructure = Nothing
            Try
                Dim Book_Info As New CLS_BookInfo()
                ' The constant book name serves as both name and description, and the book is tied
                ' to the caller's assembly as a module.
                Book_Info.Description = BookName
                Book_Info.Name = BookName
                Book_Info.IsForModule = True
                Book_Info.ModuleName = AssemblyName

                Dim default_Template As New CLS_Template(BookName)
                default_Template.Description = BookName
                ' The field collection is rebuilt from the descriptor list on every call, and the
                ' template carries the TemplateVersion constant.
                default_Template.Fields = Me.GetTemplateFieldCollection()
                default_Template.Version = TemplateVersion

                Result = New CLS_BookStructure(AssemblyName, Book_Info, "Book para el registro de la clase iCicloProcesosEstaciones", default_Template)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosEstacionesBAL.GetBookStructure : {0}", ex.Message))
            End Try
            ' Any failure above is rethrown, so reaching this line means the structure was built.
            Return Result
        End Function
#End Region

    End Class
End Namespace
