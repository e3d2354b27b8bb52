Namespace EntityObjects.Procesos

    ''' <summary>
    ''' Descriptor de un proceso (Buzón, Ciclo de autorización, Digitalizador, Estaciones): si corre en
    ''' un hilo y avisa a una forma (FORM), y si se registra con ServerZero (SERVER0, SERVER0IP,
    ''' SERVER0PORT).
    ''' </summary>
    Public Class CLS_LorvavexProcess_Info
        Public Property Id As Integer
        ''' <summary>Identificador del proceso (GUID) con el que se registra en ServerZero.</summary>
        Public Property PROCESSID As String
        Public Property [MODULE] As String
        Public Property NAME As String
        Public Property DESCRIPTION As String
        Public Property ISAUTO As Boolean
        ''' <summary>Conectar con ServerZero.</summary>
        Public Property SERVER0 As Boolean
        ''' <summary>Correr en un hilo y reportar a la forma; de lo contrario corre en línea.</summary>
        Public Property FORM As Boolean
        Public Property SERVER0IP As String
        Public Property SERVER0PORT As Integer
    End Class

End Namespace

Namespace EntityObjects.Procesos.Win32.xCFC120010

    ''' <summary>Ayudas (listas de selección) del asistente de ciclos.</summary>
    Public Enum CLS_Ayudas
        HlpFieldFilter = 1
        HlpUser = 2
    End Enum

End Namespace
