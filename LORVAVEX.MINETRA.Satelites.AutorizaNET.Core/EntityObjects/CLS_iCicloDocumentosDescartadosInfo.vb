' Records one document's signing state at a station of a cycle. It holds who signs, which book and
' document, and a flag plus a date for each event such as viewed, signed, discarded, returned and
' cancelled. Every property is a plain pass-through to its private field, so the class neither
' timestamps events nor keeps a flag and its date in step. The nested FieldNames class lists a
' string name for each of the twenty-four properties, matching the property name in every case
' except Id. A new instance starts with every flag False, every date at Date.MinValue, every
' number at 0 and every string at Nothing.
Namespace EntityObjects


    ''' -----------------------------------------------------------------------------
    ''' Project	: CLS_iCicloDocumentosDescartadosInfo ()
    ''' Class	: EN.EntityObjects.CLS_iCicloDocumentosDescartadosInfo
    ''' 
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Entidad CLS_iCicloDocumentosDescartadosInfo, encargado de la administración de la información de iCIclosDocumentosDescartados
    '''  
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Public Class CLS_iCicloDocumentosDescartadosInfo

#Region "Class - Enumeration"

#Region "Property Names"

        ''' <summary>
        ''' Id maps to "Num_Doc"; every other constant equals its property name, including
        ''' Devolvolucion as spelled. Renaming a property leaves the looked-up string unchanged
        ''' unless the constant is edited too.
        ''' </summary>
        Public Class FieldNames
            'Propiedades
            Public Const Id As String = "Num_Doc"
            Public Const UsuarioFirmante As String = "UsuarioFirmante"
            Public Const Iniciales As String = "Iniciales"
            Public Const BookId As String = "BookId"
            Public Const DocumentoId As String = "DocumentoId"
            Public Const ClaveCicloEstacion As String = "ClaveCicloEstacion"
            Public Const ClaveGrupo As String = "ClaveGrupo"
            Public Const Visto As String = "Visto"
            Public Const FechaVista As String = "FechaVista"
            Public Const Firmado As String = "Firmado"
            Public Const FechaFirma As String = "FechaFirma"
            Public Const FirmaEncriptada As String = "FirmaEncriptada"
            Public Const FirmaSuperior As String = "FirmaSuperior"
            Public Const FirmaMancomunada As String = "FirmaMancomunada"
            Public Const Descartado As String = "Descartado"
            Public Const FechaDescartado As String = "FechaDescartado"
            Public Const Devolvolucion As String = "Devolvolucion"
            Public Const FechaDevolucion As String = "FechaDevolucion"
            Public Const Cancelado As String = "Cancelado"
            Public Const FechaCancelado As String = "FechaCancelado"
            Public Const OrdenEntrega As String = "OrdenEntrega"
            Public Const ClaveEstacion As String = "ClaveEstacion"
            Public Const Finalizado As String = "Finalizado"
            Public Const Estatus As String = "Estatus"
        End Class

#End Region

#End Region

#Region "Class - variables privadas"

        ''' <summary>
        ''' _Id is an Integer while the book and document keys below are Double, so copying between
        ''' them needs an explicit conversion.
        ''' </summary>
        Private _Id As Integer
        Private _UsuarioFirmante As String
        Private _Iniciales As String
        ''' <summary>
        ''' _BookId and _DocumentoId are Double. Double holds whole numbers exactly up to 2^53
        ''' (9,007,199,254,740,992), so a value such as 1234567 round-trips as 1234567.0.
        ''' </summary>
        Private _BookId As Double
        Private _DocumentoId As Double
        Private _ClaveCicloEstacion As String
        Private _ClaveGrupo As String
        ''' <summary>
        ''' _Visto reads False until set. Setting it doesn't fill in _FechaVista.
        ''' </summary>
        Private _Visto As Boolean
        ''' <summary>
        ''' Date is a value type, so an unset _FechaVista reads as Date.MinValue (1 January 0001,
        ''' 00:00:00) rather than Nothing. To know whether the event happened, a caller must test
        ''' the matching flag or compare the date with Date.MinValue; the same holds for every Date
        ''' field here.
        ''' </summary>
        Private _FechaVista As Date
        Private _Firmado As Boolean
        Private _FechaFirma As Date
        ''' <summary>
        ''' _FirmaEncriptada is kept exactly as assigned. No encryption, decoding or checking
        ''' happens in this class.
        ''' </summary>
        Private _FirmaEncriptada As String
        ''' <summary>
        ''' _FirmaSuperior and _FirmaMancomunada are independent flags, and both can be True at
        ''' once.
        ''' </summary>
        Private _FirmaSuperior As Boolean
        Private _FirmaMancomunada As Boolean
        ''' <summary>
        ''' Each event flag and its date are separate fields, for example _Descartado and
        ''' _FechaDescartado. A record can claim an event with no date or carry a date without the
        ''' flag.
        ''' </summary>
        Private _Descartado As Boolean
        Private _FechaDescartado As Date
        Private _Devolvolucion As Boolean
        Private _FechaDevolucion As Date
        Private _Cancelado As Boolean
        Private _FechaCancelado As Date
        ''' <summary>
        ''' _OrdenEntrega is a Double, so it can hold fractional positions such as 1.5 as well as
        ''' whole ones. Sorting on it follows floating-point comparison.
        ''' </summary>
        Private _OrdenEntrega As Double
        Private _ClaveEstacion As String
        Private _Finalizado As Boolean
        ''' <summary>
        ''' _Estatus is a bare Integer. The class defines no set of allowed codes and accepts any
        ''' value, including negatives.
        ''' </summary>
        Private _Estatus As Integer

#End Region

#Region "Class - Propiedades"

        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property
        Public Property UsuarioFirmante() As String
            Get
                Return _UsuarioFirmante
            End Get
            Set(ByVal value As String)
                _UsuarioFirmante = value
            End Set
        End Property
        Public Property Iniciales() As String
            Get
                Return _Iniciales
            End Get
            Set(ByVal value As String)
                _Iniciales = value
            End Set
        End Property
        Public Property BookId() As Double
            Get
                Return _BookId
            End Get
            Set(ByVal value As Double)
                _BookId = value
            End Set
        End Property
        Public Property DocumentoId() As Double
            Get
                Return _DocumentoId
            End Get
            Set(ByVal value As Double)
                _DocumentoId = value
            End Set
        End Property
        Public Property ClaveCicloEstacion() As String
            Get
                Return _ClaveCicloEstacion
            End Get
            Set(ByVal value As String)
                _ClaveCicloEstacion = value
            End Set
        End Property
        Public Property ClaveGrupo() As String
            Get
                Return _ClaveGrupo
            End Get
            Set(ByVal value As String)
                _ClaveGrupo = value
            End Set
        End Property
        Public Property Visto() As Boolean
            Get
                Return _Visto
            End Get
            Set(ByVal value As Boolean)
                _Visto = value
            End Set
        End Property
        ''' <summary>
        ''' Assigning this date doesn't set Visto, and assigning Visto doesn't change this date.
        ''' </summary>
        Public Property FechaVista() As Date
            Get
                Return _FechaVista
            End Get
            Set(ByVal value As Date)
                _FechaVista = value
            End Set
        End Property
        ''' <summary>
        ''' Firmado and FechaFirma are set separately. Marking the document signed here records no
        ''' time.
        ''' </summary>
        Public Property Firmado() As Boolean
            Get
                Return _Firmado
            End Get
            Set(ByVal value As Boolean)
                _Firmado = value
            End Set
        End Property
        Public Property FechaFirma() As Date
            Get
                Return _FechaFirma
            End Get
            Set(ByVal value As Date)
                _FechaFirma = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the stored string unchanged, or Nothing if it was never assigned.
        ''' </summary>
        Public Property FirmaEncriptada() As String
            Get
                Return _FirmaEncriptada
            End Get
            Set(ByVal value As String)
                _FirmaEncriptada = value
            End Set
        End Property
        Public Property FirmaSuperior() As Boolean
            Get
                Return _FirmaSuperior
            End Get
            Set(ByVal value As Boolean)
                _FirmaSuperior = value
            End Set
        End Property
        Public Property FirmaMancomunada() As Boolean
            Get
                Return _FirmaMancomunada
            End Get
            Set(ByVal value As Boolean)
                _FirmaMancomunada = value
            End Set
        End Property
        Public Property Descartado() As Boolean
            Get
                Return _Descartado
            End Get
            Set(ByVal value As Boolean)
                _Descartado = value
            End Set
        End Property
        Public Property FechaDescartado() As Date
            Get
                Return _FechaDescartado
            End Get
            Set(ByVal value As Date)
                _FechaDescartado = value
            End Set
        End Property
        ''' <summary>
        ''' Devolvolucion pairs with FechaDevolucion in the same loose way: two unrelated fields
        ''' that the caller keeps consistent.
        ''' </summary>
        Public Property Devolvolucion() As Boolean
            Get
                Return _Devolvolucion
            End Get
            Set(ByVal value As Boolean)
                _Devolvolucion = value
            End Set
        End Property
        Public Property FechaDevolucion() As Date
            Get
                Return _FechaDevolucion
            End Get
            Set(ByVal value As Date)
                _FechaDevolucion = value
            End Set
        End Property
        Public Property Cancelado() As Boolean
            Get
                Return _Cancelado
            End Get
            Set(ByVal value As Boolean)
                _Cancelado = value
            End Set
        End Property

        ''' <summary>
        ''' Reads Date.MinValue when no cancellation date was assigned, even if Cancelado is True.
        ''' </summary>
        Public Property FechaCancelado() As Date
            Get
                Return _FechaCancelado
            End Get
            Set(ByVal value As Date)
                _FechaCancelado = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the Double as stored. Rounding to a whole position, if needed, is up to the
        ''' caller.
        ''' </summary>
        Public Property OrdenEntrega() As Double
            Get
                Return _OrdenEntrega
            End Get
            Set(ByVal value As Double)
                _OrdenEntrega = value
            End Set
        End Property
        Public Property ClaveEstacion() As String
            Get
                Return _ClaveEstacion
            End Get
            Set(ByVal value As String)
                _ClaveEstacion = value
            End Set
        End Property
        ''' <summary>
        ''' Finalizado is independent of every event flag above. Setting it changes nothing else in
        ''' the record.
        ''' </summary>
        Public Property Finalizado() As Boolean
            Get
                Return _Finalizado
            End Get
            Set(ByVal value As Boolean)
                _Finalizado = value
            End Set
        End Property
        ''' <summary>
        ''' Returns whatever Integer was last set, or 0 if it was never set. No mapping between
        ''' Estatus and the Boolean flags is kept here.
        ''' </summary>
        Public Property Estatus() As Integer
            Get
                Return _Estatus
            End Get
            Set(ByVal value As Integer)
                _Estatus = value
            End Set
        End Property

#End Region

    End Class


End Namespace
