' Holds one process entry's keys, display text and execution settings: an executable path with its
' parameters, a stored procedure name, an icon, a type, an order and flags for visibility and
' refresh. The column-mapped properties are plain pass-throughs to private fields. A separate
' region adds wizard properties. Estacion and Grupo are standalone Integers, while
' IdGrupoFirmante, Clave and ClaveProceso are aliases that read and write Grupo, ClaveEstacion and
' ClaveBotonProceso. Because each alias shares storage with its target, writing through either
' name changes both, and only the column-mapped names have FieldNames constants.
Namespace EntityObjects
Public Class CLS_iCicloGrupoProcesoInfo

   Private _Id As Integer
   Private _ClaveCiclo As String
   Private _ClaveEstacion As String
   Private _ClaveGrupo As String
   Private _ClaveBotonProceso As String
   Private _Nombre As String
   Private _Descripcion As String
   Private _Seccion As String
   ''' <summary>
   ''' ExeFullPath, ExeParameters, MinetraParameters and StoredProcedure are raw text. Nothing here
   ''' checks that the path exists or that the parameters are well formed.
   ''' </summary>
   Private _ExeFullPath As String
   Private _StoredProcedure As String
   Private _eIconPath As String
   Private _ExeParameters As String
   Private _MinetraParameters As String
   ''' <summary>
   ''' eProcessType, eOrder, OptionType and IdOptionType are plain Integers with no range check. Any
   ''' value is accepted, and an unset one reads 0.
   ''' </summary>
   Private _eProcessType As Integer
   Private _eOrder As Integer
   Private _OptionType As Integer
   Private _IdOptionType As Integer
   ''' <summary>
   ''' UpdateAfterExecution and Visible both read False until assigned, so a newly built object
   ''' reports Visible = False.
   ''' </summary>
   Private _UpdateAfterExecution As Boolean
   Private _Visible As Boolean
   ''' <summary>
   ''' GroupKey is a separate string from ClaveGrupo; setting either leaves the other unchanged.
   ''' </summary>
   Private _GroupKey As String


    #Region " Enlaces del asistente "
    ''' <summary>Id de la estación del botón mientras se configura en el asistente.</summary>
    Public Property Estacion As Integer
    ''' <summary>Id del grupo firmante del botón mientras se configura en el asistente.</summary>
    Public Property Grupo As Integer
    ''' <summary>Id del grupo firmante (el mismo Grupo).</summary>
    Public Property IdGrupoFirmante As Integer
        Get
            ' IdGrupoFirmante stores nothing itself. Setting IdGrupoFirmante = 7 makes Grupo read
            ' 7, and setting Grupo = 3 makes IdGrupoFirmante read 3.
            Return Grupo
        End Get
        Set(ByVal Value As Integer)
            Grupo = Value
        End Set
    End Property
    ''' <summary>Clave de la estación del botón (la misma ClaveEstacion).</summary>
    Public Property Clave As String
        Get
            ' Clave aliases the String ClaveEstacion, not the Integer Estacion. Assigning Clave =
            ' "E1" writes _ClaveEstacion through the ClaveEstacion setter and leaves Estacion as
            ' it was.
            Return ClaveEstacion
        End Get
        Set(ByVal Value As String)
            ClaveEstacion = Value
        End Set
    End Property
    ''' <summary>Clave del proceso (la misma ClaveBotonProceso).</summary>
    Public Property ClaveProceso As String
        Get
            ' ClaveProceso goes through ClaveBotonProceso, so a value set on the alias reaches the
            ' "ClaveBotonProceso" column, and reading the alias returns whatever that property
            ' holds.
            Return ClaveBotonProceso
        End Get
        Set(ByVal Value As String)
            ClaveBotonProceso = Value
        End Set
    End Property
    #End Region
   ''' <summary>
   ''' FieldNames has no constants for Estacion, Grupo or the three aliases. Code driven by these
   ''' constants will neither read nor write them.
   ''' </summary>
   Public Class FieldNames
      ''' <summary>
      ''' Id maps to the "Num_Doc" column; every other constant here matches its property name.
      ''' </summary>
      Public Const Id As String = "Num_Doc"
      Public Const ClaveCiclo As String = "ClaveCiclo"
      Public Const ClaveEstacion As String = "ClaveEstacion"
      Public Const ClaveGrupo As String = "ClaveGrupo"
      Public Const ClaveBotonProceso As String = "ClaveBotonProceso"
      Public Const Nombre As String = "Nombre"
      Public Const Descripcion As String = "Descripcion"
      Public Const Seccion As String = "Seccion"
      Public Const ExeFullPath As String = "ExeFullPath"
      Public Const StoredProcedure As String = "StoredProcedure"
      Public Const eIconPath As String = "eIconPath"
      Public Const ExeParameters As String = "ExeParameters"
      Public Const MinetraParameters As String = "MinetraParameters"
      Public Const eProcessType As String = "eProcessType"
      Public Const eOrder As String = "eOrder"
      Public Const OptionType As String = "OptionType"
      Public Const IdOptionType As String = "IdOptionType"
      Public Const UpdateAfterExecution As String = "UpdateAfterExecution"
      Public Const Visible As String = "Visible"
      Public Const GroupKey As String = "GroupKey"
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


   Public Property ClaveCiclo() As String
      Get
         Return _ClaveCiclo
      End Get

      Set(ByVal Value As String)
         _ClaveCiclo = Value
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


   Public Property ClaveGrupo() As String
      Get
         Return _ClaveGrupo
      End Get

      Set(ByVal Value As String)
         _ClaveGrupo = Value
      End Set

   End Property


   Public Property ClaveBotonProceso() As String
      Get
         Return _ClaveBotonProceso
      End Get

      Set(ByVal Value As String)
         _ClaveBotonProceso = Value
      End Set

   End Property


   Public Property Nombre() As String
      Get
         Return _Nombre
      End Get

      Set(ByVal Value As String)
         _Nombre = Value
      End Set

   End Property


   Public Property Descripcion() As String
      Get
         Return _Descripcion
      End Get

      Set(ByVal Value As String)
         _Descripcion = Value
      End Set

   End Property


   Public Property Seccion() As String
      Get
         Return _Seccion
      End Get

      Set(ByVal Value As String)
         _Seccion = Value
      End Set

   End Property


   Public Property ExeFullPath() As String
      Get
         Return _ExeFullPath
      End Get

      Set(ByVal Value As String)
         _ExeFullPath = Value
      End Set

   End Property

   Public Property StoredProcedure() As String
      Get
         Return _StoredProcedure
      End Get

      Set(ByVal Value As String)
         _StoredProcedure = Value
      End Set

   End Property

   Public Property eIconPath() As String
      Get
         Return _eIconPath
      End Get

      Set(ByVal Value As String)
         _eIconPath = Value
      End Set

   End Property


   Public Property ExeParameters() As String
      Get
         Return _ExeParameters
      End Get

      Set(ByVal Value As String)
         _ExeParameters = Value
      End Set

   End Property


   Public Property MinetraParameters() As String
      Get
         Return _MinetraParameters
      End Get

      Set(ByVal Value As String)
         _MinetraParameters = Value
      End Set

   End Property


   Public Property eProcessType() As Integer
      Get
         Return _eProcessType
      End Get

      Set(ByVal Value As Integer)
         _eProcessType = Value
      End Set

   End Property


   ''' <summary>
   ''' eOrder is only stored. Nothing here sorts entries by it or prevents two entries from sharing
   ''' the same value.
   ''' </summary>
   Public Property eOrder() As Integer
      Get
         Return _eOrder
      End Get

      Set(ByVal Value As Integer)
         _eOrder = Value
      End Set

   End Property


   Public Property OptionType() As Integer
      Get
         Return _OptionType
      End Get

      Set(ByVal Value As Integer)
         _OptionType = Value
      End Set

   End Property


   Public Property IdOptionType() As Integer
      Get
         Return _IdOptionType
      End Get

      Set(ByVal Value As Integer)
         _IdOptionType = Value
      End Set

   End Property


   Public Property UpdateAfterExecution() As Boolean
      Get
         Return _UpdateAfterExecution

      End Get

      Set(ByVal Value As Boolean)
         _UpdateAfterExecution = Value
      End Set

   End Property


   Public Property Visible() As Boolean
      Get
         Return _Visible

      End Get

      Set(ByVal Value As Boolean)
         _Visible = Value
      End Set

   End Property


   Public Property GroupKey() As String
      Get
         Return _GroupKey
      End Get

      Set(ByVal Value As String)
         _GroupKey = Value
      End Set

   End Property


#End Region

#End Region

End Class
End Namespace
