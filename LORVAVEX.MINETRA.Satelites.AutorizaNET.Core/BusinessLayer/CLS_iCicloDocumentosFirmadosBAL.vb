' Business layer for the signed-document records of a signing cycle. It creates one data-access
' object in its constructor and passes reads, saves, deletes and cycle closing to it, rethrowing
' any failure as a plain Exception whose message is the method name followed by the inner message.
' It also builds entities: ConvertToEntityObject turns a pending-document record into a signed
' one, and ConvertSignToBitacora copies a signed record into an audit record. GetBookStructure
' describes the backing book, with GetTemplateFieldCollection parsing a fixed list of
' comma-separated field specs into template fields.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Namespace BusinessLayer
  Public Class CLS_iCicloDocumentosFirmadosBAL

    ''' <summary>
    ''' Starts as the data layer's shared BookName. Because it is public it can be reassigned, and
    ''' GetBookStructure uses whatever value it holds as both the book name and the book
    ''' description.
    ''' </summary>
    Public BookName As String
    ''' <summary>
    ''' The single data-access object that every data method goes through. It is created in the
    ''' constructor, so ConnectionString and every data call depend on New having run.
    ''' </summary>
    Dim iDocumentosFirmadosDAL As CLS_iCicloDocumentosFirmadosDAL
    Public Const TemplateVersion As String = "1.0.0.4"
    ''' <summary>
    ''' Stores nothing of its own: reads and writes go straight to the data-access object's
    ''' ConnectionString, so setting it here changes the connection used by all later calls.
    ''' </summary>
    Public Property ConnectionString() As String
      Get
        Return iDocumentosFirmadosDAL.ConnectionString
      End Get
      Set(ByVal value As String)
        iDocumentosFirmadosDAL.ConnectionString = value
      End Set
    End Property

    Sub New()
      Me.BookName = CLS_iCicloDocumentosFirmadosDAL.BookName
      iDocumentosFirmadosDAL = New CLS_iCicloDocumentosFirmadosDAL
    End Sub

    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloDocumentosFirmadosInfo
      Try
        Return iDocumentosFirmadosDAL.GetEntityObject(Id)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.GetEntityObject : {0}", ex.Message))
      End Try
    End Function

    ''' <summary>
    ''' This overload declares no return type, so callers receive Object and must cast the value the
    ''' data layer returns.
    ''' </summary>
    Public Function GetEntityObject(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String,
                                  ByVal BookId As Integer, ByVal DocumentoId As Integer, ByVal Iniciales As String, ByVal Estado As CLS_EnumInfo.EstatusDocumentoDigital,
                                  Optional ByVal NewBookName As String = "")
      Try
        Return iDocumentosFirmadosDAL.GetEntityObject(ClaveCiclo, ClaveEstacion, ClaveGrupo, BookId, DocumentoId, Iniciales, Estado, NewBookName)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.GetEntityObject : {0}", ex.Message))
      End Try
    End Function

    ''' <summary>
    ''' NewBookName is passed through unchanged in this and the other data calls; its empty default
    ''' is handed to the data layer as is.
    ''' </summary>
    Public Function GetListEntityObjectDPSingle(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, Optional ByVal NewBookName As String = "") As DataTable
      Try
        Return iDocumentosFirmadosDAL.GetListEntityObjectDPSingle(ClaveCiclo, ClaveEstacion, NewBookName)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.GetListEntityObjectDPSingle : {0}", ex.Message))
      End Try
    End Function

    Public Function GetListEntityObjectDPByCyCleAndStation(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, Optional ByVal NewBookName As String = "") As List(Of CLS_iCicloDocumentosFirmadosInfo)
      Try
        Return iDocumentosFirmadosDAL.GetListEntityObjectDPByCyCleAndStation(ClaveCiclo, ClaveEstacion, NewBookName)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.GetListEntityObjectDPByCyCleAndStation : {0}", ex.Message))
      End Try
    End Function

    ''' <summary>
    ''' Chooses the operation by Id. An Id of 0 inserts and returns the new Id from the data layer;
    ''' any other Id, including a negative one, updates the record and returns that Id. A Nothing
    ''' argument raises an error that the catch rewraps, so the caller sees
    ''' "CLS_iCicloDocumentosFirmadosBAL.Save: " before the message.
    ''' </summary>
    Public Function Save(ByVal iDocumentosFirmadosInfo As CLS_iCicloDocumentosFirmadosInfo, Optional NewBookName As String = "") As Integer
      Dim RegresaId As Integer = 0
      Try
        If Not iDocumentosFirmadosInfo Is Nothing Then
          With iDocumentosFirmadosInfo
            If iDocumentosFirmadosInfo.Id = 0 Then
              RegresaId = iDocumentosFirmadosDAL.Insert(iDocumentosFirmadosInfo, NewBookName)
            Else
              iDocumentosFirmadosDAL.Update(iDocumentosFirmadosInfo, NewBookName)
              RegresaId = .Id
            End If
          End With
          Return RegresaId
        Else
          Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
        End If
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.Save: {0}", ex.Message))
      End Try

    End Function

    Public Function Delete(ByVal Id As Integer, Optional ByVal NewBookName As String = "") As Integer
      Try
        Return iDocumentosFirmadosDAL.Delete(Id, NewBookName)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.Delete: {0}", ex.Message))
      End Try
    End Function

    ''' <summary>
    ''' Looks up a report whose name is "GetDocumentosFirmados_" followed by the cycle key, so key
    ''' "C01" gives "GetDocumentosFirmados_C01". It then runs that report's stored procedure through
    ''' the data layer.
    ''' </summary>
    Public Function LoadDigitalDocumentsDF(ByVal ClaveCiclo As String) As DataTable
      Try
        Dim oReport As CLS_ReportInfo = (New CLS_ReportBAL).GetReport(String.Format("{0}{1}", "GetDocumentosFirmados_", ClaveCiclo))
        ' A missing report, or one with an Id of 0 or less, returns Nothing rather than an empty
        ' table, so callers must check for Nothing.
        If oReport Is Nothing OrElse oReport.Id <= 0 Then
          Return Nothing
        End If
        Return iDocumentosFirmadosDAL.GetDocumentosFirmados(ClaveCiclo, oReport.StoredProcedure)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.LoadDigitalDocumentsDF: {0}", ex.Message))
      End Try
    End Function

    ''' <summary>
    ''' Builds a signed record from a pending record, copying most fields. The three flag arguments
    ''' come from the caller, and Estatus is always set to Firmado whatever the pending status was.
    ''' A Nothing PendienteInfo fails on the first property read and is rewrapped by the catch.
    ''' </summary>
    Public Function ConvertToEntityObject(ByVal PendienteInfo As CLS_iCicloDocumentosPendientesInfo, ByVal Finalizado As Boolean, ByVal FirmaSuperior As Boolean, ByVal FirmaMancomunada As Boolean) As CLS_iCicloDocumentosFirmadosInfo
      Try
        Dim dFirma As Date = Date.Now
        Dim iDocumentosFirmadosInfo As New CLS_iCicloDocumentosFirmadosInfo()
        With iDocumentosFirmadosInfo
          .Iniciales = PendienteInfo.Iniciales
          .ClaveCicloEstacion = PendienteInfo.ClaveCicloEstacion
          .ClaveEstacion = PendienteInfo.ClaveEstacion
          .ClaveGrupo = PendienteInfo.ClaveGrupo
          .BookId = PendienteInfo.BookId
          .DocumentoId = PendienteInfo.DocumentoId
          .OrdenEntrega = PendienteInfo.OrdenEntrega
          .FechaEntrega = PendienteInfo.FechaEntrega
          .Firmado = PendienteInfo.Firmado
          ' A year before 1900 is treated as "not signed yet", for example Date.MinValue with year
          ' 1. Such a record gets the current time instead.
          If PendienteInfo.FechaFirma.Year < 1900 Then
            ' Formatting and reparsing drops the fractional seconds, so the stored time matches to
            ' the second the timestamp written into the encrypted signature below.
            .FechaFirma = CDate(dFirma.ToString("yyyy-MM-dd H:mm:ss"))
          Else
            .FechaFirma = PendienteInfo.FechaFirma
            ' dFirma follows the existing signing time, so a generated signature always embeds the
            ' same time that is stored in FechaFirma.
            dFirma = PendienteInfo.FechaFirma
          End If
          ' A signature is generated only when none exists; an existing one is kept as given.
          If String.IsNullOrEmpty(PendienteInfo.FirmaEncriptada) Then
            ' The plain text is the document id, initials, cycle-station key and timestamp joined
            ' by "|". Document 15, initials "ABC" and key "C1" give "15|ABC|C1|" followed by the
            ' time.
            .FirmaEncriptada = PROCNASA.BusinessLayer.CLS_Encryption.Encrypt(String.Format("{0}|{1}|{2}|{3}",
                                       PendienteInfo.DocumentoId,
                                       PendienteInfo.Iniciales,
                                       PendienteInfo.ClaveCicloEstacion,
                                       dFirma.ToString("yyyy-MM-dd H:mm:ss")))
          Else
            .FirmaEncriptada = PendienteInfo.FirmaEncriptada
          End If
          .FirmaMancomunada = FirmaMancomunada
          .FirmaSuperior = FirmaSuperior
          .ComentarioFirma = PendienteInfo.ComentarioFirma
          .Visto = PendienteInfo.Visto
          .FechaVista = PendienteInfo.FechaVista
          .Estatus = CLS_EnumInfo.EstatusDocumentoDigital.Firmado
          .Finalizado = Finalizado
        End With
        Return iDocumentosFirmadosInfo
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.ConvertToEntityObject: {0}", ex.Message))
      End Try
    End Function

    Public Function EndSignedDocumentCycle(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal DocumentoId As Integer, ByVal BookId As Integer, Optional NewBookName As String = "") As Integer
      Try
        Return iDocumentosFirmadosDAL.EndSignedDocumentCycle(ClaveCiclo, ClaveEstacion, ClaveGrupo, DocumentoId, BookId, NewBookName)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.EndDocumentCycle: {0}", ex.Message))
      End Try
    End Function

    ''' <summary>
    ''' Callers typically pass the record produced by ConvertToEntityObject, so the audit entry
    ''' repeats its status, flags and signature.
    ''' </summary>
    Public Function ConvertSignToBitacora(ByVal FirmaInfo As CLS_iCicloDocumentosFirmadosInfo) As CLS_iCicloBitacoraInfo
      Try
        ' The audit record copies the signature one to one and takes FechaAccion from FechaFirma.
        ' A null FirmaInfo ends in the catch, which names the method and the error.
        Return New CLS_iCicloBitacoraInfo With {
        .Iniciales = FirmaInfo.Iniciales,
        .ClaveCicloEstacion = FirmaInfo.ClaveCicloEstacion,
        .ClaveEstacion = FirmaInfo.ClaveEstacion,
        .ClaveGrupo = FirmaInfo.ClaveGrupo,
        .BookId = FirmaInfo.BookId,
        .DocumentoId = FirmaInfo.DocumentoId,
        .OrdenEntrega = FirmaInfo.OrdenEntrega,
        .FechaEntrega = FirmaInfo.FechaEntrega,
        .Firmado = FirmaInfo.Firmado,
        .FechaFirma = FirmaInfo.FechaFirma,
        .FirmaEncriptada = FirmaInfo.FirmaEncriptada,
        .FirmaMancomunada = FirmaInfo.FirmaMancomunada,
        .FirmaSuperior = FirmaInfo.FirmaSuperior,
        .ComentarioFirma = FirmaInfo.ComentarioFirma,
        .Visto = FirmaInfo.Visto,
        .FechaVista = FirmaInfo.FechaVista,
        .Estatus = FirmaInfo.Estatus,
        .Finalizado = FirmaInfo.Finalizado,
        .FechaAccion = FirmaInfo.FechaFirma
        }
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.ConvertSignToBitacora: {0}", ex.Message))
      End Try
    End Function

    Public Function GetEntityObject(ByVal ClaveCicloEstacion As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal Iniciales As String, ByVal DocumentoId As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosFirmadosInfo
      Try
        Return iDocumentosFirmadosDAL.GetEntityObject(ClaveCicloEstacion, ClaveEstacion, ClaveGrupo, Iniciales, DocumentoId, NewBookName)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.GetEntityObject : {0}", ex.Message))
      End Try
    End Function


#Region "BookStructure"

    ''' <summary>
    ''' Regresa la estructura de los campos del Book
    ''' </summary>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
      ' Each entry is one field spec of 17 comma-separated slots: X, Y, field name, description,
      ' type, letter, width, length, mandatory, base field, hide, multiline, read-only, email,
      ' default, section and documentation. For example, the first entry yields X 0, Y 0, name and
      ' description "Iniciales", type Texto, width 112, length 50, mandatory Si and section E.
      Dim Fields As New List(Of String)
      Fields.Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento",
               0, 0, "Iniciales", 112, 50))
      ' Of all the fields, only the Numero ones fill the letter slot: BookId A, DocumentoId B,
      ' OrdenEntrega C and Estatus D.
      Fields.Add(String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas",
               0, 20, "BookId", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},DocumentoId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado",
               0, 40, "DocumentoId", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento",
               0, 60, "ClaveCicloEstacion", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de la estacion a la cual pertenece el ciclo",
               0, 80, "ClaveEstacion", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del grupo al que pertenece el usuario",
               0, 100, "ClaveGrupo", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},FechaFirma,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue firmado",
               0, 120, "FechaFirma", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},FirmaEncriptada,Texto,,{3},{4},No,0,No,No,No,No,,E,Firma encriptada del documento",
               0, 140, "FirmaEncriptada", 300, 500))
      Fields.Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,C,{3},{4},No,0,No,No,No,No,,E,Orden de entrega del documento",
               0, 160, "OrdenEntrega", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},FechaEntrega,Fecha,,{3},{4},Si,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue entregado",
               0, 180, "FechaEntrega", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},Visto,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar",
              0, 200, "Visto", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},FechaVista,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto",
              0, 220, "FechaVista", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},Firmado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado",
              0, 240, "Firmado", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},FirmaSuperior,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente por un superior",
              0, 260, "FirmaSuperior", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},FirmaMancomunada,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente de forma mancomunado",
              0, 280, "FirmaMancomunada", 112, 50))
      ' This is the only spec marked multiline, and it has the largest length, 4000. It shares the
      ' 300 width with FirmaEncriptada.
      Fields.Add(String.Format("{0},{1},{2},ComentarioFirma,Texto,,{3},{4},No,0,No,Si,No,No,,E,Comentario de firma",
              0, 300, "ComentarioFirma", 300, 4000))
      ' The Y position jumps from 300 to 380 here, whereas every earlier entry steps by 20.
      Fields.Add(String.Format("{0},{1},{2},Estatus,Numero,D,{3},{4},No,0,No,No,No,No,,E,Estatus del documento",
                0, 380, "Estatus", 112, 50))
      Fields.Add(String.Format("{0},{1},{2},Finalizado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento a finalizado el ciclo",
                0, 400, "Finalizado", 112, 50))

      'Crear la estructura de la lista de campos
      Dim FieldCollection As New CLS_Template_Field_Collection
      ' Tab order follows list order alone, giving 0 to 17 across the 18 specs, whatever the
      ' coordinates are.
      Dim TabIndex As Double = 0
      For Each Campo As String In Fields
        'Se crea la estructura que contendrá la información
        Dim oTemplateField As New CLS_Template_Fields
        ' The split is on commas, so no slot may contain one. A comma in a description would shift
        ' the slots, and index 16 would keep only the text before it.
        Dim ArregoAtributos() As String = Campo.Split(",")
        oTemplateField.Coord_X = ArregoAtributos(0)
        oTemplateField.Coord_Y = ArregoAtributos(1)
        oTemplateField.FieldName = ArregoAtributos(2)
        oTemplateField.Description = ArregoAtributos(3)
        oTemplateField.TabIndex = TabIndex
        TabIndex += 1
        ' Index 16 is read without a length check, so every spec must have all 17 slots or the
        ' call throws IndexOutOfRangeException. This method has no catch, so the exception reaches
        ' GetBookStructure's catch.
        oTemplateField.Documentation = ArregoAtributos(16)
        Select Case ArregoAtributos(4)
          Case "Texto"
            oTemplateField.FieldType = "TEXTO"
          Case "Clave"
            oTemplateField.FieldType = "CLAVE"
          Case "Numero"
            oTemplateField.FieldType = "NUMERO"
            ' The letter slot is read only for Numero; any other type ignores it.
            oTemplateField.Letter = ArregoAtributos(5)
          Case "Fecha"
            oTemplateField.FieldType = "FECHA"
          Case "Archivo"
            oTemplateField.FieldType = "ARCHIVO"
          Case "SINO"
            oTemplateField.FieldType = "SINO"
        End Select
        oTemplateField.Width = ArregoAtributos(6)
        ' The value "0" means leave Length unset. In this list every spec gives a non-zero length,
        ' and every spec gives "0" for the base field below, so BaseField is never set.
        If ArregoAtributos(7) <> "0" Then oTemplateField.Length = ArregoAtributos(7)
        ' Only the exact text "Si" turns a flag on; "No" or any other value leaves it off.
        oTemplateField.isMandatory = If(ArregoAtributos(8) = "Si", True, False)
        If ArregoAtributos(9) <> "0" Then oTemplateField.BaseField = ArregoAtributos(9)
        oTemplateField.Hide = If(ArregoAtributos(10) = "Si", True, False)
        oTemplateField.MultiLine = If(ArregoAtributos(11) = "Si", True, False)
        oTemplateField.Read_Only = If(ArregoAtributos(12) = "Si", True, False)
        oTemplateField.IsEmail = If(ArregoAtributos(13) = "Si", True, False)
        oTemplateField.DefaultValue = ArregoAtributos(14)
        ' Sections E and D both set ActualizaChecka; any other section leaves SectionType and
        ' ActualizaChecka unset. Every spec here uses E.
        Select Case ArregoAtributos(15)
          Case "E"
            oTemplateField.SectionType = "E"c
            oTemplateField.ActualizaChecka = True
          Case "D"
            oTemplateField.SectionType = "D"c
            oTemplateField.ActualizaChecka = True
        End Select
        FieldCollection.Add(oTemplateField)
      Next

      Return FieldCollection
    End Function

    ''' <summary>
    ''' Regresa la estructura del Book
    ''' </summary>
    Public Function GetBookStructure(AssemblyName As String) As CLS_BookStructure
      ' Stays Nothing only if construction fails, but that path throws, so a normal return always
      ' carries a structure.
      Dim oObjStructure As CLS_BookStructure = Nothing
      Try
        'Crear el objeto del BOOK
        Dim oBook As New CLS_BookInfo
        oBook.Description = BookName
        oBook.Name = BookName
        oBook.IsForModule = True
        oBook.ModuleName = AssemblyName
        'Crear la plantilla
        Dim oTemplate As New CLS_Template("iCicloDocumentosFirmados")
        oTemplate.Description = "iCicloDocumentosFirmados"
        oTemplate.Fields = GetTemplateFieldCollection()
        oTemplate.Version = TemplateVersion
        ' AssemblyName is used both as the book's module name and as the first argument of the
        ' structure.
        oObjStructure = New CLS_BookStructure(AssemblyName, oBook, "Book para el registro de la clase iDocumentosFirmados", oTemplate)
      Catch ex As Exception
        Throw New Exception(String.Format("CLS_iCicloDocumentosFirmadosBAL.GetBookStructure: {0}", ex.Message))
      End Try
      Return oObjStructure
    End Function

#End Region


  End Class
End Namespace
