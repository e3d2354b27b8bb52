' Wraps the CLS_iCicloProcesosDAL data calls and builds the eBook structure for the iCicloProcesos
' book. Each data method forwards to the one DAL instance made in the constructor. Any exception
' is rethrown as a new Exception whose message is the method name plus the original message, so
' only that text reaches the caller. Save picks insert or update from the record's Id. The eBook
' region turns fixed comma-separated field descriptors into template fields, and GetBookStructure
' packages them with the book info and TemplateVersion.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer 'CLS_BookStructure, CLS_Template_Field_Collection
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects 'CLS_BookInfo
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer 'CLS_iCicloProcesosDAL
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects 'CLS_iCicloProcesosInfo

Namespace BusinessLayer
    Public Class CLS_iCicloProcesosBAL
        Public Const BookName As String = "iCicloProcesos"
        ''' <summary>
        ''' Created in New and used by every data method and by ConnectionString; the class keeps no
        ''' other state.
        ''' </summary>
        Dim iCicloProcesosDAL As CLS_iCicloProcesosDAL
        ''' <summary>
        ''' Stamped onto the template in GetBookStructure as its version.
        ''' </summary>
        Public Const TemplateVersion As String = "1.0.0.3"

#Region "Propiedades"
        ''' <summary>
        ''' Has no backing field of its own: both accessors read and write the DAL instance's
        ''' ConnectionString, so the value lives there.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return iCicloProcesosDAL.ConnectionString
            End Get
            Set(ByVal value As String)
                iCicloProcesosDAL.ConnectionString = value
            End Set
        End Property
#End Region
        Public Sub New()
            iCicloProcesosDAL = New CLS_iCicloProcesosDAL()
        End Sub

        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloProcesosInfo
            Try
                Return iCicloProcesosDAL.GetEntityObject(Id)
            Catch ex As Exception
                ' The new exception carries only ex.Message; the original exception is not
                ' attached as InnerException, so its type and stack trace are lost.
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.GetEntityObject : {0}", ex.Message))
            End Try
        End Function

        Public Function GetListProcess(EstacionesInfo As List(Of CLS_iCicloConfigEstacionesInfo)) As DataTable
            Try
                Return iCicloProcesosDAL.GetListProcess(EstacionesInfo)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.GetListProcess: {0}", ex.Message))
            End Try
        End Function

        Public Function GetListProcessObject(ByVal EstacionesInfo As List(Of CLS_iCicloConfigEstacionesInfo)) As List(Of CLS_iCicloProcesosInfo)
            Try
                Return iCicloProcesosDAL.GetListProcessObject(EstacionesInfo)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.GetListProcessObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Id 0 marks a new record: Insert runs and its return value is the result. Any other Id
        ''' runs Update and returns that same Id, so Id = 7 returns 7.
        ''' </summary>
        Public Function Save(ByVal iCicloProcesosInfo As CLS_iCicloProcesosInfo) As Integer
            Dim RES As Integer = 0
            Try
                If iCicloProcesosInfo IsNot Nothing Then
                    With iCicloProcesosInfo
                        If iCicloProcesosInfo.Id = 0 Then
                            RES = iCicloProcesosDAL.Insert(iCicloProcesosInfo)
                        Else
                            iCicloProcesosDAL.Update(iCicloProcesosInfo)
                            RES = .Id
                        End If
                        Return RES
                    End With
                Else
                    ' Thrown inside the Try, so the caller sees this text behind the
                    ' "CLS_iCicloProcesosBAL.Save: " prefix added by the Catch below.
                    Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.Save: {0}", ex.Message))
            End Try
        End Function

        Public Function Delete(ByVal Id As Integer) As Integer
            Try
                Return iCicloProcesosDAL.Delete(Id)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.Delete: {0}", ex.Message))
            End Try
        End Function

        Public Function ValidateProcessKey(ByVal ClaveCiclo As String, ClaveProceso As String) As Boolean
            Try
                Return iCicloProcesosDAL.ValidateProcessKey(ClaveCiclo, ClaveProceso)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.ValidateProcessKey: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' ClaveCiclo has no declared type, so it is an Object and is handed to the DAL as given.
        ''' </summary>
        Public Function GetListProcess2(ClaveCiclo) As DataTable
            Try
                Return iCicloProcesosDAL.GetListProcess2(ClaveCiclo)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.GetListProcess2: {0}", ex.Message))
            End Try
        End Function

        Public Function GetListProcessObject2(ByVal claveCiclo As String) As List(Of CLS_iCicloProcesosInfo)
            Try
                Return iCicloProcesosDAL.GetListProcessObject2(claveCiclo)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.GetListProcessObject2: {0}", ex.Message))
            End Try
        End Function

        Public Function DeleteDetail(ByVal Id As Integer) As Integer
            Try
                Return iCicloProcesosDAL.DeleteDetail(Id)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloReglasBAL.DeleteDetail: {0}", ex.Message))
            End Try
        End Function

#Region "eBook"
        ''' <summary>
        ''' Each descriptor splits on commas into 17 positions: X, Y, field name, description, type,
        ''' number letter, width, length, mandatory, base field, hide, multiline, read-only, email,
        ''' default, section and documentation. No value may contain a comma, or every later
        ''' position shifts.
        ''' </summary>
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection
            Dim ListOfFields = New List(Of String)

            ' Header fields (section E) sit at X 0 with width 112, and Y runs from 20 to 200 in
            ' steps of 20, in list order.
            ListOfFields.Add(String.Format("{0},{1},{2},ClaveProceso,Clave,,{3},{4},Si,0,No,No,No,No,,E,", 0, 20, "ClaveProceso", 112, 50))
            ListOfFields.Add(String.Format("{0},{1},{2},ClaveCiclo,Texto,,{3},{4},Si,0,No,No,No,No,,E,", 0, 40, "ClaveCiclo", 112, 50))
            ListOfFields.Add(String.Format("{0},{1},{2},Nombre,Texto,,{3},{4},Si,0,No,No,No,No,,E,", 0, 60, "Nombre", 112, 1000))
            ListOfFields.Add(String.Format("{0},{1},{2},Autorizar,SINO,,{3},{4},No,0,No,No,No,No,,E,", 0, 80, "Autorizar", 112, 50))
            ListOfFields.Add(String.Format("{0},{1},{2},ProcesoAutorizar,Numero,A,{3},{4},No,0,No,No,No,No,,E,", 0, 100, "ProcesoAutorizar", 112, 50))
            ListOfFields.Add(String.Format("{0},{1},{2},ParametrosAutorizar,Texto,,{3},{4},No,0,No,No,No,No,,E,", 0, 120, "ParametrosAutorizar", 112, 4000))
            ListOfFields.Add(String.Format("{0},{1},{2},Rechazar,SINO,,{3},{4},No,0,No,No,No,No,,E,", 0, 140, "Rechazar", 112, 50))
            ListOfFields.Add(String.Format("{0},{1},{2},ProcesoRechazar,Numero,B,{3},{4},No,0,No,No,No,No,,E,", 0, 160, "ProcesoRechazar", 112, 50))
            ListOfFields.Add(String.Format("{0},{1},{2},ParametrosRechazado,Texto,,{3},{4},No,0,No,No,No,No,,E,", 0, 180, "ParametrosRechazado", 112, 4000))
            ListOfFields.Add(String.Format("{0},{1},{2},TipoProceso,Numero,C,{3},{4},No,0,No,No,No,No,,E,", 0, 200, "TipoProceso", 112, 50))

            ' Detail fields (section D) use -1 for both coordinates and width 110.
            ListOfFields.Add(String.Format("{0},{1},{2},Campo,Texto,,{3},{4},No,0,No,No,No,No,,D,", -1, -1, "Campo", 110, 50))
            ListOfFields.Add(String.Format("{0},{1},{2},Parametro,Texto,,{3},{4},No,0,No,No,No,No,,D,", -1, -1, "Parametro", 110, 50))
            ' These two detail rows leave read-only empty, which parses as 0, and put "False" in
            ' the default-value position.
            ListOfFields.Add(String.Format("{0},{1},{2},Autorizacion,SINO,,{3},{4},No,0,No,No,,No,False,D,", -1, -1, "Autorizacion", 110, 50))
            ListOfFields.Add(String.Format("{0},{1},{2},Rechazo,SINO,,{3},{4},No,0,No,No,,No,False,D,", -1, -1, "Rechazo", 110, 50))

            Dim TemplateFieldCollection As New CLS_Template_Field_Collection()
            ' Counts up in list order, so the ten header fields get tab indexes 0 to 9 and the
            ' four detail fields get 10 to 13.
            Dim TabIndex As Double = 0
            For Each FieldTemplate As String In ListOfFields

                Dim TemplateField = New CLS_Template_Fields()
                Dim P = FieldTemplate.Split(","c)
                TemplateField.Coord_X = CInt(P(0))
                TemplateField.Coord_Y = CInt(P(1))
                TemplateField.FieldName = P(2)
                TemplateField.Description = P(3)
                TemplateField.TabIndex = CInt(TabIndex)
                TabIndex += 1
                ' Every descriptor ends with a trailing comma, so position 16 is an empty string
                ' for all of them.
                TemplateField.Documentation = P(16)
                ' Only Numero also copies a letter: A for ProcesoAutorizar, B for ProcesoRechazar
                ' and C for TipoProceso. A type name not listed here leaves FieldType unset.
                Select Case P(4)
                    Case "Texto"
                        TemplateField.FieldType = "TEXTO"
                    Case "Clave"
                        TemplateField.FieldType = "CLAVE"
                    Case "Numero"
                        TemplateField.FieldType = "NUMERO"
                        TemplateField.Letter = P(5)
                    Case "Fecha"
                        TemplateField.FieldType = "FECHA"
                    Case "Archivo"
                        TemplateField.FieldType = "ARCHIVO"
                    Case "SINO"
                        TemplateField.FieldType = "SINO"
                End Select
                TemplateField.Width = CInt(P(6))
                ' A length of "0" leaves Length unset; otherwise it is parsed, so Nombre gets 1000
                ' and both parameter texts get 4000.
                If P(7) <> "0" Then TemplateField.Length = CInt(P(7))
                ' Only the exact text "Si" gives 1; "No" or an empty position gives 0. The same
                ' rule applies to the flags below.
                TemplateField.isMandatory = If(P(8) = "Si", 1, 0)
                ' A base field of "0" leaves BaseField unset. Every descriptor here uses 0.
                If P(9) <> "0" Then TemplateField.BaseField = CInt(P(9))
                TemplateField.Hide = If(P(10) = "Si", 1, 0)
                TemplateField.MultiLine = If(P(11) = "Si", 1, 0)
                TemplateField.Read_Only = If(P(12) = "Si", 1, 0)
                TemplateField.IsEmail = If(P(13) = "Si", 1, 0)
                TemplateField.DefaultValue = P(14)
                ' Only E and D set a section and turn on ActualizaChecka; any other value leaves
                ' both at their defaults.
                If (P(15) = "E") Then
                    TemplateField.SectionType = "E"c
                    TemplateField.ActualizaChecka = True
                ElseIf (P(15) = "D") Then
                    TemplateField.SectionType = "D"c
                    TemplateField.ActualizaChecka = True
                End If

                TemplateFieldCollection.Add(TemplateField)
            Next
            Return TemplateFieldCollection
        End Function

        ''' <summary>
        ''' AssemblyName is used both as the module name in the book info and as the first argument
        ''' of CLS_BookStructure. The book's name and description, and the template's name and
        ''' description, all come from BookName.
        ''' </summary>
        Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
            Dim Res As CLS_BookStructure = Nothing
            Try
                Dim BookInfo = New CLS_BookInfo()
                BookInfo.Description = BookName
                BookInfo.Name = BookName
                BookInfo.IsForModule = True
                BookInfo.ModuleName = AssemblyName
                Dim oTemplate As New CLS_Template(BookName)
                oTemplate.Description = BookName
                ' Builds a new field collection on every call, so each structure gets its own
                ' template fields.
                oTemplate.Fields = GetTemplateFieldCollection()
                oTemplate.Version = TemplateVersion
                Res = New CLS_BookStructure(AssemblyName, BookInfo, "Book para el registro de la clase iCicloProcesos", oTemplate)
            Catch ex As Exception
                ' Any failure while building the book info, template or structure is rethrown with
                ' this method's name as prefix. When no exception occurs, Res holds the new
                ' structure.
                Throw New Exception(String.Format("CLS_iCicloProcesosBAL.GetBookStructure : {0}", ex.Message))
            End Try
            Return Res
        End Function
#End Region

    End Class
End Namespace
