Option Strict Off
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones

Namespace BusinessLayer
    Partial Public Class CLS_iCicloDocumentosPendientesBAL
        
        ''' <summary>
        ''' This field is public and used by every member below. The constructor fills it, and
        ''' replacing it with Nothing makes every member throw, including ConnectionString and
        ''' BookName.
        ''' </summary>
        Public iFirmasPendientesDAL As CLS_iCicloDocumentosPendientesDAL
        Public Const TemplateVersion As String = "1.0.0.5"


        ''' <summary>
        ''' Cadena de conexión hacia la base de datos donde se encuentra la tabla.
        ''' </summary>
        ''' <value>Cadena de caracteres</value>
        ''' <returns>La cadena de conexión con el origen de datos.</returns>
        ''' <remarks>
        ''' Fecha:			26/11/2015
        ''' </remarks>
        Public Property ConnectionString() As String
            Get
                ' The connection string and book name live only on the data layer object, and this
                ' class keeps no copy. Assigning a different data layer object to the field
                ' changes what these properties return.
                Return iFirmasPendientesDAL.ConnectionString
            End Get
            Set(ByVal value As String)
                iFirmasPendientesDAL.ConnectionString = value
            End Set
        End Property	  

        ''' <summary>
        ''' Libro donde se encuentra la tabla.
        ''' </summary>
        ''' <value>Dato de tipo cadena de caracteres.</value>
        ''' <returns>Cadena de caracteres</returns>
        ''' <remarks>
        ''' Fecha:			26/11/2015
        ''' </remarks>
        Public Property BookName() As String
            Get
                Return iFirmasPendientesDAL.BookName
            End Get
            Set(ByVal value As String)
                iFirmasPendientesDAL.BookName = value
            End Set
        End Property

        ''' <summary>
        ''' Constructor de la clase
        ''' </summary>
        ''' <remarks>
        ''' Fecha:			26/11/2015
        ''' </remarks>
        Public Sub New()
            ' The data layer object must exist before ConnectionString or BookName is touched,
            ' since both delegate to it.
            iFirmasPendientesDAL = New CLS_iCicloDocumentosPendientesDAL()
        End Sub


        ''' <summary>
        ''' Obtiene el objeto de la capa de datos.
        ''' </summary>
        ''' <param name="Id">Identificador del registro a obtener.</param>
        ''' <param name="NewBookName">Nombre del libro de donde tomará la entidad.</param>
        ''' <returns>Objeto del tipo de la capa de datos</returns>
        ''' <remarks>
        ''' Fecha Creación: 26/11/2015
        ''' Fecha Modifica: 03/03/2016
        ''' </remarks>
        Public Function GetEntityObject( _
            ByVal Id As Integer, _
            Optional ByVal		NewBookName As String = ""	)	As CLS_iCicloDocumentosPendientesInfo

            Dim iFirmasPendientesInfo As CLS_iCicloDocumentosPendientesInfo
                Try
                iFirmasPendientesInfo = iFirmasPendientesDAL.GetEntityObject(Id, NewBookName)
                Return iFirmasPendientesInfo
                Catch ex As Exception
                    ' As in every method of this class, the failure is rethrown as a plain
                    ' Exception. Its message is the class and method name plus the original
                    ' message; the original exception type and stack are not attached.
                    Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetEntityObject : {0}", ex.Message))
                End Try
        End Function

        ''' <summary>
        ''' Obtiene una lista de objetos en base al estatus y ciclo 
        ''' </summary>
        ''' <param name="ClaveCiclo">Clave del ciclo que se esta firmando</param>
        ''' <param name="ClaveEstacion">Clave de la estacion que esta firmando</param>
        ''' <param name="ClaveGrupo">Clave del grupo que esta firmando</param>
        ''' <param name="Estatus">Estatus del documento</param>
        ''' <returns>Lista de objetos de la capa de datos filtrada por el estatus.</returns>
        ''' <remarks>
        ''' Fecha: 25/01/2018
        ''' </remarks>
        Public Function GetListEntityObjectDP(
             ByVal ClaveCiclo As String,
             ByVal ClaveEstacion As String,
             ByVal ClaveGrupo As String,
             ByVal Estatus As CLS_EnumInfo.EstatusDocumentoDigital,
             Optional ByVal NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)

            Try
                Dim iFirmasPendientesInfo As List(Of CLS_iCicloDocumentosPendientesInfo)
                iFirmasPendientesInfo = iFirmasPendientesDAL.GetListEntityObjectDP(ClaveCiclo, ClaveEstacion, ClaveGrupo, Estatus, NewBookName)
                Return iFirmasPendientesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDP : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' This takes the same cycle, station and group keys as GetListEntityObjectDP, but no
        ''' status argument. The selection is left to the data layer.
        ''' </summary>
        Public Function GetListEntityObjectDPByConfirm(
             ByVal ClaveCiclo As String,
             ByVal ClaveEstacion As String,
             ByVal ClaveGrupo As String,
             Optional ByVal NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)

            Try
                Dim iFirmasPendientesInfo As List(Of CLS_iCicloDocumentosPendientesInfo)
                iFirmasPendientesInfo = iFirmasPendientesDAL.GetListEntityObjectDPByConfirm(ClaveCiclo, ClaveEstacion, ClaveGrupo, NewBookName)
                Return iFirmasPendientesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDPByConfirm : {0}", ex.Message))
            End Try
        End Function

        Public Function GetListEntityObjectDPByTranfer(
             ByVal ClaveCiclo As String,
             ByVal ClaveEstacion As String,
             ByVal ClaveGrupo As String,
             Optional ByVal NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
            Try
                Return iFirmasPendientesDAL.GetListEntityObjectDPByTranfer(ClaveCiclo, ClaveEstacion, ClaveGrupo, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDPByTranfer : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' This returns a DataTable rather than a list of entities, and takes only the cycle and
        ''' station keys.
        ''' </summary>
        Public Function GetListEntityObjectDPSingle(
             ByVal ClaveCiclo As String,
             ByVal ClaveEstacion As String,
             Optional ByVal NewBookName As String = "") As DataTable
            Try
                Return iFirmasPendientesDAL.GetListEntityObjectDPSingle(ClaveCiclo, ClaveEstacion, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDPSingle : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' This takes cycle and station only, with no group key. It returns entities rather than
        ''' the DataTable of GetListEntityObjectDPSingle.
        ''' </summary>
        Public Function GetListEntityObjectDPByCyCleAndStation(
             ByVal ClaveCiclo As String,
             ByVal ClaveEstacion As String,
             Optional ByVal NewBookName As String = ""
        ) As List(Of CLS_iCicloDocumentosPendientesInfo)
            Try
                Return iFirmasPendientesDAL.GetListEntityObjectDPByCyCleAndStation(ClaveCiclo, ClaveEstacion, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDPByCyCleAndStation : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Guarda un objeto del tipo específico de la capa de acceso a datos
        ''' </summary>
        ''' <param name="iFirmasPendientesInfo">Objeto del tipo CLS_iCicloDocumentosPendientesInfo de la capa de acceso a datos</param>
        ''' <param name="NewBookName">Nombre de la tabla.</param>
        ''' <returns>Clave del objeto del tipo de la capa de acceso a datos</returns>
        ''' <remarks>
        ''' Fecha Creación: 26/11/2015
        ''' Fecha Modifica: 03/03/2016
        ''' </remarks>
        Public Function Save(	_
            ByVal iFirmasPendientesInfo As CLS_iCicloDocumentosPendientesInfo, _
            Optional ByVal		NewBookName As String = ""	) As Integer

            Dim iRegresa As Integer = 0			
            Try
                ' A Nothing argument fails here, before any data access. Its message reaches the
                ' caller behind the "Save:" prefix.
                If iFirmasPendientesInfo Is Nothing Then
                    Throw New Exception("No recibí el parámetro correcto para guardar los datos.")
                End If

                With iFirmasPendientesInfo
                    
                    ' Id 0 marks a new record: Insert runs and its result is returned as the new
                    ' key. Any other Id, including a negative one, goes to Update, and that same
                    ' Id is returned unchanged.
                    If iFirmasPendientesInfo.Id = 0 Then
                        iRegresa = iFirmasPendientesDAL.Insert(iFirmasPendientesInfo, NewBookName)
                    Else
                        iFirmasPendientesDAL.Update(iFirmasPendientesInfo, NewBookName)
                        iRegresa = .Id
                    End If

                    Return iRegresa

                End With
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.Save: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Borra de forma lógica un objeto del tipo de la capa de acceso a datos
        ''' </summary>
        ''' <param name="Id">Identificador del registro a borrar.</param>
        ''' <param name="NewBookName">Nombre de la tabla de donde se borrara el registro</param>
        ''' <returns>Resultado de la operación</returns>
        ''' <remarks>
        ''' Fecha Creación: 26/11/2015
        ''' Fecha Modifica: 03/03/2016
        ''' </remarks>
        Public Function Delete( _
            ByVal Id As Integer, _
            Optional ByVal NewBookName As String = ""	) As Integer

            Try
                Return iFirmasPendientesDAL.Delete(Id, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.Delete: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Borrado físico de un registro dentro de la tabla
        ''' </summary>
        ''' <param name="Id">Identificador del registro que será borrado.</param>
        ''' <param name="NewBookName">Nombre de la tabla donde se borrara el objeto </param>
        ''' <returns>Entero con el resultado de la transacción.</returns>
        ''' <remarks>
        ''' Fecha:			26/11/2015
        ''' </remarks>
        Public Function Delete2( _
            ByVal		Id As Integer, _
            Optional ByVal		NewBookName As String = ""	) As Integer

            Try
                Return iFirmasPendientesDAL.Delete2(Id, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.Delete2: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Funcion que carga por default la coleccion de datos de acuerdo a la tabla de licenciatario
        ''' </summary>
        ''' <param name="BookId">Identificador del libro</param>
        ''' <returns>Coleccion de registros</returns>
        ''' <remarks>
        ''' Fecha:			26/11/2015
        ''' </remarks>
        Public Function LoadDefault(ByVal BookId As Integer, _
                                 ByVal ClaveCiclo As String) As DataTable
            Dim dt As DataTable
            Try
                ' The book metadata and the cycle's field list are read first, because the data
                ' layer builds the default table from both. An unknown BookId or a cycle without
                ' field definitions is passed on without a check here.
                Dim BookDAL As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                Dim BookInfo As CLS_BookInfo
                Dim Funciones As New CLS_FuncionesBAL
                Dim iCicloFieldsBook_DD_BAL As New CLS_iCicloFieldsBookDD_BAL
                Dim iFieldsCicloBookInfo As New List(Of CLS_iCIcloFieldsBookDD_Info)

                BookInfo = BookDAL.GetBook(BookId)
                iFieldsCicloBookInfo = iCicloFieldsBook_DD_BAL.GetListEntityObject(ClaveCiclo)
                dt = iFirmasPendientesDAL.LoadDefault(BookId, iFieldsCicloBookInfo, BookInfo)
                Return dt
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.LoadDefault: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Funcion que carga la coleccion de datos de los documentos pendientes de un usuario
        ''' </summary>
        ''' <param name="ClaveCiclo">Clave del ciclo activo</param>
        ''' <returns>Coleccion de registros</returns>
        ''' <remarks>
        ''' Fecha:			22/01/2018
        ''' </remarks>
        Public Function LoadDigitalDocumentsDP(ClaveCiclo As String) As DataTable
            Try
                Dim ReportBAL As New CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL
                ' The report name is the prefix plus the cycle key. For example, cycle "ABC" looks
                ' up "GetDocumentosPendientes_ABC", so each cycle needs its own report record.
                Dim Reportinfo As CLS_ReportInfo = ReportBAL.GetReport(String.Format("{0}{1}", "GetDocumentosPendientes_", ClaveCiclo))

                ' A missing report, or one with Id 0 or less, yields Nothing rather than an empty
                ' table. Callers must test for Nothing before reading rows.
                If (Reportinfo Is Nothing OrElse Reportinfo.Id <= 0) Then
                    Return Nothing
                End If

                Return iFirmasPendientesDAL.GetDocumentosPendientes(ClaveCiclo, Reportinfo.StoredProcedure)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.LoadDigitalDocumentsDP: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Valida que un doc este pendiente
        ''' </summary>
        ''' <param name="BookId">Identificador del libro</param>
        ''' <param name="DocumentoId">Identificador del documento</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ValidateDocumentPending(
            ByVal BookId As Integer, ByVal DocumentoId As Integer, ByVal ClaveCiclo As String,
            ByVal ClaveEstacion As String, ByVal ClaveGrupo As String,
            Optional ByVal NewBookName As String = "") As Integer
            Try
                Return iFirmasPendientesDAL.ValidateDocumentPending(BookId, DocumentoId, ClaveCiclo, ClaveEstacion, ClaveGrupo, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.ValidateDocumentPending: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Obtiene un objeto en base a los parametros
        ''' </summary>
        ''' <param name="ClaveCiclo">Clave del ciclo que se esta firmando</param>
        ''' <param name="ClaveEstacion">Clave de la estacion que esta firmando</param>
        ''' <param name="ClaveGrupo">Clave del grupo que esta firmando</param>
        ''' <returns>Objeto de la capa de datos.</returns>
        ''' <remarks>
        ''' Fecha: 15/02/2018
        ''' </remarks>
        Public Function GetListEntityObjectDP2(
             ByVal ClaveCiclo As String,
             ByVal ClaveEstacion As String,
             ByVal ClaveGrupo As String,
             ByVal BookId As Integer,
             ByVal DocumentoId As Integer,
             Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosPendientesInfo

            Try
                Dim iFirmasPendientesInfo As CLS_iCicloDocumentosPendientesInfo
                iFirmasPendientesInfo = iFirmasPendientesDAL.GetListEntityObjectDP2(ClaveCiclo, ClaveEstacion, ClaveGrupo, BookId, DocumentoId, NewBookName)
                Return iFirmasPendientesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDP2: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Objeto tipo Firma Pendiente a objeto bitácora
        ''' </summary>
        ''' <param name="PendienteInfo">Objeto De firma pendiente</param>
        ''' <returns>Objeto tipo bitácora</returns>
        ''' <remarks></remarks>
        Public Function ConvertPendingToBitacora(ByVal PendienteInfo As CLS_iCicloDocumentosPendientesInfo) As CLS_iCicloBitacoraInfo
            Try
                ' PendienteInfo must not be Nothing. The first property read would throw, and the
                ' caller gets the wrapped exception.
                Dim BitacoraInfo = New CLS_iCicloBitacoraInfo()
                
                With BitacoraInfo
                    .Iniciales = PendienteInfo.Iniciales
                    .UsuarioFirmante = PendienteInfo.UsuarioFirmante
                    .ClaveCicloEstacion = PendienteInfo.ClaveCicloEstacion
                    .ClaveEstacion = PendienteInfo.ClaveEstacion
                    .ClaveGrupo = PendienteInfo.ClaveGrupo
                    .BookId = PendienteInfo.BookId
                    .DocumentoId = PendienteInfo.DocumentoId
                    .OrdenEntrega = PendienteInfo.OrdenEntrega
                    .FechaEntrega = PendienteInfo.FechaEntrega
                    .Firmado = PendienteInfo.Firmado
                    .FechaFirma = PendienteInfo.FechaFirma
                    .FirmaEncriptada = PendienteInfo.FirmaEncriptada
                    .FirmaMancomunada = PendienteInfo.FirmaMancomunada
                    .FirmaSuperior = PendienteInfo.FirmaSuperior
                    .ComentarioFirma = PendienteInfo.ComentarioFirma
                    .Visto = PendienteInfo.Visto
                    .FechaVista = PendienteInfo.FechaVista
                    .Transferido = PendienteInfo.Transferido
                    .FechaTransferido = PendienteInfo.FechaTransferido
                    .TransferidoA = PendienteInfo.TransferidoA
                    .TransferidoPor = PendienteInfo.TransferidoPor
                    .ComentarioTransferencia = PendienteInfo.ComentarioTransferencia
                    .AIniciales = PendienteInfo.AIniciales
                    .TransferidoAGrupo = PendienteInfo.TransferidoAGrupo
                    .TransferidoAEstacion = PendienteInfo.TransferidoAEstacion
                    .Estatus = PendienteInfo.Estatus
                    ' Every entry built here starts as not finished, whatever state the pending
                    ' item is in. The pending item's Id is not copied either, so the log entry
                    ' carries no key from it.
                    .Finalizado = False
                    .Rechazado = PendienteInfo.Rechazado
                    .FechaRechazado = PendienteInfo.FechaRechazado
                    .UsuarioRechazo = PendienteInfo.UsuarioRechazo
                    .InicialesRechazo = PendienteInfo.InicialesRechazo
                    .ComentarioRechazo = PendienteInfo.ComentarioRechazo
                    .FechaEscalacion = PendienteInfo.FechaEscalacion
                    .EscaladoA = PendienteInfo.EscaladoA
                    ' The action date is taken from the delivery date, not from the signing date.
                    ' FechaFirma is carried separately above.
                    .FechaAccion = PendienteInfo.FechaEntrega
                End With
                Return BitacoraInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.ConvertPendingToBitacora: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Obtiene el objeto de la capa de datos.
        ''' </summary>
        ''' <param name="NewBookName">Nombre del libro de donde tomará la entidad.</param>
        ''' <returns>Objeto del tipo de la capa de datos</returns>
        ''' <remarks>
        ''' Fecha Creación:     18/01/2018
        ''' </remarks>
        Public Function GetEntityObject(ByVal ClaveCicloEstacion As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal Iniciales As String,
                                        ByVal DocumentoId As Integer, Optional ByVal NewBookName As String = "") As CLS_iCicloDocumentosPendientesInfo
            Try
                Dim iFirmasPendientesInfo As CLS_iCicloDocumentosPendientesInfo
                iFirmasPendientesInfo = iFirmasPendientesDAL.GetEntityObject(ClaveCicloEstacion, ClaveEstacion, ClaveGrupo, Iniciales, DocumentoId, NewBookName)
                Return iFirmasPendientesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetEntityObject : {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' Valida que existe sesion activa del ciclo seleccionado
        ''' </summary>
        ''' <param name="ClaveCiclo">Clave del ciclo </param>
        ''' <returns></returns>
        ''' <remarks>
        ''' Fecha Creación:     31/01/2018
        ''' Ultima modificacion: 02/02/2018 
        ''' </remarks>
        Public Function ValidateActiveCycle(ClaveCiclo As String) As Boolean
            Try
                Dim BookSTRBAL As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                ' The per-cycle book name is the table prefix plus the cycle key. For example,
                ' cycle "ABC" gives "iCicloDocumentosPendientes_ABC", and a Nothing key becomes an
                ' empty suffix.
                Dim Book As String = String.Format("{0}_{1}", "iCicloDocumentosPendientes", ClaveCiclo)
                Dim BookStrInfo = BookSTRBAL.GetBook(Book)

                ' Without that book the cycle counts as inactive and the data layer is never
                ' asked.
                If BookStrInfo Is Nothing Then
                    Return False
                End If

                ' Assigning to the function name sets the return value. The function then ends
                ' normally after the Try block.
                ValidateActiveCycle = iFirmasPendientesDAL.ValidateActiveCycle(Book, ClaveCiclo)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.ValidateActiveCycle : {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' This overload returns a list and differs from the single-record overload above only by
        ''' the missing Integer. A call with four strings binds here, and the fourth string becomes
        ''' NewBookName.
        ''' </summary>
        Public Function GetEntityObject(	_
           ByVal		ClaveCiclo As String, _
           ByVal		ClaveEstacion As String, _
           ByVal		ClaveGrupo As String, _
           Optional ByVal		NewBookName As String = ""	) As List(Of CLS_iCicloDocumentosPendientesInfo)

            Try
                Return iFirmasPendientesDAL.GetEntityObject(ClaveCiclo, ClaveEstacion, ClaveGrupo, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Funcion que carga la coleccion de datos de los documentos pendientes de un usuario
        ''' </summary>
        ''' <param name="ClaveCiclo">Clave del ciclo activo</param>
        ''' <param name="Iniciales">Iniciales del firmante</param>
        ''' <returns>Coleccion de registros</returns>
        ''' <remarks>
        ''' Fecha:			22/01/2018
        ''' </remarks>
        Public Function LoadDigitalDocumentsDP(ClaveCiclo As String, Iniciales As String) As DataTable
            Try
                Dim ReportBAL As New CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL
                ' This overload looks up the report under the fixed name
                ' "GetDocumentosPendientes_" with no cycle suffix. One report record serves every
                ' cycle, and the cycle key and initials go to its stored procedure instead.
                Dim Reportinfo As CLS_ReportInfo = ReportBAL.GetReport("GetDocumentosPendientes_")

                If (Reportinfo Is Nothing OrElse Reportinfo.Id <= 0) Then
                    Return Nothing
                End If

                Return iFirmasPendientesDAL.GetDocumentosPendientes(ClaveCiclo, Reportinfo.StoredProcedure, Iniciales)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.LoadDigitalDocumentsDP: {0}", ex.Message))
            End Try
        End Function

        Public Function ExecuteSignDocument(Folio As String, Iniciales As String, Comentario As String, ClaveCiclo As String) As DataTable
            Try
                ' The procedure name is built from the cycle key in upper case, so "abc" and "ABC"
                ' both call usp_AUTORIZACION_TELLME_ABC. A Nothing key throws here and reaches the
                ' caller through the catch below as a wrapped exception.
                Dim SPName As String = String.Format("usp_{0}{1}", "AUTORIZACION_TELLME_", ClaveCiclo.ToUpper)
                ' The data layer result is cast to DataTable. Any other result type makes the cast
                ' throw, and that is wrapped like every other failure.
                Return CType(iFirmasPendientesDAL.ExecuteSignDocument(Folio, Iniciales, Comentario, SPName), DataTable)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.LoadDigitalDocumentsDP: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' A call with two strings binds to this cycle-only overload. The second string is then
        ''' taken as NewBookName, not as a station key.
        ''' </summary>
        Public Function GetListEntityObjectDPByTranfer(
             ByVal ClaveCiclo As String,
             Optional ByVal NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)
            Try
                Return iFirmasPendientesDAL.GetListEntityObjectDPByTranfer(ClaveCiclo, NewBookName)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetListEntityObjectDPByTranfer: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Busca si el documento esta en estatus pancarta
        ''' </summary>
        ''' <param name="DocumentoId"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDocumentPending(ByVal BookId As Integer, ByVal DocumentoId As Integer, ByVal ClaveCiclo As String,
                                           ByVal ClaveEstacion As String, Optional ByVal NewBookName As String = "") As List(Of CLS_iCicloDocumentosPendientesInfo)

            ' This takes no group key, unlike ValidateDocumentPending. It returns the matching
            ' rows as a list instead of an integer.
            Try
                Dim iFirmasPendientesInfo As List(Of CLS_iCicloDocumentosPendientesInfo)
                iFirmasPendientesInfo = iFirmasPendientesDAL.GetDocumentPending(BookId, DocumentoId, ClaveCiclo, ClaveEstacion, NewBookName)
                Return iFirmasPendientesInfo
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_iCicloDocumentosPendientesBAL.GetDocumentPending: {0}", ex.Message))
            End Try
        End Function

    End Class
End Namespace
