Namespace My.Resources

    ''' <summary>
    ''' Recursos del módulo: textos (flyout y layout del calendario, origen del registro de eventos)
    ''' e íconos de los botones de proceso (imágenes en blanco de 32x32).
    ''' </summary>
    Friend Module Resources

        Private Function Icono() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(32, 32)
        End Function

#Region "Textos"
        ''' <summary>HTML del flyout de una cita del calendario.</summary>
        Friend ReadOnly Property Flyout As String
            Get
                Return "<b>${Subject}</b><br>${Start} - ${End}<br>${Description}"
            End Get
        End Property

        ''' <summary>Layout por omisión del control del calendario.</summary>
        Friend ReadOnly Property LayoutCalendario As String
            Get
                Return "<?xml version=""1.0"" encoding=""utf-8""?><XtraSerializer version=""1.0"" application=""SchedulerControl""><property name=""ActiveViewType"">Month</property></XtraSerializer>"
            End Get
        End Property

        ''' <summary>Origen de los mensajes en el registro de eventos de Windows.</summary>
        Friend ReadOnly Property EventSource As String
            Get
                Return "AutorizaNET"
            End Get
        End Property

        ''' <summary>Registro de eventos de Windows en el que escribe el módulo.</summary>
        Friend ReadOnly Property EventRegisterName As String
            Get
                Return "AutorizaNET"
            End Get
        End Property
#End Region

#Region "Imagenes"
        Friend ReadOnly Property Close32x32 As System.Drawing.Bitmap
            Get
                Return Icono()
            End Get
        End Property

        Friend ReadOnly Property Help32X32 As System.Drawing.Bitmap
            Get
                Return Icono()
            End Get
        End Property

        Friend ReadOnly Property Tranferir As System.Drawing.Bitmap
            Get
                Return Icono()
            End Get
        End Property

        Friend ReadOnly Property ConfirmarFirma_32x32 As System.Drawing.Bitmap
            Get
                Return Icono()
            End Get
        End Property

        Friend ReadOnly Property ConfimarRechazo_32x32 As System.Drawing.Bitmap
            Get
                Return Icono()
            End Get
        End Property
#End Region

    End Module

End Namespace
