' Business-layer class for station configuration records, whose data calls all go through one
' private data-access object and whose template describes each record's fields. Every data method
' forwards its arguments to the matching data-access method and returns the result unchanged. Any
' exception is replaced by a new System.Exception whose message is the class and method name
' followed by the original message. The ConnectionString property reads and writes the data-access
' object's own value, so setting it configures every later call on the same instance. Save chooses
' between insert and update. GetBookStructure builds a registration structure from book info and a
' template whose fields GetTemplateFieldCollection parses from comma-separated specs.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_BookInfoBAL
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_BookStructure
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_Template
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields

Namespace BusinessLayer

    ''' <summary>
    ''' CLS_iCicloConfigEstacionesBAL --> Clase que define las operaciones lógicas para la clase iCicloConfigEstaciones.
    ''' </summary>
    Public Class CLS_iCicloConfigEstacionesBAL

        ''' <summary>
        ''' Define el nombre del modelo
        ''' </summary>
        Public Const BookName As String = "iCicloConfigEstaciones"

#Region "Constructor y Propiedades"

        ''' <summary>
        ''' Objeto DAL que se usará como capa de acceso a datos
        ''' </summary>
        Private iConfigCicloFirmasDAL As New CLS_iCicloConfigEstacionesDAL()

        ''' <summary>
        ''' Propiedad que almacena la cadena de conexión usada para la conexión a la BD
        ''' </summary>
        Public Property ConnectionString As String
            Get
                ' Nothing is stored in this class; the value comes straight from the single
                ' data-access instance.
                Return iConfigCicloFirmasDAL.ConnectionString
            End Get
            Set(value As String)
                ' Each instance of this class owns its own data-access object, so the value set
                ' here affects only calls made through this instance.
                iConfigCicloFirmasDAL.ConnectionString = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Devuelve un objeto iCicloConfigEstaciones basado en el ID recibido
        ''' </summary>
        ''' <param name="Id">Id (PK) del objeto</param>
        ''' <remarks>Hace uso del método correspondiente de la capa DAL para obtener los datos del objeto desde la BD</remarks>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_iCicloConfigEstacionesInfo
            ' This is the wrapping pattern every data method below follows.
            Try
                Return iConfigCicloFirmasDAL.GetEntityObject(Id)
            Catch ex As Exception
                ' Only ex.Message is carried over, so callers receive a plain System.Exception
                ' with no inner exception and the message prefixed by
                ' "CLS_iCicloConfigEstacionesBAL.GetEntityObject : ".
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetEntityObject : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Looks a record up by the pair of cycle key and station key rather than by Id, with the
        ''' same error wrapping.
        ''' </summary>
        Public Function GetEntityObjectByCodeCycleAndCodeStation(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String) As CLS_iCicloConfigEstacionesInfo
            Try
                Return iConfigCicloFirmasDAL.GetEntityObjectByCodeCycleAndCodeStation(ClaveCiclo, ClaveEstacion)
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetEntityObjectByCodeCycleAndCodeStation : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Permite guardar un objeto iCicloConfigEstaciones sin importar si es nuevo o una actualización
        ''' </summary>
        ''' <param name="iConfigCicloFirmasInfo">Objeto que se desea guardar</param>
        ''' <returns>Devuelve el Id(PK) del objeto creado o actualizado</returns>
        ''' <remarks>Si el Id del objeto es cero se creará como un nuevo registro y se devolverá del nuevo registro</remarks>
        Public Function Save(ByVal iConfigCicloFirmasInfo As CLS_iCicloConfigEstacionesInfo) As Integer
            ' _Id only holds the value returned by Insert; every path below either returns or
            ' throws, so the initial zero is never returned on its own.
            Dim _Id As Integer = 0
            Try

                If iConfigCicloFirmasInfo IsNot Nothing Then
                    With iConfigCicloFirmasInfo

                        ' Id zero marks a new record. For example, Id = 0 goes to Insert and the
                        ' DAL's result is returned, while Id = 15 goes to Update and 15 is
                        ' returned unchanged. Any non-zero Id, including a negative one, takes the
                        ' update path.
                        If .Id = 0 Then
                            _Id = iConfigCicloFirmasDAL.Insert(iConfigCicloFirmasInfo)
                            Return _Id
                        Else
                            iConfigCicloFirmasDAL.Update(iConfigCicloFirmasInfo)
                            Return .Id

                        End If


                    End With
                Else
                    ' This exception is caught by the Catch below and rewrapped, so the caller
                    ' sees the message prefixed with "CLS_iCicloConfigEstacionesBAL.Save: ".
                    Throw New System.Exception("No recibí el parámetro correcto para guardar los datos.")
                End If
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.Save: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Permite eliminar el registro de un objeto iCicloConfigEstaciones de la BD
        ''' </summary>
        ''' <param name="Id">Código/Clave/ID del objeto a eliminar</param>
        ''' <returns>Devuelve el número de registros eliminados</returns>
        Public Function Delete(ByVal Id As Integer) As Integer
            Try
                ' Returns whatever count the DAL reports for the Id, with no check of its own.
                Return iConfigCicloFirmasDAL.Delete(Id)
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.Delete: {0}", ex.Message))
            End Try
        End Function

#Region "Consultas Personalizadas"
        ''' <summary>
        ''' First of two GetStationsList overloads: this one filters by station type plus a
        ''' cycle-station key and returns a DataTable, while the one taking only a cycle key returns
        ''' a typed list.
        ''' </summary>
        Public Function GetStationsList(ByVal TipoEstacion As CLS_EnumInfo.TiposEstacion, ByVal ClaveCicloEstacion As String) As DataTable
            Try
                Return iConfigCicloFirmasDAL.GetStationsList(TipoEstacion, ClaveCicloEstacion)
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetStationsList: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' FilterId is ByRef and is passed straight on, so any value the DAL writes into it reaches
        ''' the caller.
        ''' </summary>
        Public Function GetFilterByID(ByVal BookId As Integer, ByRef FilterId As Integer) As DataTable
            Try
                Return iConfigCicloFirmasDAL.GetFilterByID(BookId, FilterId)
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetFilterByID: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Passes only the BookId through and returns the DAL's table as is.
        ''' </summary>
        Public Function GetFilterSimpleHelpTable(ByVal BookId As Integer) As DataTable
            Try
                Return iConfigCicloFirmasDAL.GetFilterSimpleHelpTable(BookId)
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetFilterSimpleHelpTable: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' This overload checks a station key against a record Id; the three-argument overload
        ''' checks it against a cycle key and NUM_DOC instead. The Boolean is whatever the DAL
        ''' decides.
        ''' </summary>
        Public Function ValidateStationKey(ByVal ClaveEstacion As String, ByVal Id As Integer) As Boolean
            Try
                Return iConfigCicloFirmasDAL.ValidateStationKey(ClaveEstacion, Id)
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.ValidateStationKey: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Same cycle-key lookup as GetStationsListTable, but returned as entity objects instead of
        ''' a DataTable.
        ''' </summary>
        Public Function GetStationsList(ByVal ClaveCiclo As String) As List(Of CLS_iCicloConfigEstacionesInfo)

            Try
                Return iConfigCicloFirmasDAL.GetStationsList(ClaveCiclo)

            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetStationsList: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Table form of the cycle-key station lookup.
        ''' </summary>
        Public Function GetStationsListTable(ByVal ClaveCiclo As String) As DataTable

            Try
                Return iConfigCicloFirmasDAL.GetStationsListTable(ClaveCiclo)

            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetStationsListTable: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Overload keyed by cycle and NUM_DOC instead of record Id; it shares the error prefix
        ''' with the other ValidateStationKey, so messages do not tell the two apart.
        ''' </summary>
        Public Function ValidateStationKey(ByVal ClaveEstacion As String,
                                           ByVal ClaveCiclo As String,
                                           ByVal NUM_DOC As Integer) As Boolean
            Try
                Return iConfigCicloFirmasDAL.ValidateStationKey(ClaveEstacion, ClaveCiclo, NUM_DOC)
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.ValidateStationKey: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Returns the DAL's string for the filter Id without changing it.
        ''' </summary>
        Public Function FilterString(ByVal IdFiltro As Integer) As String
            Try
                Return iConfigCicloFirmasDAL.FilterString(IdFiltro)
            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.FilterString: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Three GetStationListforChange overloads follow, and all use the same error prefix. This
        ''' one adds a list of station keys as a single string; the next takes one order value; the
        ''' third takes an order range and returns entity objects.
        ''' </summary>
        Public Function GetStationListforChange(ByVal ClaveCiclo As String,
                                                ByVal ListaClavesEstaciones As String,
                                                ByVal OrdenEstacion As Integer) As DataTable
            Try
                Return iConfigCicloFirmasDAL.GetStationListforChange(ClaveCiclo, ListaClavesEstaciones, OrdenEstacion)

            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetStationListforChange: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' Differs from the range overload only in argument count, so passing a third Integer
        ''' selects the List-returning version.
        ''' </summary>
        Public Function GetStationListforChange(ByVal ClaveCiclo As String,
                                                ByVal OrdenEstacion As Integer) As DataTable
            Try
                Return iConfigCicloFirmasDAL.GetStationListforChange(ClaveCiclo, OrdenEstacion)

            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetStationListforChange: {0}", ex.Message))
            End Try
        End Function
        ''' <summary>
        ''' OrdenInicio and OrdenFin are passed to the DAL as they are; this layer does not check
        ''' that the start is not greater than the end.
        ''' </summary>
        Public Function GetStationListforChange(ByVal ClaveCiclo As String,
                                                ByVal OrdenInicio As Integer,
                                                ByVal OrdenFin As Integer) As List(Of CLS_iCicloConfigEstacionesInfo)
            Try
                Return iConfigCicloFirmasDAL.GetStationListforChange(ClaveCiclo, OrdenInicio, OrdenFin)

            Catch ex As Exception
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetStationListforChange: {0}", ex.Message))
            End Try
        End Function


#End Region


        Public Const ClaveE_Inicio As String = "EST-INICIO"
        Public Const ClaveE_Fin As String = "EST-FIN"
        ''' <summary>
        ''' Assigned to the template's Version in GetBookStructure.
        ''' </summary>
        Public Const TemplateVersion As String = "1.0.0.3"

        ''' <summary>
        ''' Each spec string has 17 comma-separated positions: X, Y, field name, description, type,
        ''' letter, width, length, mandatory, base field, hidden, multiline, read-only, email,
        ''' default, section and documentation. In the first entry, "Clave" fills the name, the
        ''' description and the type, with width 112 and length 50. The 14 entries put Y at 0 to 260
        ''' in steps of 20.
        ''' </summary>
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection

            ''Generando la lista de campos
            Dim _FieldsList As New List(Of String) From {
                    String.Format("{0},{1},{2},Clave,Clave,,{3},{4},Si,0,No,No,No,No,,E,clave de estacion", 0, 0, "Clave", 112, 50),
                    String.Format("{0},{1},{2},ClaveCicloEstacion,Texto,,{3},{4},No,0,No,No,No,No,,E,Clave de ciclo de estacion ala cual pertenece", 0, 20, "ClaveCicloEstacion", 112, 50),
                    String.Format("{0},{1},{2},Nombre,Texto,,{3},{4},Si,0,No,No,No,No,,E,Nombre del ciclo de firmas", 0, 40, "Nombre", 112, 50),
                    String.Format("{0},{1},{2},Descripcion,Texto,,{3},{4},No,0,No,Si,No,No,,E,Descripcion del ciclo de firmas", 0, 60, "Descripcion", 300, 500),
                    String.Format("{0},{1},{2},BookId,Numero,A,{3},{4},Si,0,No,No,No,No,,E,BookId del Book origen para el ciclo de firmas", 0, 80, "BookId", 112, 50),
                    String.Format("{0},{1},{2},FirmasMinimas,Numero,G,{3},{4},No,0,No,No,No,No,,E,Cantidad minima de firmas, para finalizar ciclo de firmas.", 0, 100, "FirmasMinimas", 112, 50),
                    String.Format("{0},{1},{2},TiempoLimite,Numero,H,{3},{4},No,0,No,No,No,No,,E,", 0, 120, "TiempoLimite", 112, 50),
                    String.Format("{0},{1},{2},OrdenEstacion,Numero,J,{3},{4},No,0,No,No,No,No,,E,Order de flijo de la estacion", 0, 140, "OrdenEstacion", 112, 50),
                    String.Format("{0},{1},{2},SeguirOrden,SINO,,{3},{4},No,0,No,No,No,No,,E,Si se seguira el orden jerarquico de los grupos firmantes", 0, 160, "SeguirOrden", 112, 50),
                    String.Format("{0},{1},{2},EstacionInicio,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si es la estacion inicial del ciclo", 0, 180, "EstacionInicio", 112, 50),
                    String.Format("{0},{1},{2},EstacionFinal,SINO,,{3},{4},No,0,No,No,No,No,,E,Permite saber si es la estacion final del ciclo", 0, 200, "EstacionFinal", 112, 50),
                    String.Format("{0},{1},{2},CambiarOrden,SINO,,{3},{4},No,0,No,No,No,No,,E,permite saber si la estacion actual seguira el orden normal o seguira un nuevo orden", 0, 220, "CambiarOrden", 112, 50),
                    String.Format("{0},{1},{2},SiguienteEstacion,Texto,,{3},{4},No,0,No,No,No,No,,E,Permite saber la clave de la nueva estacion la cual  seguira", 0, 240, "SiguienteEstacion", 112, 50),
                    String.Format("{0},{1},{2},EjecProcxTrans,SINO,,{3},{4},No,0,No,No,No,No,,E,permite saber si ejecutara el proceso por estacion despues de transferencia", 0, 260, "EjecProcxTrans", 112, 50)
                    }

            Dim CollectionObj As New CLS_Template_Field_Collection
            Dim TabIndex As Double = 0
            For Each _Field As String In _FieldsList
                Dim FieldObj As New CLS_Template_Fields
                ' The limit of 17 keeps any later commas inside the last element. FirmasMinimas'
                ' documentation "Cantidad minima de firmas, para finalizar..." stays whole in
                ' FieldConf(16) instead of being cut at its comma.
                Dim FieldConf() As String = _Field.Split({","c}, 17)
                With FieldObj
                    .Coord_X = FieldConf(0)
                    .Coord_Y = FieldConf(1)
                    .FieldName = FieldConf(2)
                    .Description = FieldConf(3)
                    ' TabIndex follows list order, running from 0 for Clave to 13 for
                    ' EjecProcxTrans.
                    .TabIndex = TabIndex

                    .Documentation = FieldConf(16)
                    ' A type outside these six labels leaves FieldType unset. Only numeric fields
                    ' take a Letter: BookId gets A, FirmasMinimas G, TiempoLimite H and
                    ' OrdenEstacion J.
                    Select Case FieldConf(4)
                        Case "Texto"
                            .FieldType = "TEXTO"
                        Case "Clave"
                            .FieldType = "CLAVE"
                        Case "Numero"
                            .FieldType = "NUMERO"
                            .Letter = FieldConf(5)
                        Case "Fecha"
                            .FieldType = "FECHA"
                        Case "Archivo"
                            .FieldType = "ARCHIVO"
                        Case "SINO"
                            .FieldType = "SINO"
                    End Select
                    .Width = FieldConf(6)
                    ' "0" means no length. Every spec here gives 50, or 500 for Descripcion, so
                    ' Length is always set.
                    If FieldConf(7) <> "0" Then
                        .Length = FieldConf(7)
                    End If

                    ' Only the exact text "Si" yields True; "No" or anything else yields False.
                    ' The same rule applies to the flags below.
                    .isMandatory = FieldConf(8) = "Si"

                    ' Every spec here has "0" in this position, so BaseField is never assigned
                    ' from this list.
                    If FieldConf(9) <> "0" Then
                        .BaseField = FieldConf(9)
                    End If

                    .Hide = FieldConf(10) = "Si"
                    .MultiLine = FieldConf(11) = "Si"

                    .Read_Only = FieldConf(12) = "Si"
                    .IsEmail = FieldConf(13) = "Si"

                    ' An empty position gives an empty default; no spec here supplies one.
                    .DefaultValue = FieldConf(14)

                    ' Only "E" or "D" set SectionType and ActualizaChecka; any other value leaves
                    ' both at their defaults. All current specs use "E".
                    If FieldConf(15) = "E" Then
                        .SectionType = "E"c
                        .ActualizaChecka = True
                    ElseIf FieldConf(15) = "D" Then
                        .SectionType = "D"c
                        .ActualizaChecka = True
                    End If

                    ' Fields are added in list order, which matches their TabIndex.
                    CollectionObj.Add(FieldObj)
                    TabIndex += 1
                End With
            Next
            Return CollectionObj
        End Function

        ''' <summary>
        ''' Obtiene la estructura de datos necesaria para su registro: BookInfo (registro general del Book), 
        ''' Template (Definición de los campos del modelo),(Opcional) Array de los datos iniciales.
        ''' </summary>
        ''' <param name="AssemblyName">Nombre del satélite, se usará para registrar al BookInfo como paquete</param>
        ''' <returns>CLS_BookStructure</returns>
        ''' <remarks>Requiere referencia a la DLL de eBook y así poder obtener los objetos BookInfo, BookStructure, Template y TemplateFields
        ''' </remarks>
        Public Function GetBookStructure(ByVal AssemblyName As String) As CLS_BookStructure
            Dim _BookStructure As CLS_BookStructure = Nothing
            Try

                ' The book is registered under BookName for both name and description and marked
                ' as belonging to the module named by AssemblyName.
                Dim _BookInfo As New CLS_BookInfo
                With _BookInfo
                    .Description = BookName
                    .Name = BookName
                    .IsForModule = True
                    .ModuleName = AssemblyName
                End With

                ' The template takes its fields from GetTemplateFieldCollection, so an edit to the
                ' spec list changes what gets registered, and TemplateVersion labels that field
                ' set.
                Dim TemplateObj As New CLS_Template(BookName)
                With TemplateObj
                    .Description = BookName
                    .Fields = Me.GetTemplateFieldCollection()
                    .Version = TemplateVersion
                End With

                ' The structure combines the assembly name, the book info, a fixed description
                ' text and the template.
                Return New CLS_BookStructure(AssemblyName, _BookInfo, "Book para el registro de la clase iCicloConfigEstaciones", TemplateObj)

            Catch ex As Exception
                ' Errors raised while parsing the field specs, such as a spec with fewer than 17
                ' positions causing an index error, also reach this handler and get the
                ' GetBookStructure prefix.
                Throw New System.Exception(String.Format("CLS_iCicloConfigEstacionesBAL.GetBookStructure: {0}", ex.Message))
            End Try
        End Function


    End Class

End Namespace
