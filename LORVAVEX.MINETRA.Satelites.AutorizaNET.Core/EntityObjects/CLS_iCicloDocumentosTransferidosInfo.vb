' Holds one mutable record for a transferred item. It carries the shared cycle keys (book,
' document, cycle station, station, group, delivery order, status) and the viewed flag and date.
' It also holds the Transferido flag with TransferidoA, TransferidoPor, TransferidoAGrupo,
' TransferidoAEstacion, AIniciales, date and comment, plus Finalizado and Supervisor flags. All 22
' properties are plain read/write pairs over private fields, with no constructor, validation or
' link between them, and the nested FieldNames class gives one name string per property.
Namespace EntityObjects
    ''' <summary>
    ''' This class has no escalation values, unlike CLS_iCicloDocumentosEscaladosInfo, and no
    ''' signing or rejection values, unlike CLS_iCicloBitacoraInfo. Every property it does have uses
    ''' the same name and type as in CLS_iCicloBitacoraInfo.
    ''' </summary>
    Public Class CLS_iCicloDocumentosTransferidosInfo

        ''' <summary>
        ''' Each constant equals its property name except Id, and each matches the same-named
        ''' constant in CLS_iCicloBitacoraInfo.FieldNames. Being Const, the values are compiled into
        ''' referencing assemblies, which see a change only after they are rebuilt.
        ''' </summary>
        Public Class FieldNames
            ''' <summary>
            ''' Id maps to "Num_Doc" here too, the same key the other two classes in this namespace
            ''' use.
            ''' </summary>
            Public Const Id As String = "Num_Doc"
            Public Const Iniciales As String = "Iniciales"
            Public Const BookId As String = "BookId"
            Public Const DocumentoId As String = "DocumentoId"
            Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
            Public Const ClaveGrupo As String = "ClaveGrupo"
            Public Const OrdenEntrega As String = "OrdenEntrega"
            Public Const ClaveEstacion As String = "ClaveEstacion"
            Public Const FechaEntrega As String = "FechaEntrega"
            Public Const Visto As String = "Visto"
            Public Const FechaVista As String = "FechaVista"
            Public Const Estatus As String = "Estatus"
            Public Const Transferido As String = "Transferido"
            Public Const TransferidoA As String = "TransferidoA"
            Public Const TransferidoPor As String = "TransferidoPor"
            Public Const ComentarioTransferencia As String = "ComentarioTransferencia"
            Public Const FechaTransferido As String = "FechaTransferido"
            Public Const TransferidoAGrupo As String = "TransferidoAGrupo"
            Public Const TransferidoAEstacion As String = "TransferidoAEstacion"
            Public Const AIniciales As String = "AIniciales"
            Public Const Finalizado As String = "Finalizado"
            Public Const Supervisor As String = "Supervisor"
        End Class

#Region "Attributes"
        ''' <summary>
        ''' Until set, numbers are 0, flags False, strings Nothing and the three dates
        ''' Date.MinValue. A record never transferred therefore reads FechaTransferido as
        ''' Date.MinValue and TransferidoA as Nothing.
        ''' </summary>
        Private _Id As Integer
        Private _Iniciales As String
        Private _BookId As Double
        Private _DocumentoId As Double
        Private _ClaveCicloEstacion As String
        Private _ClaveGrupo As String
        Private _OrdenEntrega As Double
        Private _ClaveEstacion As String
        Private _FechaEntrega As Date
        Private _Visto As Boolean
        Private _FechaVista As Date
        Private _Estatus As Double
        Private _Transferido As Boolean
        Private _TransferidoA As String
        Private _TransferidoPor As String
        Private _FechaTransferido As Date
        ''' <summary>
        ''' These are plain strings with no check against ClaveEstacion or ClaveGrupo, so a transfer
        ''' target may equal the current station or group.
        ''' </summary>
        Private _TransferidoAEstacion As String
        Private _TransferidoAGrupo As String
        Private _AIniciales As String
        Private _ComentarioTransferencia As String
        Private _Finalizado As Boolean
        Private _Supervisor As Boolean

#End Region

#Region "Properties"
        ''' <summary>
        ''' Stores any Integer, including 0 or negatives, without checks.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(value As Integer)
                _Id = value
            End Set
        End Property
        Public Property Iniciales() As String
            Get
                Return Me._Iniciales
            End Get
            Set(ByVal Value As String)
                Me._Iniciales = Value
            End Set
        End Property

        Public Property BookId() As Double
            Get
                Return Me._BookId
            End Get
            Set(ByVal Value As Double)
                Me._BookId = Value
            End Set
        End Property

        Public Property DocumentoId() As Double
            Get
                Return Me._DocumentoId
            End Get
            Set(ByVal Value As Double)
                Me._DocumentoId = Value
            End Set
        End Property

        Public Property ClaveCicloEstacion() As String
            Get
                Return Me._ClaveCicloEstacion
            End Get
            Set(ByVal Value As String)
                Me._ClaveCicloEstacion = Value
            End Set
        End Property

        Public Property ClaveGrupo() As String
            Get
                Return Me._ClaveGrupo
            End Get
            Set(ByVal Value As String)
                Me._ClaveGrupo = Value
            End Set
        End Property

        Public Property OrdenEntrega() As Double
            Get
                Return Me._OrdenEntrega
            End Get
            Set(ByVal Value As Double)
                Me._OrdenEntrega = Value
            End Set
        End Property

        Public Property ClaveEstacion() As String
            Get
                Return Me._ClaveEstacion
            End Get
            Set(ByVal Value As String)
                Me._ClaveEstacion = Value
            End Set
        End Property

        Public Property FechaEntrega() As Date
            Get
                Return Me._FechaEntrega
            End Get
            Set(ByVal Value As Date)
                Me._FechaEntrega = Value
            End Set
        End Property

        Public Property Visto() As Boolean
            Get
                Return Me._Visto
            End Get
            Set(ByVal Value As Boolean)
                Me._Visto = Value
            End Set
        End Property

        Public Property FechaVista() As Date
            Get
                Return Me._FechaVista
            End Get
            Set(ByVal Value As Date)
                Me._FechaVista = Value
            End Set
        End Property
        Public Property Estatus() As Double
            Get
                Return Me._Estatus
            End Get
            Set(ByVal Value As Double)
                Me._Estatus = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting Transferido leaves every other transfer value unchanged. A caller marking a
        ''' transfer sets TransferidoA, TransferidoPor, FechaTransferido and the rest separately, in
        ''' any order.
        ''' </summary>
        Public Property Transferido() As Boolean
            Get
                Return Me._Transferido
            End Get
            Set(ByVal Value As Boolean)
                Me._Transferido = Value
            End Set
        End Property
        Public Property TransferidoA() As String
            Get
                Return Me._TransferidoA
            End Get
            Set(ByVal Value As String)
                Me._TransferidoA = Value
            End Set
        End Property
        Public Property TransferidoPor() As String
            Get
                Return Me._TransferidoPor
            End Get
            Set(ByVal Value As String)
                Me._TransferidoPor = Value
            End Set
        End Property

        Public Property FechaTransferido() As Date
            Get
                Return Me._FechaTransferido
            End Get
            Set(ByVal Value As Date)
                Me._FechaTransferido = Value
            End Set
        End Property
        ''' <summary>
        ''' TransferidoAEstacion, TransferidoAGrupo and TransferidoA are independent strings, so any
        ''' of them may be Nothing while the others hold values.
        ''' </summary>
        Public Property TransferidoAEstacion() As String
            Get
                Return Me._TransferidoAEstacion
            End Get
            Set(ByVal Value As String)
                Me._TransferidoAEstacion = Value
            End Set
        End Property
        Public Property TransferidoAGrupo() As String
            Get
                Return Me._TransferidoAGrupo
            End Get
            Set(ByVal Value As String)
                Me._TransferidoAGrupo = Value
            End Set
        End Property
        Public Property AIniciales() As String
            Get
                Return Me._AIniciales
            End Get
            Set(ByVal Value As String)
                Me._AIniciales = Value
            End Set
        End Property
        ''' <summary>
        ''' Stored exactly as given, including Nothing or an empty string, with no length limit
        ''' applied here.
        ''' </summary>
        Public Property ComentarioTransferencia() As String
            Get
                Return Me._ComentarioTransferencia
            End Get
            Set(ByVal Value As String)
                Me._ComentarioTransferencia = Value
            End Set
        End Property

        ''' <summary>
        ''' A stored flag that does not follow Transferido or Estatus.
        ''' </summary>
        Public Property Finalizado() As Boolean
            Get
                Return Me._Finalizado
            End Get
            Set(ByVal Value As Boolean)
                Me._Finalizado = Value
            End Set
        End Property

        ''' <summary>
        ''' Like Finalizado, a plain Boolean with no link to any other property.
        ''' </summary>
        Public Property Supervisor() As Boolean
            Get
                Return Me._Supervisor
            End Get
            Set(ByVal Value As Boolean)
                Me._Supervisor = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
