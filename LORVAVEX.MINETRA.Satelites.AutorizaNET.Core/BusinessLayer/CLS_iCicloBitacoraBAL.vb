' Wraps a data-access object for signing-cycle log entries, so that each data call and book
' setting goes through one private DAL instance. Nearly every method forwards to that instance and
' rethrows any failure as a new Exception whose message is the method name plus the original
' message. Save picks insert or update from the entry's Id. UpdateInfoDocumentBitacora walks
' finished, unpaused cycles and rewrites InfoDocumento on their incomplete entries through Save.
' GetTemplateFieldCollection turns comma-separated field specs into template fields, which
' GetBookStructure packages with TemplateVersion and the current BookName.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Namespace BusinessLayer
Public Class CLS_iCicloBitacoraBAL
    ''' <summary>
    ''' Single DAL shared by every member; values set through ConnectionString and BookName are
    ''' stored on it and so apply to all later calls made through this object.
    ''' </summary>
    Private iCicloBitacoraDAL As New CLS_iCicloBitacoraDAL
    ''' <summary>
    ''' Stamped as the template version in GetBookStructure, so it identifies the field layout built
    ''' by GetTemplateFieldCollection.
    ''' </summary>
    Public Const TemplateVersion As String = "1.0.0.6"
    ''' <summary>
    ''' Holds no value of its own; reads and writes go straight to the DAL's ConnectionString.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return iCicloBitacoraDAL.ConnectionString
        End Get
        Set(ByVal value As String)
            iCicloBitacoraDAL.ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Also forwarded to the DAL; GetBookStructure reuses the current value as both the book's Name
    ''' and Description.
    ''' </summary>
    Public Property BookName() As String
        Get
            Return iCicloBitacoraDAL.BookName
        End Get
        Set(ByVal value As String)
            iCicloBitacoraDAL.BookName = value
        End Set
    End Property

    ''' <summary>
    ''' NewBookName defaults to an empty string and is passed to the DAL unchanged; the rethrown
    ''' exception carries only the message text, prefixed with the method name.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer, Optional NewBookName As String = "") As CLS_iCicloBitacoraInfo
        Try
            ' Assigning to the function name sets the return value, so the DAL result is returned
            ' as is.
            GetEntityObject = iCicloBitacoraDAL.GetEntityObject(Id, NewBookName)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns the record Id. An entry with Id 0 is inserted and the Id returned by the DAL's
    ''' Insert is passed back; any other Id is updated and that same Id returned. For example, Id 12
    ''' leads to Update and a result of 12.
    ''' </summary>
    Public Function Save(ByVal iCicloBitacoraInfo As CLS_iCicloBitacoraInfo, Optional NewBookName As String = "") As Integer
        Dim Id As Integer = 0

        Try
            If iCicloBitacoraInfo IsNot Nothing Then
                With iCicloBitacoraInfo
                    ' Zero is the only value treated as new, so a negative Id goes to Update.
                    If iCicloBitacoraInfo.Id = 0 Then
                        Id = iCicloBitacoraDAL.Insert(iCicloBitacoraInfo, NewBookName)
                    Else
                        iCicloBitacoraDAL.Update(iCicloBitacoraInfo, NewBookName)
                        Id = .Id
                    End If
                    Return Id
                End With
            Else
                ' Raised inside the Try, so the Catch below wraps it again and the caller sees
                ' "CLS_iCicloBitacoraBAL.Save: " followed by this text.
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.Save: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Whatever integer the DAL's Delete yields is returned unchanged.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer, Optional NewBookName As String = "") As Integer
        Try
            Return iCicloBitacoraDAL.Delete(Id, NewBookName)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.Delete: {0}", ex.Message))
        End Try
    End Function

    Public Function StringDocumentHistory() As String
        Try
            Return iCicloBitacoraDAL.StringDocumentHistory()
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.StringDocumentHistory: {0}", ex.Message))
        End Try
    End Function

    Public Function GetReportHistoryDocument(ClaveCiclo As String, ListaDocumentos As String) As DataTable
        Try
            ' The first argument is the fixed literal "GetHistorialDocumento"; callers supply only
            ' the cycle key and document list.
            Return iCicloBitacoraDAL.GetReportHistoryDocument("GetHistorialDocumento", ClaveCiclo, ListaDocumentos)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.GetReportHistoryDocument: {0}", ex.Message))
        End Try
    End Function

    Public Function StringCycleHistory() As String
        Try
            Return iCicloBitacoraDAL.StringCycleHistory()
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.StringCycleHistory: {0}", ex.Message))
        End Try
    End Function

    Public Function GetReportCycleHistory(Anio As Integer, Mes As Integer, TipoFecha As CLS_EnumInfo.TipoFecha, ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, User As String, CargarEstructura As CLS_EnumInfo.CargarEstructura) As DataTable
        Try
            ' The first argument is fixed to "GetHistorialCiclo"; the date filters, keys, user and
            ' structure option are forwarded in the same order they are received.
            Return iCicloBitacoraDAL.GetReportCycleHistory("GetHistorialCiclo", Anio, Mes, TipoFecha, ClaveCiclo, ClaveEstacion, ClaveGrupo, User, CargarEstructura)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.GetReportCycleHistory: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns the DAL's table unchanged for the given cycle, station, group, initials list and
    ''' document.
    ''' </summary>
    Public Function GetListUsersbyTransfer(ClaveCiclo As String, ClaveEstacion As String, ClaveGrupo As String, ListaIniciales As String, DocumentoId As Integer) As DataTable
        Try
            Return iCicloBitacoraDAL.GetListUsersbyTransfer(ClaveCiclo, ClaveEstacion, ClaveGrupo, ListaIniciales, DocumentoId)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.GetListUsersbyTransfer: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The Boolean comes straight from the DAL; no extra checks are made here.
    ''' </summary>
    Public Function ValidateStationDocument(ClaveCiclo As String, ClaveEstacion As String, Iniciales As String, DocumentoId As Integer) As Boolean
        Try
            Return iCicloBitacoraDAL.ValidateStationDocument(ClaveCiclo, ClaveEstacion, Iniciales, DocumentoId)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.ValidateStationDocument: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Batch pass over all cycles: Save runs once for each incomplete entry of each qualifying
    ''' cycle, and any failure stops the whole pass without undoing entries already saved.
    ''' </summary>
    Public Sub UpdateInfoDocumentBitacora()
        Try
            Dim CICLO_BAL As New CLS_iCicloAutorizacionesBAL
            Dim FuncionesBAL As New Funciones.CLS_FuncionesBAL
            Dim LogList As New List(Of CLS_iCicloBitacoraInfo)
            Dim CycleList As List(Of CLS_iCicloAutorizacionesInfo) = CICLO_BAL.GetEntityObjectList()
            ' If no global user exists, one is created with a fixed literal as Iniciales and
            ' Login. It stays assigned after this method returns, so later code reading the global
            ' sees it.
            If PROCNASA.GLOBAL.gUsuario Is Nothing Then
                PROCNASA.GLOBAL.gUsuario = New PROCNASA.Classes.CLS_USUARIO
                PROCNASA.GLOBAL.gUsuario.Iniciales = "LORVAVEX"
                PROCNASA.GLOBAL.gUsuario.Login = "LORVAVEX"
            End If

            ' A Nothing or empty cycle list means nothing is done and no error is raised.
            If CycleList IsNot Nothing AndAlso CycleList.Count > 0 Then
                For Each cicloInfo As CLS_iCicloAutorizacionesInfo In CycleList
                    ' Only cycles with Pausado False and Finalizado True are processed. And
                    ' evaluates both flags, unlike AndAlso.
                    If cicloInfo.Pausado = False And cicloInfo.Finalizado = True Then
                        ' Per-cycle book name: a cycle key of "C01" gives "iCicloBitacora_C01",
                        ' which is passed as NewBookName to every Save for that cycle.
                        Dim Bitacora_Book As String = String.Format("{0}_{1}", "iCicloBitacora", cicloInfo.Clave)
                        ' Replaces the list on every cycle, so the empty list created above is
                        ' never read.
                        LogList = GetIncompleteLogList(cicloInfo.Clave)
                        If LogList IsNot Nothing AndAlso LogList.Count > 0 Then
                            For Each bitacoraInfo As CLS_iCicloBitacoraInfo In LogList
                                ' The title is rebuilt from the entry's own ClaveCicloEstacion,
                                ' BookId and DocumentoId, replacing any earlier InfoDocumento.
                                bitacoraInfo.InfoDocumento = FuncionesBAL.GenerateTitle2(bitacoraInfo.ClaveCicloEstacion, bitacoraInfo.BookId, bitacoraInfo.DocumentoId)
                                ' The Id returned by Save is ignored; entries with a nonzero Id
                                ' are updated in place, while an entry with Id 0 would be
                                ' inserted.
                                Save(bitacoraInfo, Bitacora_Book)
                            Next
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.UpdateInfoDocumentBitacora: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Called by UpdateInfoDocumentBitacora once per qualifying cycle key; the list comes straight
    ''' from the DAL.
    ''' </summary>
    Public Function GetIncompleteLogList(ClaveCiclo As String) As List(Of CLS_iCicloBitacoraInfo)
        Try
            Return iCicloBitacoraDAL.GetIncompleteLogList(ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.GetIncompleteLogList: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Builds one template field per spec string, in list order. The layout is X, Y, field name,
    ''' description, type, letter, width, length, mandatory, base field, hide, multiline, read-only,
    ''' email, default value, section and documentation.
    ''' </summary>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
        Dim TemplateFieldList As New List(Of String)
        ' Traced through the loop below, this becomes X 0, Y 100, name and description
        ' UsuarioFirmante, type TEXTO, width 112, length 50, mandatory, section E, TabIndex 0.
        TemplateFieldList.Add(String.Format("{0},{1},{2},UsuarioFirmante,Texto,,{3},{4},Si,0,No,No,No,No,,E,Usuario que firmo el documento", 0, 100, "UsuarioFirmante", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},Iniciales,Texto,,{3},{4},Si,0,No,No,No,No,,E,Inciales del usuario que  firmo el documento", 0, 80, "Iniciales", 112, 50))
        ' Numero entries also carry a letter in position 5. BookId, DocumentoId, OrdenEntrega and
        ' Estatus use A, B, C and D.
        TemplateFieldList.Add(String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen del ciclo de firmas", 0, 120, "BookId", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},DocumentoId,Numero,B,{3},{4},Si,0,No,No,No,No,,E,NUM_DOC original del documento firmado", 0, 140, "DocumentoId", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de ciclo de firmas del documento", 0, 20, "ClaveCicloEstacion", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del grupo al que pertenece el usuario", 0, 60, "ClaveGrupo", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FechaFirma,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue firmado", 0, 260, "FechaFirma", 112, 50))
        ' Uses width 300 and length 500, unlike the 112 and 50 used by most entries.
        TemplateFieldList.Add(String.Format("{0},{1},{2},FirmaEncriptada,Texto,,{3},{4},No,0,No,No,No,No,,E,Firma encriptada del documento", 0, 280, "FirmaEncriptada", 300, 500))
        TemplateFieldList.Add(String.Format("{0},{1},{2},OrdenEntrega,Numero,C,{3},{4},No,0,No,No,No,No,,E,Orden de entrega del documento", 0, 160, "OrdenEntrega", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de la estacion a la cual pertenece el ciclo", 0, 40, "ClaveEstacion", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FechaEntrega,Fecha,,{3},{4},Si,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue entregado", 0, 0, "FechaEntrega", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},Visto,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si ya se vio el documento a firmar", 0, 180, "Visto", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FechaVista,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha y hora en la cual el documento fue visto", 0, 200, "FechaVista", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},Firmado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado", 0, 240, "Firmado", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FirmaSuperior,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente por un superior", 0, 300, "FirmaSuperior", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FirmaMancomunada,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue firmado automaticamente de forma mancomunado", 0, 320, "FirmaMancomunada", 112, 50))
        ' Si in position 11 makes this field multiline; it also uses width 300 and length 4000.
        TemplateFieldList.Add(String.Format("{0},{1},{2},ComentarioFirma,Texto,,{3},{4},No,0,No,Si,No,No,,E,Comentario de firma", 0, 340, "ComentarioFirma", 300, 4000))
        ' X 480 places this entry in a second column. The entries using X 0 stay in the first.
        TemplateFieldList.Add(String.Format("{0},{1},{2},Estatus,Numero,D,{3},{4},No,0,No,No,No,No,,E,Estatus del documento", 480, 180, "Estatus", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},Transferido,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue transferido", 0, 440, "Transferido", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},TransferidoA,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario al cual le fue tranferido el documento", 0, 480, "TransferidoA", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},TransferidoPor,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario el cual realizo la transferencia", 0, 500, "TransferidoPor", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},ComentarioTransferencia,Texto,,{3},{4},No,0,No,Si,No,No,,E,Comentario al transferir el documento", 0, 560, "ComentarioTransferencia", 300, 4000))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FechaTransferido,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha en la que se transfirio el documento", 0, 460, "FechaTransferido", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},TransferidoAGrupo,Texto,,{3},{4},No,0,No,No,No,No,,E,Grupo al cual se tranfirio el documento", 0, 520, "TransferidoAGrupo", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},AIniciales,Texto,,{3},{4},No,0,No,No,No,No,,E,Iniciales de usuario al cual se transfirio el documento", 0, 540, "AIniciales", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},Rechazado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue rechazado", 480, 0, "Rechazado", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FechaRechazado,Fecha,,{3},{4},No,0,No,No,No,No,,E,Obtiene la fecha en la cual se rechazo el documento", 480, 20, "FechaRechazado", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},UsuarioRechazo,Texto,,{3},{4},No,0,No,No,No,No,,E,Obtiene el usuario que rechazo el documento", 480, 40, "UsuarioRechazo", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},InicialesRechazo,Texto,,{3},{4},No,0,No,No,No,No,,E,Obtiene la iniciales del usuario que rechazo el documento", 480, 60, "InicialesRechazo", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},ComentarioRechazo,Texto,,{3},{4},No,0,No,Si,No,No,,E,Obtiene el comentario al rechazar", 480, 80, "ComentarioRechazo", 300, 4000))
        TemplateFieldList.Add(String.Format("{0},{1},{2},Finalizado,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento a finalizado el ciclo", 480, 200, "Finalizado", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FechaEscalacion,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha en la que se escalo el documento", 480, 220, "FechaEscalacion", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},EscaladoA,Texto,,{3},{4},No,0,No,No,No,No,,E,Usuario al cual le fue escalado el documento", 480, 240, "EscaladoA", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},FechaAccion,Fecha,,{3},{4},No,0,No,No,No,No,,E,Fecha en la que ejecuto la accion entregado, visto, etc...", 480, 260, "FechaAccion", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},Supervisor,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si el documento fue procesado por el supervisor", 480, 280, "Supervisor", 112, 50))
        TemplateFieldList.Add(String.Format("{0},{1},{2},InfoDocumento,Texto,,{3},{4},No,0,No,Si,No,No,,E,Obtiene la informacion del documento procesado", 480, 300, "InfoDocumento", 300, 4000))
        TemplateFieldList.Add(String.Format("{0},{1},{2},TransferidoAEstacion,Texto,,{3},{4},No,0,No,Si,No,No,,E,Estacion al que se transfiere el documento", 480, 320, "TransferidoAEstacion", 112, 50))

        ' Holds the finished fields that GetBookStructure places on the template.
        Dim TemplateFields_Coll As New CLS_Template_Field_Collection
        ' TabIndex follows the Add order above, running 0, 1, 2 and so on, so reordering the
        ' entries also changes tab order.
        Dim intTabIndex As Double = 0
        For Each sCampoTemplate In TemplateFieldList
            Dim TempFields As New CLS_Template_Fields
            ' Each entry must hold 17 comma-separated positions; Split cuts at the first 16
            ' commas, so a comma inside an earlier value shifts later positions, while commas in
            ' the last position stay part of its text.
            Dim aCampoTemplate() As String = sCampoTemplate.Split(New Char() {","c}, 17)
            TempFields.Coord_X = CInt(aCampoTemplate(0))
            TempFields.Coord_Y = CInt(aCampoTemplate(1))
            TempFields.FieldName = aCampoTemplate(2)
            TempFields.Description = aCampoTemplate(3)
            TempFields.TabIndex = intTabIndex
            ' Position 16 is the documentation text; because Split stops at 17 parts, any commas
            ' in it remain part of the text.
            TempFields.Documentation = aCampoTemplate(16)
            ' Any type text not listed leaves FieldType unset. Letter is read only for Numero, so
            ' letters on other types are ignored.
            Select Case aCampoTemplate(4)
                Case "Texto"
                    TempFields.FieldType = "TEXTO"
                Case "Clave"
                    TempFields.FieldType = "CLAVE"
                Case "Numero"
                    TempFields.FieldType = "NUMERO"
                    TempFields.Letter = aCampoTemplate(5)
                Case "Fecha"
                    TempFields.FieldType = "FECHA"
                Case "Archivo"
                    TempFields.FieldType = "ARCHIVO"
                Case "SINO"
                    TempFields.FieldType = "SINO"
            End Select
            TempFields.Width = CInt(aCampoTemplate(6))
            ' A length of "0" leaves Length unset. Any other text goes through CInt, so an empty
            ' or non-numeric length throws.
            If aCampoTemplate(7) <> "0" Then
                TempFields.Length = CInt(aCampoTemplate(7))
            End If
            ' Only the exact text "Si" gives True; "No" or anything else gives False. Hide,
            ' MultiLine, Read_Only and IsEmail follow the same rule.
            TempFields.isMandatory = IIf(aCampoTemplate(8) = "Si", True, False)
            ' BaseField is set only when position 9 is not "0"; every entry above uses 0.
            If Not aCampoTemplate(9) = "0" Then
                TempFields.BaseField = CInt(aCampoTemplate(9))
            End If
            TempFields.Hide = IIf(aCampoTemplate(10) = "Si", True, False)
            TempFields.MultiLine = IIf(aCampoTemplate(11) = "Si", True, False)
            TempFields.Read_Only = IIf(aCampoTemplate(12) = "Si", True, False)
            TempFields.IsEmail = IIf(aCampoTemplate(13) = "Si", True, False)
            TempFields.DefaultValue = aCampoTemplate(14)
            ' Only "E" or "D" set SectionType and ActualizaChecka; any other value leaves both
            ' unset. Every entry above uses E.
            If aCampoTemplate(15) = "E" Then
                TempFields.SectionType = "E"c
                TempFields.ActualizaChecka = True
            ElseIf aCampoTemplate(15) = "D" Then
                TempFields.SectionType = "D"c
                TempFields.ActualizaChecka = True
            End If
            TemplateFields_Coll.Add(TempFields)
            intTabIndex += 1
        Next
        Return TemplateFields_Coll
    End Function

    ''' <summary>
    ''' Combines a module book (named from BookName, tied to AssemblyName) with a template holding
    ''' the generated fields, so BookName should be set first or the book's name comes from whatever
    ''' the DAL holds.
    ''' </summary>
    Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
        Dim BookStructure As CLS_BookStructure = Nothing
        Try
            Dim ModuleBookInfo As New CLS_BookInfo
            With ModuleBookInfo
                .Description = BookName
                .Name = BookName
                .IsForModule = True
                .ModuleName = AssemblyName
            End With

            ' The template name and description are the fixed text "iCicloBitacora", separate from
            ' the per-cycle book names used in UpdateInfoDocumentBitacora.
            Dim iCicloBitacoraTemplate As New CLS_Template("iCicloBitacora")
            With iCicloBitacoraTemplate
                .Description = "iCicloBitacora"
                ' Regenerated on each call, so every structure gets its own field collection.
                .Fields = GetTemplateFieldCollection()
                .Version = TemplateVersion
            End With

            ' Any failure above is rethrown with the method prefix, so reaching the Return means
            ' BookStructure was built.
            BookStructure = New CLS_BookStructure(AssemblyName, ModuleBookInfo, "Book para el registro de la clase iCicloBitacora", iCicloBitacoraTemplate)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloBitacoraBAL.GetBookStructure : {0}", ex.Message))
        End Try
        Return BookStructure
    End Function

End Class
End Namespace
