' Carries one document record as a flat set of keys, delivery order, seen and finished flags,
' their dates and a numeric status. Every property is a direct pass-through to a private field,
' with no validation and no link between fields. Setting Visto therefore leaves FechaVista
' unchanged, and setting Finalizado leaves Estatus unchanged, so callers must assign related
' values together. The nested FieldNames class pairs each property with its column name. Every
' constant repeats its property's name except Id.
Namespace EntityObjects
Public Class CLS_iCicloDocumentosFinalizadosInfo

   Private _Id As Integer
   Private _Iniciales As String
   ''' <summary>
   ''' BookId and DocumentoId are Double here, while the attachment record holds DocumentoId as
   ''' Integer. Moving a value from here to there needs a conversion, and VB's CInt rounds to the
   ''' nearest even number on ties, so CInt(2.5) gives 2 and CInt(3.5) gives 4.
   ''' </summary>
   Private _BookId As Double
   Private _DocumentoId As Double
   Private _ClaveCicloEstacion As String
   Private _ClaveGrupo As String
   ''' <summary>
   ''' OrdenEntrega is also a Double, so sorting on it compares numerically and fractional values
   ''' such as 1.5 fall between 1 and 2.
   ''' </summary>
   Private _OrdenEntrega As Double
   Private _ClaveEstacion As String
   ''' <summary>
   ''' DateTime is a value type, so FechaEntrega and FechaVista can never be Nothing; an unset date
   ''' reads DateTime.MinValue. A check for "no date" must compare against that value, not against
   ''' Nothing.
   ''' </summary>
   Private _FechaEntrega As System.DateTime
   Private _Visto As Boolean
   Private _FechaVista As System.DateTime
   ''' <summary>
   ''' Estatus is Double in this class but Integer in the pending-documents record, so copying it
   ''' across needs a conversion, with the same rounding as above.
   ''' </summary>
   Private _Estatus As Double
   Private _Finalizado As Boolean

   Public Class FieldNames
      ''' <summary>
      ''' Id is read and written under "Num_Doc", not under a column named "Id".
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
      Public Const Estatus As String = "Estatus"
      Public Const Finalizado As String = "Finalizado"
   End Class

#Region " Public Methods and Properties "

#Region " Column Mappings "

   Public Property Id() As Integer
      Get
         Return _Id

      End Get

      Set(ByVal Value As Integer)
         _Id = Value
      End Set

   End Property


   Public Property Iniciales() As String
      Get
         Return _Iniciales
      End Get

      Set(ByVal Value As String)
         _Iniciales = Value
      End Set

   End Property


   Public Property BookId() As Double
      Get
         Return _BookId
      End Get

      Set(ByVal Value As Double)
         _BookId = Value
      End Set

   End Property


   Public Property DocumentoId() As Double
      Get
         Return _DocumentoId
      End Get

      Set(ByVal Value As Double)
         _DocumentoId = Value
      End Set

   End Property


   Public Property ClaveCicloEstacion() As String
      Get
         Return _ClaveCicloEstacion
      End Get

      Set(ByVal Value As String)
         _ClaveCicloEstacion = Value
      End Set

   End Property


   Public Property ClaveGrupo() As String
      Get
         Return _ClaveGrupo
      End Get

      Set(ByVal Value As String)
         _ClaveGrupo = Value
      End Set

   End Property


   Public Property OrdenEntrega() As Double
      Get
         Return _OrdenEntrega
      End Get

      Set(ByVal Value As Double)
         _OrdenEntrega = Value
      End Set

   End Property


   Public Property ClaveEstacion() As String
      Get
         Return _ClaveEstacion
      End Get

      Set(ByVal Value As String)
         _ClaveEstacion = Value
      End Set

   End Property


   Public Property FechaEntrega() As System.DateTime
      Get
         Return _FechaEntrega
      End Get

      Set(ByVal Value As System.DateTime)
         _FechaEntrega = Value
      End Set

   End Property


   Public Property Visto() As Boolean
      Get
         Return _Visto

      End Get

      Set(ByVal Value As Boolean)
         _Visto = Value
      End Set

   End Property


   Public Property FechaVista() As System.DateTime
      Get
         Return _FechaVista
      End Get

      Set(ByVal Value As System.DateTime)
         _FechaVista = Value
      End Set

   End Property


   Public Property Estatus() As Double
      Get
         Return _Estatus
      End Get

      Set(ByVal Value As Double)
         _Estatus = Value
      End Set

   End Property


   Public Property Finalizado() As Boolean
      Get
         Return _Finalizado

      End Get

      Set(ByVal Value As Boolean)
         _Finalizado = Value
      End Set

   End Property


#End Region

#End Region

End Class
End Namespace
