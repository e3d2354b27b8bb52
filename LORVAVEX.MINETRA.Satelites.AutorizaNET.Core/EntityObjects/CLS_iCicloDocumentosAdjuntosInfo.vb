' Holds one attached file's description, names, type, size and raw bytes as a plain data record
' with no behaviour of its own. Each property reads and writes only its own private field, with no
' checks. The nested FieldNames class supplies the column name paired with each property.
Namespace EntityObjects
Public Class CLS_iCicloDocumentosAdjuntosInfo

   Private _Id As Integer
   Private _DocumentoId As Integer
   Private _Description As String
   Private _FileFullName As String
   Private _FileName As String
   Private _FileType As String
   ''' <summary>
   ''' FileSize is kept as text, so any sum or comparison of sizes must parse it first; for example,
   ''' "900" sorts after "1000" as a string.
   ''' </summary>
   Private _FileSize As String
   Private _FileData As Byte()

   Public Class FieldNames
      ''' <summary>
      ''' Id is paired with the column "Num_Doc", not "Id", so code that builds column names from
      ''' property names will miss it.
      ''' </summary>
      Public Const Id As String = "Num_Doc"
      Public Const DocumentoId As String = "DocumentoId"
      Public Const Description As String = "Description"
      Public Const FileFullName As String = "FileFullName"
      Public Const FileName As String = "FileName"
      Public Const FileType As String = "FileType"
      Public Const FileSize As String = "FileSize"
      Public Const FileData As String = "FileData"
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


   Public Property DocumentoId() As Integer
      Get
         Return _DocumentoId
      End Get

      Set(ByVal Value As Integer)
         _DocumentoId = Value
      End Set

   End Property


   Public Property Description() As String
      Get
         Return _Description
      End Get

      Set(ByVal Value As String)
         _Description = Value
      End Set

   End Property


   Public Property FileFullName() As String
      Get
         Return _FileFullName
      End Get

      Set(ByVal Value As String)
         _FileFullName = Value
      End Set

   End Property


   Public Property FileName() As String
      Get
         Return _FileName
      End Get

      Set(ByVal Value As String)
         _FileName = Value
      End Set

   End Property


   Public Property FileType() As String
      Get
         Return _FileType
      End Get

      Set(ByVal Value As String)
         _FileType = Value
      End Set

   End Property


   Public Property FileSize() As String
      Get
         Return _FileSize
      End Get

      Set(ByVal Value As String)
         _FileSize = Value
      End Set

   End Property


   ''' <summary>
   ''' The getter returns the stored array itself, not a copy, so a caller that changes its bytes
   ''' changes this object's data too. It reads Nothing until something is assigned.
   ''' </summary>
   Public Property FileData() As Byte()
      Get
         Return _FileData
      End Get

      Set(ByVal Value As Byte())
         _FileData = Value
      End Set

   End Property


#End Region

#End Region

End Class
End Namespace
