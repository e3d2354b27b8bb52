' Holds one mutable record for an escalated item. It carries the same cycle keys as
' CLS_iCicloBitacoraInfo (book, document, cycle station, station, group, delivery order, status),
' the viewed flag and date, the escalation date and target, and a finished flag. All 15 properties
' are plain read/write pairs over private fields, with no constructor, no validation and no link
' between them. The nested FieldNames class gives one name string per property.
Namespace EntityObjects

    Public Class CLS_iCicloDocumentosEscaladosInfo

        ''' <summary>
        ''' Every string here matches the same-named constant in CLS_iCicloBitacoraInfo.FieldNames,
        ''' so the two classes share key names for their 15 common values.
        ''' </summary>
        Public Class FieldNames
            ''' <summary>
            ''' Id again maps to "Num_Doc", the only constant whose value differs from its property
            ''' name.
            ''' </summary>
            Public Const Id As String = "Num_Doc"
            Public Const Iniciales As String = "Iniciales"
            Public Const BookId As String = "BookId"
            Public Const DocumentoId As String = "DocumentoId"
            Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
            Public Const ClaveEstacion As String = "ClaveEstacion"
            Public Const ClaveGrupo As String = "ClaveGrupo"
            Public Const OrdenEntrega As String = "OrdenEntrega"
            Public Const FechaEntrega As String = "FechaEntrega"
            Public Const Visto As String = "Visto"
            Public Const FechaVista As String = "FechaVista"
            Public Const FechaEscalacion As String = "FechaEscalacion"
            Public Const EscaladoA As String = "EscaladoA"
            Public Const Estatus As String = "Estatus"
            Public Const Finalizado As String = "Finalizado"
        End Class

#Region "Attributes"
        ''' <summary>
        ''' Fields start at their type defaults: 0, False, Nothing, or Date.MinValue for the three
        ''' dates. An item never escalated therefore reads FechaEscalacion as Date.MinValue and
        ''' EscaladoA as Nothing.
        ''' </summary>
        Private _Id As Integer
        Private _Iniciales As String
        ''' <summary>
        ''' BookId, DocumentoId, OrdenEntrega and Estatus are Double here as in
        ''' CLS_iCicloBitacoraInfo, so values copy between the two classes without conversion; Id is
        ''' Integer in both.
        ''' </summary>
        Private _BookId As Double
        Private _DocumentoId As Double
        Private _ClaveCicloEstacion As String
        Private _ClaveGrupo As String
        Private _OrdenEntrega As Double
        Private _ClaveEstacion As String
        Private _FechaEntrega As Date
        Private _Visto As Boolean
        Private _FechaVista As Date
        Private _FechaEscalacion As Date
        Private _EscaladoA As String
        Private _Estatus As Double
        Private _Finalizado As Boolean

#End Region

#Region "Properties"
        ''' <summary>
        ''' Like all setters in this class, it stores the value with no range or null check.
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

        ''' <summary>
        ''' FechaEscalacion and EscaladoA are independent: setting one leaves the other at its
        ''' previous value.
        ''' </summary>
        Public Property FechaEscalacion() As Date
            Get
                Return Me._FechaEscalacion
            End Get
            Set(ByVal Value As Date)
                Me._FechaEscalacion = Value
            End Set
        End Property

        Public Property EscaladoA() As String
            Get
                Return Me._EscaladoA
            End Get
            Set(ByVal Value As String)
                Me._EscaladoA = Value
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
        ''' Stored, not derived from Estatus or the escalation values.
        ''' </summary>
        Public Property Finalizado() As Boolean
            Get
                Return Me._Finalizado
            End Get
            Set(ByVal Value As Boolean)
                Me._Finalizado = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
