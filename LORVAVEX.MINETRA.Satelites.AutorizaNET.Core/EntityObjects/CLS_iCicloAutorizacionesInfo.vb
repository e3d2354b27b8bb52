' Carries the settings and state of one authorization cycle entry as fifteen independent
' read/write properties. Each property is backed by a private field, with no checks, defaults or
' links between fields. The nested FieldNames class supplies a string name for each property, so
' code that reads or writes these values by column name can use constants. Because no setter
' enforces any relation between fields, combinations such as Finalizado and Pausado both True, or
' IdFiltro set while UsarFiltro is False, are stored exactly as given.
Namespace EntityObjects


    ''' -----------------------------------------------------------------------------
    ''' Project	: CLS_iCicloAutorizacionesInfo ()
    ''' Class	: EN.EntityObjects.CLS_iCicloAutorizacionesInfo
    ''' 
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Entidad CLS_iCicloAutorizacionesInfo, encargado de la administración de la información de iCIclosAutorizaciones
    '''  
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Public Class CLS_iCicloAutorizacionesInfo

#Region "Class - Enumeration"

#Region "Property Names"

        ''' <summary>
        ''' Only Id breaks the pattern of constant value equal to property name: its value is
        ''' "Num_Doc". Renaming a property doesn't change the string held by its constant.
        ''' </summary>
        Public Class FieldNames
            'Propiedades
            Public Const Id As String = "Num_Doc"
            Public Const Clave As String = "Clave"
            Public Const Nombre As String = "Nombre"
            Public Const Descripcion As String = "Descripcion"
            Public Const DocumentoDigital As String = "DocumentoDigital"
            Public Const UsarFiltro As String = "UsarFiltro"
            Public Const IdFiltro As String = "IdFiltro"
            Public Const BookId As String = "BookId"
            Public Const Ejecutado As String = "Ejecutado"
            Public Const Supervisor As String = "Supervisor"
            Public Const Finalizado As String = "Finalizado"
            Public Const NombreDisparador As String = "NombreDisparador"
            Public Const BookNameCiclo As String = "BookNameCiclo"
            Public Const ActualizarCada As String = "ActualizarCada"
            Public Const Pausado As String = "Pausado"
        End Class

#End Region

#End Region

#Region "Class - variables privadas"
        ''' <summary>
        ''' A fresh instance holds 0 in every Integer field, False in every Boolean field and
        ''' Nothing in every String field. A caller therefore can't tell an unset field from a
        ''' stored zero, False or missing text.
        ''' </summary>
        Private _Id As Integer
        Private _Clave As String
        Private _Nombre As String
        Private _Descripcion As String
        Private _DocumentoDigital As String
        ''' <summary>
        ''' _UsarFiltro and _IdFiltro are stored separately. An IdFiltro of 0 with UsarFiltro True,
        ''' or a nonzero IdFiltro with UsarFiltro False, is kept as is.
        ''' </summary>
        Private _UsarFiltro As Boolean
        Private _IdFiltro As Integer
        ''' <summary>
        ''' _BookId is an Integer in this class, so it holds whole values from -2,147,483,648 to
        ''' 2,147,483,647.
        ''' </summary>
        Private _BookId As Integer
        ''' <summary>
        ''' _Ejecutado, _Finalizado and _Pausado are three unrelated flags. Setting one leaves the
        ''' others unchanged.
        ''' </summary>
        Private _Ejecutado As Boolean
        Private _Supervisor As String
        Private _Finalizado As Boolean
        Private _NombreDisparador As String
        Private _BookNameCiclo As String
        ''' <summary>
        ''' _ActualizarCada is a bare Integer with no unit and no lower bound enforced, so 0 and
        ''' negative values are accepted.
        ''' </summary>
        Private _ActualizarCada As Integer
        Private _Pausado As Boolean
#End Region
#Region "Class - variables publicas"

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
        Public Property Clave() As String
            Get
                Return _Clave
            End Get
            Set(ByVal value As String)
                _Clave = value
            End Set
        End Property
        Public Property Nombre() As String
            Get
                Return _Nombre
            End Get
            Set(ByVal value As String)
                _Nombre = value
            End Set
        End Property
        Public Property Descripcion() As String
            Get
                Return _Descripcion
            End Get
            Set(ByVal value As String)
                _Descripcion = value
            End Set
        End Property
        Public Property DocumentoDigital() As String
            Get
                Return _DocumentoDigital
            End Get
            Set(ByVal value As String)
                _DocumentoDigital = value
            End Set
        End Property
        Public Property UsarFiltro() As Boolean
            Get
                Return _UsarFiltro
            End Get
            Set(ByVal value As Boolean)
                _UsarFiltro = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the stored filter id whether or not UsarFiltro is True. Any check of UsarFiltro
        ''' happens in the caller.
        ''' </summary>
        Public Property IdFiltro() As Integer
            Get
                Return _IdFiltro
            End Get
            Set(ByVal value As Integer)
                _IdFiltro = value
            End Set
        End Property
        Public Property BookId() As Integer
            Get
                Return _BookId
            End Get
            Set(ByVal value As Integer)
                _BookId = value
            End Set
        End Property
        Public Property Ejecutado() As Boolean
            Get
                Return _Ejecutado
            End Get
            Set(ByVal value As Boolean)
                _Ejecutado = value
            End Set
        End Property
        Public Property Supervisor() As String
            Get
                Return _Supervisor
            End Get
            Set(ByVal value As String)
                _Supervisor = value
            End Set
        End Property
        ''' <summary>
        ''' Setting Finalizado to True doesn't clear Pausado or Ejecutado. Each flag keeps whatever
        ''' was last assigned to it.
        ''' </summary>
        Public Property Finalizado() As Boolean
            Get
                Return _Finalizado
            End Get
            Set(ByVal value As Boolean)
                _Finalizado = value
            End Set
        End Property
        Public Property NombreDisparador() As String
            Get
                Return _NombreDisparador
            End Get
            Set(ByVal value As String)
                _NombreDisparador = value
            End Set
        End Property
        Public Property BookNameCiclo() As String
            Get
                Return _BookNameCiclo
            End Get
            Set(ByVal value As String)
                _BookNameCiclo = value
            End Set
        End Property
        ''' <summary>
        ''' Returns exactly the Integer last assigned, or 0 if it was never set. No conversion to a
        ''' time span happens here.
        ''' </summary>
        Public Property ActualizarCada() As Integer
            Get
                Return _ActualizarCada
            End Get
            Set(ByVal value As Integer)
                _ActualizarCada = value
            End Set
        End Property
        ''' <summary>
        ''' Pausado is read and written independently of Finalizado, so a record can report both
        ''' True at once.
        ''' </summary>
        Public Property Pausado() As Boolean
            Get
                Return _Pausado
            End Get
            Set(ByVal value As Boolean)
                _Pausado = value
            End Set
        End Property

#End Region

    End Class


End Namespace
