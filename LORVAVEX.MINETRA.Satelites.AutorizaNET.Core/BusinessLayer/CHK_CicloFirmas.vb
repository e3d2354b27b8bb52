Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer

Namespace BusinessLayer
    ''' <summary>
    ''' Verificación de las tablas del Módulo de Ciclo de firmas: entrega al framework la estructura de
    ''' cada book del módulo (GetBookStructure de cada BAL), que crea el book o le agrega los campos que
    ''' le falten, y llena los catálogos del módulo (estatus de los documentos y calendario laboral del
    ''' año). ProgressTable lleva el avance por book y ProgressPercent el porcentaje.
    ''' </summary>
    Public Class CHK_CicloFirmas

#Region "Constantes"
        ''' <summary>Nombre del módulo dueño de los books.</summary>
        Public Const AssemblyName As String = "AutorizaNET"
#End Region

#Region "Propiedades"
        ''' <summary>Avance de la verificación: una fila por book (Book, Descripcion, Estatus).</summary>
        Public ReadOnly Property ProgressTable As New DataTable("Progreso")

        Public Event ProgressPercent(ByVal porcentaje As Integer)

        Private ReadOnly Estructuras As New List(Of Func(Of CLS_BookStructure))
#End Region

#Region "Constructor"
        Public Sub New()
            ProgressTable.Columns.Add("Book", GetType(String))
            ProgressTable.Columns.Add("Descripcion", GetType(String))
            ProgressTable.Columns.Add("Estatus", GetType(String))
            Agregar("iCicloAutorizaciones", "Ciclos de autorización", Function() New CLS_iCicloAutorizacionesBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloConfigEstaciones", "Estaciones", Function() New CLS_iCicloConfigEstacionesBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloConfigGruposFirmantes", "Grupos firmantes", Function() New CLS_iCicloConfigGruposFirmantesBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloConfigUsuariosFirmantes", "Usuarios firmantes", Function() New CLS_iCicloConfigUsuariosFirmantesBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloGrupoProceso", "Botones de proceso", Function() New CLS_iCicloGrupoProcesoBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloProcesos", "Procesos del ciclo", Function() New CLS_iCicloProcesosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloProcesosEstaciones", "Procesos de las estaciones", Function() New CLS_iCicloProcesosEstacionesBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloReglas", "Reglas", Function() New CLS_iCicloReglasBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloFieldsBookDD", "Campos del documento digital", Function() New CLS_iCicloFieldsBookDD_BAL().GetBookStructure(AssemblyName))
            Agregar("iCicloIntermedio", "Documentos por entrar al ciclo", Function() New CLS_iCicloIntemedioBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloBitacora", "Bitácora", Function() New CLS_iCicloBitacoraBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosPendientes", "Documentos pendientes", Function() New CLS_iCicloDocumentosPendientesBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosFirmados", "Documentos firmados", Function() New CLS_iCicloDocumentosFirmadosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosRechazados", "Documentos rechazados", Function() New CLS_iCicloDocumentosRechazadosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosFinalizados", "Documentos finalizados", Function() New CLS_iCicloDocumentosFinalizadosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosEscalados", "Documentos escalados", Function() New CLS_iCicloDocumentosEscaladosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosTransferidos", "Documentos transferidos", Function() New CLS_iCicloDocumentosTransferidosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosCancelados", "Documentos cancelados", Function() New CLS_iCicloDocumentosCanceladosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosDescartados", "Documentos descartados", Function() New CLS_iCicloDocumentosDescartadosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosDevueltos", "Documentos devueltos", Function() New CLS_iCicloDocumentosDevueltosBAL().GetBookStructure(AssemblyName))
            Agregar("iCicloDocumentosAdjuntos_", "Archivos adjuntos", Function() New CLS_iCicloDocumentosAdjuntosBAL().GetBookStructure(AssemblyName))
            Agregar("EstatusDocumentosDigitales", "Estatus de los documentos", Function() New CLS_EstatusDocumentosDigitalesBAL().GetBookStructure(AssemblyName))
            Agregar("CalendarioLaboral", "Calendario laboral", Function() New CLS_CalendarioLaboralBAL().GetBookStructure(AssemblyName))
        End Sub

        Private Sub Agregar(ByVal Book As String, ByVal Descripcion As String, ByVal Estructura As Func(Of CLS_BookStructure))
            ProgressTable.Rows.Add(Book, Descripcion, "Por verificar")
            Estructuras.Add(Estructura)
        End Sub
#End Region

#Region "Procesos"
        ''' <summary>
        ''' Verifica cada book del módulo y llena sus catálogos. Regresa el número de books verificados
        ''' (mayor que 0 cuando terminó bien); un error detiene la verificación.
        ''' </summary>
        Public Function ExecuteAssemblyBookStructure() As Integer
            Dim Verificados As Integer = 0
            Try
                Dim FuncionesBAL As New Funciones.CLS_FuncionesBAL
                For i As Integer = 0 To Estructuras.Count - 1
                    ProgressTable.Rows(i)("Estatus") = "Verificando"
                    FuncionesBAL.VerificationBooks(Estructuras(i)(), AssemblyName)
                    ProgressTable.Rows(i)("Estatus") = "Correcto"
                    Verificados += 1
                    RaiseEvent ProgressPercent(CInt(Verificados * 100 / (Estructuras.Count + 1)))
                Next
                Call New CLS_EstatusDocumentosDigitalesBAL().DefaultStatus()
                Call New CLS_CalendarioLaboralBAL().CreateCalendar()
                ' Los reportes generales del módulo: el resumen del buzón y los historiales de documento y de ciclo.
                Dim ReportesBAL As New Reportes.CLS_ReportesBAL
                ReportesBAL.GetOrCreateResumeTotalDDGeneral()
                ReportesBAL.GetOrCreateDocumentHistory()
                ReportesBAL.GetOrCreateCycleHistory()
                RaiseEvent ProgressPercent(100)
                Return Verificados
            Catch ex As Exception
                If Verificados < ProgressTable.Rows.Count Then ProgressTable.Rows(Verificados)("Estatus") = "Error"
                Throw New Exception(String.Format("CHK_CicloFirmas.ExecuteAssemblyBookStructure: {0}", ex.Message))
            End Try
        End Function
#End Region

    End Class
End Namespace
