' Business-layer access to process records keyed by cycle, station, signing-group and process
' codes, plus the eBook template that describes those records. Each data method forwards to the
' one DAL instance created in the constructor. Any exception is replaced by a new one whose
' message is the method name followed by the original message. Save chooses insert or update from
' the record's Id, then copies a local icon file through the functions layer. GetBookStructure
' builds book metadata around the field collection parsed by GetTemplateFieldCollection.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.PROCNASA

Namespace BusinessLayer


Public Class CLS_iCicloGrupoProcesoBAL

#Region "Constants"

    ''' <summary>
    ''' Used as the book name, the book description, the template name and the template description
    ''' in GetBookStructure.
    ''' </summary>
    Public Const BookName As String = "iCicloGrupoProceso"

#End Region

#Region "Metadata"

    ''' <summary>
    ''' Created once in the constructor and shared by every data method; the ConnectionString
    ''' property reads and writes this object's setting.
    ''' </summary>
    Private iGrupoProcesoDAL As CLS_iCicloGrupoProcesoDAL

    ''' <summary>
    ''' Copied onto Template.Version when the book structure is built.
    ''' </summary>
    Public Const TemplateVersion As String = "1.0.0.0"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Has no backing field of its own, so the value set here is the one every later DAL call sees.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return iGrupoProcesoDAL.ConnectionString
        End Get
        Set(ByVal value As String)
            iGrupoProcesoDAL.ConnectionString = value
        End Set
    End Property

#End Region

#Region "Constructores"

    Public Sub New()
        Me.iGrupoProcesoDAL = New CLS_iCicloGrupoProcesoDAL
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' The wrapped exception keeps only the message text, e.g.
    ''' "CLS_iCicloGrupoProcesoBAL.GetEntityObject : &lt;DAL message&gt;"; the original exception is
    ''' not attached as an inner exception.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloGrupoProcesoInfo
        Try
            Return Me.iGrupoProcesoDAL.GetEntityObject(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoBAL.GetEntityObject : {0}", ex.Message))
        End Try
    End Function
    Public Function GroupProcessesList(ByVal Grupos As List(Of CLS_iCicloConfigGruposFirmantesInfo)) As List(Of CLS_iCicloGrupoProcesoInfo)
        Try
            Return Me.iGrupoProcesoDAL.GroupProcessesList(Grupos)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoBAL.GroupProcessesList : {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Returns the Id of the saved record: the value returned by Insert for a new record, or the
    ''' record's own Id after an update.
    ''' </summary>
    Public Function Save(ByVal iGrupoProcesoInfo As CLS_iCicloGrupoProcesoInfo) As Integer
        Dim Id As Integer = 0
        Try
            If iGrupoProcesoInfo IsNot Nothing Then
                With iGrupoProcesoInfo
                    ' Id 0 marks a record not yet stored.
                    If iGrupoProcesoInfo.Id = 0 Then
                        Id = Me.iGrupoProcesoDAL.Insert(iGrupoProcesoInfo)

                        'Se RESPSALDA EN LOCAL LA REFERENCIA en el ICON utilizado 
                        If Not String.IsNullOrEmpty(iGrupoProcesoInfo.eIconPath) AndAlso System.IO.File.Exists(iGrupoProcesoInfo.eIconPath) Then
                            ' The icon upload runs after Insert so it can use the new Id. It is
                            ' skipped when the path is empty or no file exists at that path on
                            ' this machine. The current global user's initials are passed with it.
                            Dim Fnc As New Funciones.CLS_FuncionesBAL
                            Fnc.UploadIconImageFile(Id, iGrupoProcesoInfo.eIconPath, PROCNASA.GLOBAL.gUsuario.Iniciales)
                        End If
                    Else
                        ' On update the returned Id is the caller's own Id, not a value from the
                        ' DAL.
                        Me.iGrupoProcesoDAL.Update(iGrupoProcesoInfo)
                        Id = .Id

                        'Se RESPSALDA EN LOCAL LA REFERENCIA en el ICON utilizado 
                        If Not String.IsNullOrEmpty(iGrupoProcesoInfo.eIconPath) AndAlso System.IO.File.Exists(iGrupoProcesoInfo.eIconPath) Then
                            Dim Fnc As New Funciones.CLS_FuncionesBAL
                            Fnc.UploadIconImageFile(Id, iGrupoProcesoInfo.eIconPath, PROCNASA.GLOBAL.gUsuario.Iniciales)
                        End If

                    End If
                    Return Id
                End With
            Else
                ' This exception is caught by the Catch below, so the caller sees
                ' "CLS_iCicloGrupoProcesoBAL.Save: No recibí el parámetro correcto para guardar
                ' los datos."
                Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoBAL.Save: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Returns whatever integer the DAL's Delete produces.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer) As Integer
        Try
            Return Me.iGrupoProcesoDAL.Delete(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoBAL.Delete: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' The four codes and the Id are passed unchanged; the Boolean result comes entirely from the
    ''' DAL.
    ''' </summary>
    Public Function ValidateKeyProcess(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal ClaveProceso As String, ByVal Id As Integer) As Boolean
        Try
            Return Me.iGrupoProcesoDAL.ValidateKeyProcess(ClaveCiclo, ClaveEstacion, ClaveGrupo, ClaveProceso, Id)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoBAL.ValidateKeyProcess: {0}", ex.Message))
        End Try
    End Function
    Public Function GetListProcessByCodes(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String) As List(Of CLS_iCicloGrupoProcesoInfo)
        Try
            Return Me.iGrupoProcesoDAL.GetListProcessByCodes(ClaveCiclo, ClaveEstacion, ClaveGrupo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoBAL.GetListProcessByCodes: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Declared as Object, so callers must cast the result to whatever the DAL returns.
    ''' </summary>
    Public Function GetListProcessByCodeCycle(ByVal ClaveCiclo As String) As Object
        Try
            Return Me.iGrupoProcesoDAL.GetListProcessByCodeCycle(ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoBAL.GetListProcessByCodeCycle: {0}", ex.Message))
        End Try
    End Function

#End Region

#Region "Template Creation"

    ''' <summary>
    ''' Each definition string holds 17 comma-separated positions. These are X, Y, field name,
    ''' description, type, letter, width, length, mandatory, base field, hide, multiline, read-only,
    ''' email, default value, section type and documentation. The first entry formats to
    ''' "0,0,ClaveCiclo,ClaveCiclo,Texto,,112,50,Si,0,No,No,No,No,,E,Clave del ciclo".
    ''' </summary>
    Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection


        Dim FieldDefinitionList As New List(Of String)


        ' X stays 0 and Y grows by 20 per entry, from 0 for ClaveCiclo to 360 for GroupKey, so
        ' fields stack in one column.
        FieldDefinitionList.Add(String.Format("{0},{1},{2},ClaveCiclo,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave del ciclo", 0, 0, "ClaveCiclo", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},ClaveEstacion,Texto,,{3},{4},Si,0,No,No,No,No,,E,Clave de la estacion", 0, 20, "ClaveEstacion", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},ClaveGrupo,Texto,,{3},{4},Si,0,No,No,No,No,,E,clave del grupo firmante", 0, 40, "ClaveGrupo", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},ClaveBotonProceso,Clave,,{3},{4},Si,0,No,No,No,No,,E,Clave del proceso", 0, 60, "ClaveBotonProceso", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},Nombre,Texto,,{3},{4},Si,0,No,No,No,No,,E,Nombre del proceso", 0, 80, "Nombre", 112, 500))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},Descripcion,Texto,,{3},{4},No,0,No,No,No,No,,E,Descripcion del proceso", 0, 100, "Descripcion", 112, 500))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},Seccion,Texto,,{3},{4},No,0,No,No,No,No,,E,Seccion en la cual se visualizara el boton", 0, 120, "Seccion", 112, 100))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},ExeFullPath,Texto,,{3},{4},No,0,No,No,No,No,,E,Direccion donde se localiza el exe", 0, 140, "ExeFullPath", 300, 4000))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},StoredProcedure,Texto,,{3},{4},No,0,No,No,No,No,,E,Procedimiento almacenado que se ejecutara", 0, 160, "StoredProcedure", 112, 500))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},eIconPath,Texto,,{3},{4},No,0,No,No,No,No,,E,Icono que se usara", 0, 180, "eIconPath", 300, 4000))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},ExeParameters,Texto,,{3},{4},No,0,No,No,No,No,,E,Parametros del boton a ejecutar", 0, 200, "ExeParameters", 112, 500))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},MinetraParameters,Texto,,{3},{4},No,0,No,No,No,No,,E,Parametros de minetra a ejecutar", 0, 220, "MinetraParameters", 112, 500))
        ' Only Numero entries carry a letter in position 5; A to D are given to the four numeric
        ' fields in order.
        FieldDefinitionList.Add(String.Format("{0},{1},{2},eProcessType,Numero,A,{3},{4},No,0,No,No,No,No,,E,Tipo de proceso", 0, 240, "eProcessType", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},eOrder,Numero,B,{3},{4},No,0,No,No,No,No,,E,Orden en el cual debe acomodarse este proceso.", 0, 260, "eOrder", 112, 50))

        FieldDefinitionList.Add(String.Format("{0},{1},{2},OptionType,Numero,C,{3},{4},No,0,No,No,No,No,,E,Tipo de opcion de minetra que utilizara.", 0, 280, "OptionType", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},IdOptionType,Numero,D,{3},{4},No,0,No,No,No,No,,E,Id de la opcion de minetra que desea utilizar.", 0, 300, "IdOptionType", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},UpdateAfterExecution,SINO,,{3},{4},No,0,No,No,No,No,,E,Si se Actualizar despues de Ejecutar", 0, 320, "UpdateAfterExecution", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},Visible,SINO,,{3},{4},No,0,No,No,No,No,,E,Si sera visible el boton", 0, 340, "Visible", 112, 50))
        FieldDefinitionList.Add(String.Format("{0},{1},{2},GroupKey,Texto,,{3},{4},No,0,No,No,No,No,,E,Clave de grupo de procesos", 0, 360, "GroupKey", 112, 50))

        Dim Collection As New CLS_Template_Field_Collection

        ' TabIndex counts up from 0, so each field gets the next tab index in list order.
        Dim TabIndex As Double = 0

        For Each FieldDefinition As String In FieldDefinitionList
            Dim Field As New CLS_Template_Fields
            ' Splitting on commas means no position, including the documentation text, may contain
            ' a comma, or later positions would shift.
            Dim FieldDefinitionParts() As String = FieldDefinition.Split(","c)
            Field.Coord_X = CInt(FieldDefinitionParts(0))
            Field.Coord_Y = CInt(FieldDefinitionParts(1))
            Field.FieldName = FieldDefinitionParts(2)
            Field.Description = FieldDefinitionParts(3)
            ' The running counter gives fields tab indexes 0 to 18 in list order.
            Field.TabIndex = CInt(TabIndex)
            TabIndex += 1
            Field.Documentation = FieldDefinitionParts(16)
            ' A type word not listed here leaves FieldType unset.
            Select Case FieldDefinitionParts(4)
                Case "Texto"
                    Field.FieldType = "TEXTO"
                Case "Clave"
                    Field.FieldType = "CLAVE"
                Case "Numero"
                    Field.FieldType = "NUMERO"
                    Field.Letter = FieldDefinitionParts(5)
                Case "Fecha"
                    Field.FieldType = "FECHA"
                Case "Archivo"
                    Field.FieldType = "ARCHIVO"
                Case "SINO"
                    Field.FieldType = "SINO"
            End Select

            ' Width comes from position 6, e.g. 300 for ExeFullPath and eIconPath, 112 for the
            ' rest.
            Field.Width = CInt(FieldDefinitionParts(6))
            ' A length of "0" leaves Length unset; ExeFullPath, for example, gets 4000.
            If FieldDefinitionParts(7) <> "0" Then
                Field.Length = CInt(FieldDefinitionParts(7))
            End If
            ' "Si" converts 1 to True; any other text converts 0 to False. The same pattern is
            ' used for the four flags below.
            Field.isMandatory = CBool(If(FieldDefinitionParts(8) = "Si", 1, 0))
            ' A base field of "0" means none is set; every definition here uses 0.
            If FieldDefinitionParts(9) <> "0" Then
                Field.BaseField = CInt(FieldDefinitionParts(9))
            End If
            Field.Hide = CBool(If(FieldDefinitionParts(10) = "Si", 1, 0))
            Field.MultiLine = CBool(If(FieldDefinitionParts(11) = "Si", 1, 0))
            Field.Read_Only = CBool(If(FieldDefinitionParts(12) = "Si", 1, 0))
            Field.IsEmail = CBool(If(FieldDefinitionParts(13) = "Si", 1, 0))
            ' Position 14 is empty in every definition, so DefaultValue becomes an empty string.
            Field.DefaultValue = FieldDefinitionParts(14)
            ' Only "E" and "D" set SectionType and ActualizaChecka; any other value leaves both
            ' unset. Every definition here uses "E".
            Select Case FieldDefinitionParts(15)
                Case "E"
                    Field.SectionType = "E"c
                    Field.ActualizaChecka = True
                Case "D"
                    Field.SectionType = "D"c
                    Field.ActualizaChecka = True
            End Select
            Collection.Add(Field)
        Next

        Return Collection

    End Function

    ''' <summary>
    ''' The given assembly name is used both as the book's module name and as the structure's first
    ''' argument.
    ''' </summary>
    Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
        Dim BookStructure As CLS_BookStructure = Nothing
        Try
            Dim BookInfo As New CLS_BookInfo
            BookInfo.Description = BookName
            BookInfo.Name = BookName
            BookInfo.IsForModule = True
            BookInfo.ModuleName = AssemblyName
            ' The template takes the fields parsed above and the TemplateVersion constant.
            Dim Template As New CLS_Template(BookName)
            Template.Description = BookName
            Template.Fields = GetTemplateFieldCollection()
            Template.Version = TemplateVersion
            BookStructure = New CLS_BookStructure(AssemblyName, BookInfo, "Book para el registro de la clase iGrupoProceso", Template)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_iCicloGrupoProcesoBAL.GetBookStructure : {0}", ex.Message))
        End Try
        ' On success this is always a new structure; any failure is rethrown above, so Nothing is
        ' never returned.
        Return BookStructure
    End Function

#End Region

End Class


End Namespace
