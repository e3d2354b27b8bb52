Namespace BusinessLayer.Procesos

    ''' <summary>
    ''' Negocio de los descriptores de proceso (CLS_LorvavexProcess_Info). Los procesos arman hoy su
    ''' descriptor en GetProcess, así que esta clase no tiene miembros propios.
    ''' </summary>
    Public Class CLS_LorvavexProcess_BAL
    End Class

End Namespace
