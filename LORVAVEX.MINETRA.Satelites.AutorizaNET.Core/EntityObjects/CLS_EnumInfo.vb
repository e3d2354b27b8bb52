Namespace EntityObjects

    ''' <summary>
    ''' Enumeraciones del módulo de ciclos de autorización. Los valores que la base de datos guarda
    ''' (estatus de los documentos, tipo de estación) conservan los números que usan los scripts.
    ''' </summary>
    Public Class CLS_EnumInfo

#Region "Documentos"
        ''' <summary>
        ''' Estatus de un documento digital dentro del ciclo; el número es el que guardan los books
        ''' y comparan los scripts (CLS_FuncionesDAL.StringEstatus da su texto).
        ''' Autorizando y SinFirma son otros nombres de Pendiente, FirmadoPorRevisar y Firma_RevisionGeneral de RevisarFirma y
        ''' RechazadoPorRevisar de RevisarRechazo (el buzón compara su texto con el de la fila; Autorizando es 0).
        ''' </summary>
        Public Enum EstatusDocumentoDigital
            Pendiente = 0
            EnProceso = 1
            Firmado = 2
            Cancelado = 3
            RevisarFirma = 4
            EnteradoFirma = 5
            Transfiriendo = 6
            Transferido = 7
            Recibido_Transferencia = 8
            ProcesoRechazo = 9
            Rechazado = 10
            RevisarRechazo = 11
            EnteradoRechazo = 12
            GrupoFirmado = 13
            Finalizado = 14
            Escalado = 15
            Autorizado = 16
            Autorizando = 0
            Firma_RevisionGeneral = 4
            FirmadoPorRevisar = 4
            RechazadoPorRevisar = 11
            Revisado = 21
            SinFirma = 0
            Tranferido = 23
        End Enum

        ''' <summary>
        ''' Color de cada estatus (mismo valor que EstatusDocumentoDigital). El nombre lleva el color:
        ''' sin el prefijo Cn_ y sin guiones bajos queda el valor ARGB negado.
        ''' </summary>
        Public Enum ColoresEstatus
            C1_10_496 = 0
            C2_7_876_870 = 1
            C3_13_447_886 = 2
            C4_8_355_712 = 3
            C5_6_632_142 = 4
            C6_13_726_889 = 5
            C7_23_296 = 6
            C8_29_696 = 7
            C9_989_556 = 8
            C10_360_334 = 9
            C11_65_536 = 10
            C12_40_121 = 11
            C13_5_103_070 = 12
            C14_12_799_119 = 13
            C15_12_156_236 = 14
            C16_7_114_533 = 15
            C1_16_744_448 = 16
            C2_6_751_336 = 17
            C3_12_525_360 = 18
            C4_9_728_477 = 19
            C5_3_318_692 = 20
            C6_10_510_688 = 21
            C7_2_894_893 = 22
            C8_32_944 = 23
        End Enum

        ''' <summary>Acción sobre un documento del buzón.</summary>
        Public Enum AccionDocumentos
            none
            Firmar
            Rechazar
            Tranferir
            ConfirmarFirmas
            ConfirmarRechazo
        End Enum

        ''' <summary>Libros de documentos de cada ciclo (prefijo del nombre del book).</summary>
        Public Enum TablesSiiDoc
            iCicloDocumentosPendientes
            iCicloDocumentosFirmados
            iCicloBitacora
            iCicloDocumentosTransferidos
        End Enum
#End Region

#Region "Buzon"
        ''' <summary>Sección del buzón.</summary>
        Public Enum Seccion
            DocumentosPendientes
            DocumentosFirmados
            DocumentosFinalizados
            DocumentosRechazados
            DocumentosEscalados
            DocumentosTransferidos
            Todos
            MiBuzon
            Entrada
            PORFIRMAR
            FIRMADOS
            ENTERADO
            TRANSFIRIO
            NOAUTORIZADOS
            RECHAZOS
            Rechazados
            Tranferidos
            TranferidosPorMi
            EnProceso
            AMD
            BookSection
            DescripcionSection
            DimensionSection
            FotografiaSection
            GeneralSection
            NomenclaturaSection
        End Enum

        ''' <summary>Sufijos de las tablas del resumen del buzón.</summary>
        Public Enum SufijosResumen
            DP
            DF
            DFN
            DR
            DE
            DT
            PORFIRMAR
            FIRMADOS
            ENTERADO
            TRANSFIRIO
            NOAUTORIZADOS
            RECHAZOS
            TODOS
            GENERAL
            RESUMEONLY
            CAPTUREONLY
            MEASUREONLY
            PICTUREONLY
        End Enum

        ''' <summary>Fecha por la que se consulta el historial del ciclo.</summary>
        Public Enum TipoFecha
            Fecha_Recepcion = 0
            Fecha_de_Envio = 1
        End Enum

        ''' <summary>Si el historial del ciclo trae la estructura con elementos.</summary>
        Public Enum CargarEstructura
            Sin_Elementos = 1
            Con_Elementos = 0
        End Enum

        ''' <summary>Sección del buzón en la que aparece un botón de proceso.</summary>
        Public Enum SeccionProceso
            General
            Generado
            Firmado
            NoFirmado
        End Enum
#End Region

#Region "Configuracion"
        ''' <summary>Tipo de estación; Original (jerárquica) y Mancomunada son el TipoDeCiclo guardado.</summary>
        Public Enum TiposEstacion
            Original = 0
            Mancomunada = 1
            Estacion = 2
            EstacionOrden = 3
            PorOrdenEntrega = 4
            LibreAcceso = 5
        End Enum

        ''' <summary>Forma de correr la primera carga de un ciclo.</summary>
        Public Enum TipoEjecucion
            Manual = 0
            Automatica = 1
        End Enum

        ''' <summary>Tipo de un proceso del ciclo; solo los de Actualizacion corren al finalizar.</summary>
        Public Enum TipoProceso
            Actualizacion = 0
            Consulta = 1
        End Enum

        ''' <summary>Origen de los parámetros de un proceso.</summary>
        Public Enum TipoProcesoCiclo
            Procesos
            Estaciones
            Logico
            PROCEDIMIENTOS_AND_CONSULTAS
        End Enum

        ''' <summary>Tipo de firmante que se agrega a un grupo (el combo sigue este orden).</summary>
        Public Enum TipoGruposFirmantes
            Usuario = 0
            Grupo = 1
            Puesto = 2
        End Enum

        Public Enum SeguirOrden
            Seguir_orden
            SI
            NO
        End Enum

        ''' <summary>Modo en el que se abre una forma de configuración.</summary>
        Public Enum AccionesCiclo
            Nuevo
            Alta
            Agregar
            Registrar
            Modificar
            ModificarCiclo
            Editar
            Edicion
            Actualizar
            Ver
            VerDetalles
            Visualizar
            Visualizacion
            Consultar
            Eliminar
            CLONAR
            AsignarCiclo
            CicloAddProcess
            CicloModelsLines
            CorrerTodo
        End Enum

        ''' <summary>Resultado de la validación de una clave.</summary>
        Public Enum TiposErrores
            NoError
            SinError
            Ok
            ClaveActiva
            ClaveDuplicada
            ClaveExistente
            ClaveExistente_notFirstLetter
            ClaveGuionCero
            ClaveIniciaLetra
            ClaveLongitudMinima
            ClaveRepetida
            ClaveTamano
            Duplicado
            ERROR_ExisteRegistro_1
            ERROR_InicioLetra_2
            ERROR_PROCESO_NO_UNICO
            ERROR_PROCESO_PRIMERCARACTER
            ERROR_PROCESO_SIZECARACTER
            ERROR_TamañoMinimo_3
            ErrorChcChartClaves
            ErrorChcPrimerLetra
            ErrorChcTamnoClave
            ErrorInicio
            LetraInicial
            LetraObligatoria
            Llavereptida
            LongitudRegla
            LongitudRegla2
            MinimoSeisCaracteres
            SinTamano
            Tamanominimo
            Tamaño
        End Enum
#End Region

#Region "Reglas"
        ''' <summary>Tipo de campo del book, comparado con dbFieldNameType.</summary>
        Public Enum DataBase_Tipo
            texto
            clave
            numero
            fecha
            sino
            archivo
        End Enum

        Public Enum OperadoresComparativos
            Igual_a
            Diferente_a
            Mayor_que
            Menor_que
            Mayor_o_igual
            Menor_o_igual
            Similar_a
            En_la_lista
        End Enum

        Public Enum OperadoresLogicos
            Y
            O
        End Enum
#End Region

#Region "Calendario"
        ''' <summary>Estatus de un día del calendario laboral ("Laboral" / "No Laboral").</summary>
        Public Enum EstatusDia
            Laboral
            No_Laboral
        End Enum
#End Region

    End Class

End Namespace
