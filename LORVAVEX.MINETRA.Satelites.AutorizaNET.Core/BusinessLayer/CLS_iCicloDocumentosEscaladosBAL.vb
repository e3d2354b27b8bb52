' Wraps a data-access object for escalated signing-cycle documents. It decides between insert and
' update, turns pending records into escalations and escalations into log entries, loads a table
' through a named report, and defines the eBook template for this record type. The constructor
' creates the data-access object, and the ConnectionString and BookName properties read and write
' straight through to it, so that object's settings are the class's only shared state. Each method
' that catches an exception rethrows a new one whose message is prefixed with the class and method
' name. GetBookStructure reads BookName, so that property should be set before calling it.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

Namespace BusinessLayer
Public Class CLS_iCicloDocumentosEscaladosBAL

    ' <summary>
    ' Atributos de Objeto de Acceso a Datos 
    ' <summary>
    Private iCicloDocumentosEscaladosDAL As CLS_iCicloDocumentosEscaladosDAL

    ''' <summary>
    ''' Becomes the Version of the template built in GetBookStructure.
    ''' </summary>
    Public Const TemplateVersion As String = "1.0.0.3"

    ''' <summary>
    ''' Has no storage of its own; reading or writing it goes to the data-access object created in
    ''' the constructor.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return iCicloDocumentosEscaladosDAL.ConnectionString
        End Get
        Set(value As String)
            iCicloDocumentosEscaladosDAL.ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Like ConnectionString, this delegates to the data-access object, and GetBookStructure uses
    ''' it as both the book's Name and Description. The Optional BookName parameters of the other
    ''' methods are separate values that hide this property inside those methods.
    ''' </summary>
    Public Property BookName() As String
        Get
            Return iCicloDocumentosEscaladosDAL.BookName
        End Get
        Set(value As String)
            iCicloDocumentosEscaladosDAL.BookName = value
        End Set
    End Property

    Public Sub New()
        ' Instanciar la capa de acceso a datos 
        iCicloDocumentosEscaladosDAL = New CLS_iCicloDocumentosEscaladosDAL()
    End Sub

    Public Function GetEntityObject(Id As Int32, Optional BookName As String = "") As CLS_iCicloDocumentosEscaladosInfo
        Try
            ' The optional BookName, empty by default, goes to the data layer unchanged, and the
            ' data layer decides what an empty name means.
            Return iCicloDocumentosEscaladosDAL.GetEntityObject(Id, BookName)
        Catch ex As Exception
            ' The new exception carries the original message behind the method prefix.
            Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Create-or-update, where an Id of 0 marks a new record. Example: an object with Id 0 is
    ''' inserted and the Id the data layer returns is given back, while an object with Id 42 is
    ''' updated and 42 is returned.
    ''' </summary>
    Public Function Save(iCicloDocumentosEscaladosInfo As CLS_iCicloDocumentosEscaladosInfo, Optional BookName As String = "") As Int32
        Dim NewId As Int32 = 0

        Try

            If Not iCicloDocumentosEscaladosInfo Is Nothing Then

                With iCicloDocumentosEscaladosInfo
                    If (iCicloDocumentosEscaladosInfo.Id = 0) Then
                        NewId = iCicloDocumentosEscaladosDAL.Insert(iCicloDocumentosEscaladosInfo, BookName)
                    Else
                        iCicloDocumentosEscaladosDAL.Update(iCicloDocumentosEscaladosInfo, BookName)
                        NewId = .Id
                    End If

                    Return NewId
                End With

            Else

                ' This throw is caught by the Catch below, so the caller sees this message behind
                ' the "CLS_iCicloDocumentosEscaladosBAL.Save: " prefix.
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")

            End If

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosBAL.Save: {0}", ex.Message))
        End Try

    End Function

    Public Function Delete(Id As Int32, Optional BookName As String = "") As Int32
        Try
            ' Returns the data layer's Delete result unchanged.
            Return iCicloDocumentosEscaladosDAL.Delete(Id, BookName)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosBAL.Delete: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds a new, unsaved escalation from a pending record. Its Id is 0, so Save will insert it.
    ''' The identity, delivery and viewing fields are copied, Estatus is set to the fixed value 15,
    ''' Finalizado to False, FechaEscalacion to now and EscaladoA to the given recipient. A Nothing
    ''' PendienteInfo fails inside the Try and is rethrown with this method's prefix.
    ''' </summary>
    Public Function ConvertToEntityObject(PendienteInfo As CLS_iCicloDocumentosPendientesInfo, EscalarA As String) As CLS_iCicloDocumentosEscaladosInfo
        Dim objEscalar As CLS_iCicloDocumentosEscaladosInfo

        Try
            ' Local time from DateTime.Now, taken once so every escalation built in this call
            ' shares it.
            Dim FechaSystem As DateTime = DateTime.Now

            objEscalar = New CLS_iCicloDocumentosEscaladosInfo With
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
                    .Estatus = 15,
                    .Finalizado = False,
                    .FechaEscalacion = FechaSystem,
                    .EscaladoA = EscalarA
                }
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosBAL.ConvertToEntityObject: {0}", ex.Message))
        End Try

        Return objEscalar
    End Function

    ''' <summary>
    ''' Copies an escalation into a log entity field by field, keeping its Estatus, escalation date
    ''' and recipient. Finalizado is always False here whatever the escalation holds, and no Id is
    ''' assigned.
    ''' </summary>
    Public Function ConvertEscalationToBitacora(PendienteInfo As CLS_iCicloDocumentosEscaladosInfo) As CLS_iCicloBitacoraInfo
        Try

            Dim BitacoraEntity As CLS_iCicloBitacoraInfo
            BitacoraEntity = New CLS_iCicloBitacoraInfo With
                {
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
                    .Estatus = PendienteInfo.Estatus,
                    .Finalizado = False,
                    .FechaEscalacion = PendienteInfo.FechaEscalacion,
                    .EscaladoA = PendienteInfo.EscaladoA
                }

            Return BitacoraEntity
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosBAL.ConvertEscalationToBitacora: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Looks up a report named "GetDocumentosEscalados_" followed by the cycle key, so ClaveCiclo
    ''' "C7" gives "GetDocumentosEscalados_C7". It then passes the key and that report's stored
    ''' procedure name to the data layer.
    ''' </summary>
    Public Function LoadDigitalDocumentsDE(ClaveCiclo As String) As DataTable
        Dim TableEscalados As DataTable

        Try
            Dim objReportBAL As New CLS_ReportBAL
            Dim objReport As CLS_ReportInfo

            objReport = objReportBAL.GetReport(String.Format("{0}{1}", "GetDocumentosEscalados_", ClaveCiclo))
            ' A missing report, or one whose Id is 0 or below, yields Nothing rather than an empty
            ' table, so callers must check for Nothing.
            If (objReport Is Nothing OrElse objReport.Id <= 0) Then
                Return Nothing
            End If

            TableEscalados = iCicloDocumentosEscaladosDAL.GetDocumentosEscalados(ClaveCiclo, objReport.StoredProcedure)

        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosBAL.LoadDigitalDocumentsDE: {0}", ex.Message))
        End Try

        ' Reached only after the data-layer call succeeded, since every failure above throws, so
        ' TableEscalados is assigned here.
        Return TableEscalados
    End Function

    ''' <summary>
    ''' Builds the eBook field list from the comma-separated definitions below, read by position in
    ''' the order given in the header comment. No part before the documentation may contain a comma,
    ''' or every later index shifts, and a comma inside the documentation cuts it short at index 16.
    ''' </summary>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
        'Serie de propiedades que nos sirven para crear la estructura del eBook
        Dim Template_Definition As New List(Of String)
        'Coord_X, Coord_Y, FieldName, Description, Type, Letra, Width, Length, Mandatory, BaseField, Hide, MultiLine, ReadOnly, IsEmail, DefaultValue, SectionType, Documentation
        Template_Definition.Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento", 0, 0, "Iniciales", 112, 50))
        ' Fields are stacked 20 units apart, with Y running from 0 to 260, all at X 0 with width
        ' 112 and length 50. The numeric fields carry the letters A to D in definition order.
        Template_Definition.Add(String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas", 0, 20, "BookId", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},DocumentoId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado", 0, 40, "DocumentoId", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento", 0, 60, "ClaveCicloEstacion", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del grupo al que pertenece el usuario", 0, 80, "ClaveGrupo", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,C,{3},{4},No,0,No,No,No,No,,E,Orden de entrega del documento", 0, 100, "OrdenEntrega", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de la estacion a la cual pertenece el ciclo", 0, 120, "ClaveEstacion", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},FechaEntrega,Fecha,,{3},{4},Si,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue entregado", 0, 140, "FechaEntrega", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},Visto,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar", 0, 160, "Visto", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},FechaVista,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto", 0, 180, "FechaVista", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},FechaEscalacion,Fecha,,{3},{4},No,0,No,No,No,No,,E,Obtiene la fecha en la cual se rechazo el documento se escalo", 0, 200, "FechaEscalacion", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},EscaladoA,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario al cual le fue escalado el documento", 0, 220, "EscaladoA", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},Estatus,Numero,D,{3},{4},No,0,No,No,No,No,,E,Estatus del documento", 0, 240, "Estatus", 112, 50))
        Template_Definition.Add(String.Format("{0},{1},{2},Finalizado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento a finalizado el ciclo", 0, 260, "Finalizado", 112, 50))

        Dim Template_Fields As New CLS_Template_Field_Collection
        ' Gives TabIndex 0 to 13 in definition order, so reordering the Add calls changes the tab
        ' order.
        Dim index As Double = 0

        'Recorremos cada elemento del TemplateDefinition
        For Each FieldDefinition As String In Template_Definition
            ' Worked example: the BookId definition splits into 0, 20, BookId, BookId, Numero, A,
            ' 112, 50, Si, 0, No, No, No, No, an empty default, E and its documentation. That
            ' yields type NUMERO, letter A, mandatory, no base field, visible, single line, not
            ' read-only, not email, an empty default and section E.
            Dim tf As New CLS_Template_Fields

            'Separamos el valor, en el indíce 16 se encuenta la documentación
            'de cada campo
            Dim FieldValues() As String = FieldDefinition.Split(CChar(","))

            'Asignamos los valores a las propiedades del CLS_Template_Fields
            tf.Coord_X = FieldValues(0)
            tf.Coord_Y = FieldValues(1)
            tf.FieldName = FieldValues(2)
            tf.Description = FieldValues(3)
            tf.TabIndex = index
            index += 1

            'Obtenemos la documentación de la propiedad
            tf.Documentation = FieldValues(16)

            'En el campo FieldType del CLS_Template_Fields es posible ingresar un valor del 
            'dominio del campo. Dichos valores son: Texto, Clave, Numero, Fecha, Archivo, SINO

            'Por tanto, si en el FieldValue en indice 4 viene alguno de esos valores, podremos
            'asignarle directamente el valor
            Select Case FieldValues(4)
                ' A type outside these six leaves FieldType unassigned, and the letter at index 5
                ' is read only for Numero.
                Case "Texto"
                    tf.FieldType = "TEXTO"
                Case "Clave"
                    tf.FieldType = "CLAVE"
                Case "Numero"
                    tf.FieldType = "NUMERO"
                    'En caso de que sea de tipo numérico, también se requiere el valor de la letra
                    tf.Letter = FieldValues(5)
                Case "Fecha"
                    tf.FieldType = "FECHA"
                Case "Archivo"
                    tf.FieldType = "ARCHIVO"
                Case "SINO"
                    tf.FieldType = "SINO"
            End Select

            'Asignamos el valor de Width
            tf.Width = FieldValues(6)

            'Verificamos si el tamaño es mayor a 0
            If FieldValues(7) <> "0" Then
                'Si el tamaño es superior a 0, entonces asignamos el valor a la propiedad
                tf.Length = FieldValues(7)
            End If

            'Analizamos si el campo requiere valor forzozo
            tf.isMandatory = If(FieldValues(8) = "Si", True, False)

            'Analizamos si es un campo base para los siguientes
            If FieldValues(9) <> "0" Then
                ' "0" means no base field, and every definition above uses "0", so this assignment
                ' does not run for the current list.
                tf.BaseField = FieldValues(9)
            End If

            'Analizamos si el campo se ocultará
            tf.Hide = If(FieldValues(10) = "Si", True, False)

            'Analizamos si el campo permite multilínea
            tf.MultiLine = If(FieldValues(11) = "Si", True, False)

            'Analizamos si el campo es de solo lectura
            tf.Read_Only = If(FieldValues(12) = "Si", True, False)

            'Analizamos si el campo permite almacenar un correo electrónico
            tf.IsEmail = If(FieldValues(13) = "Si", True, False)

            'Asignamos el valor por defecto
            tf.DefaultValue = FieldValues(14)

            ' Asignamos el tipo de seccion
            If FieldValues(15) = "E" Then
                ' Only E or D set the section and ActualizaChecka, and any other code leaves both
                ' unassigned. Every definition above uses E.
                tf.SectionType = "E"c
                tf.ActualizaChecka = True
            ElseIf FieldValues(15) = "D" Then
                tf.SectionType = "D"c
                tf.ActualizaChecka = True
            End If

            Template_Fields.Add(tf)
        Next

        Return Template_Fields
    End Function

    ''' <summary>
    ''' Assembles a module book whose Name and Description both come from the BookName property and
    ''' whose module is the given assembly. Its template, named "iCicloDocumentosEscalados", holds
    ''' the fields built above and TemplateVersion.
    ''' </summary>
    Public Function GetBookStructure(AssemblyName As String) As CLS_BookStructure
        Dim BookStructure As CLS_BookStructure = Nothing

        Try
            Dim BookInfo As New CLS_BookInfo With
                {
                    .Description = BookName,
                    .Name = BookName,
                    .IsForModule = True,
                    .ModuleName = AssemblyName
                }

            Dim Template As New CLS_Template("iCicloDocumentosEscalados") With
                {
                    .Description = "iCicloDocumentosEscalados",
                    .Fields = GetTemplateFieldCollection(),
                    .Version = TemplateVersion
                }

            BookStructure = New CLS_BookStructure(AssemblyName, BookInfo, "Book para el registro de la clase iCicloDocumentosEscalados", Template)

        Catch ex As Exception

            Throw New Exception(String.Format("CLS_iCicloDocumentosEscaladosBAL.GetBookStructure : {0}", ex.Message))

        End Try

        ' When this line is reached the structure has been built, because any failure above throws
        ' instead of leaving Nothing.
        Return BookStructure
    End Function

End Class
End Namespace
