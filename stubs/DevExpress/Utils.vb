' Stand-in for DevExpress.Utils, DevExpress.Data, DevExpress.Export, DevExpress.XtraPrinting, DevExpress.LookAndFeel,
' DevExpress.XtraSplashScreen (DevExpress is not available here): enums, appearance holders, image collection, tooltips.
Imports System.ComponentModel

Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum
    Public Enum FormatType
        None
        Numeric
        DateTime
        Custom
    End Enum
    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum
    Public Enum Locations
        [Default]
        Top
        Bottom
        Left
        Right
    End Enum
    Public Enum WordWrap
        [Default]
        Wrap
        NoWrap
    End Enum

    ''' <summary>Value formatting (DisplayFormat / EditFormat).</summary>
    Public Class FormatInfo
        Public Property FormatType As FormatType = FormatType.None
        Public Property FormatString As String = ""
        Public Function Format(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If FormatType <> FormatType.None AndAlso Not String.IsNullOrEmpty(FormatString) AndAlso TypeOf value Is IFormattable Then
                Dim f As String = FormatString
                Return If(f.Contains("{"), String.Format(f, value), DirectCast(value, IFormattable).ToString(f, Nothing))
            End If
            Return value.ToString()
        End Function
    End Class

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseTextOptions As Boolean
        Public Property UseImage As Boolean
    End Class

    Public Class TextOptions
        Public Property WordWrap As WordWrap
    End Class

    ''' <summary>Appearance settings; Changed lets the owner apply them.</summary>
    Public Class AppearanceObject
        Friend Changed As Action
        Private _font As Font, _fore As Color = Color.Empty, _back As Color = Color.Empty
        Public ReadOnly Property Options As New AppearanceOptions()
        Public ReadOnly Property TextOptions As New TextOptions()
        Public Property Image As Image
        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value : Changed?.Invoke()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value : Changed?.Invoke()
            End Set
        End Property
        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value : Changed?.Invoke()
            End Set
        End Property
        ''' <summary>
        ''' ApplyTo applies any font or colour that was set and never reads Options. In DevExpress,
        ''' setting Font, ForeColor or BackColor also turns on the matching UseFont, UseForeColor or
        ''' UseBackColor flag, which this stub leaves False.
        ''' </summary>
        Friend Sub ApplyTo(c As Control)
            If _font IsNot Nothing Then c.Font = _font
            If Not _fore.IsEmpty Then c.ForeColor = _fore
            If Not _back.IsEmpty Then c.BackColor = _back
        End Sub
    End Class

    ''' <summary>Image list of a form or control; ImageStream (designer resource) is accepted and ignored.</summary>
    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize
        Private ReadOnly _list As New ImageList() With {.ColorDepth = ColorDepth.Depth32Bit}
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Private _images As Images
        Public ReadOnly Property Images As Images
            Get
                If _images Is Nothing Then _images = New Images(_list)
                Return _images
            End Get
        End Property
        Public Property ImageSize As Size
            Get
                Return _list.ImageSize
            End Get
            Set(value As Size)
                _list.ImageSize = value
            End Set
        End Property
        Public Property ImageStream As ImageCollectionStreamer
        Public Sub AddImage(image As Image)
            If image IsNot Nothing Then _list.Images.Add(image)
        End Sub
        Public Sub InsertImage(image As Image, key As String, resourceType As Type, index As Integer)
            If image Is Nothing Then Return
            ' Images after the index are kept in order: rebuild the list with the new image at the index.
            Dim keep As New List(Of KeyValuePair(Of String, Image))
            For i As Integer = 0 To _list.Images.Count - 1
                keep.Add(New KeyValuePair(Of String, Image)(_list.Images.Keys(i), _list.Images(i)))
            Next
            keep.Insert(Math.Max(0, Math.Min(index, keep.Count)), New KeyValuePair(Of String, Image)(key, image))
            _list.ImageSize = New Size(Math.Max(_list.ImageSize.Width, Math.Min(256, image.Width)), Math.Max(_list.ImageSize.Height, Math.Min(256, image.Height)))
            _list.Images.Clear()
            For Each kv In keep
                _list.Images.Add(If(kv.Key, ""), kv.Value)
            Next
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _list.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Images of an ImageCollection. Naming an index past the end adds a blank image there (the designer's
    ''' ImageStream, which would have held the images, is not available).</summary>
    Public Class Images
        Private ReadOnly _list As ImageList
        Friend Sub New(list As ImageList)
            _list = list
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Images.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Image
            Get
                Return _list.Images(index)
            End Get
        End Property
        Public Sub SetKeyName(index As Integer, name As String)
            While _list.Images.Count <= index
                _list.Images.Add(New Bitmap(_list.ImageSize.Width, _list.ImageSize.Height))
            End While
            _list.Images.SetKeyName(index, name)
        End Sub
    End Class

    ''' <summary>Designer resource stream of an ImageCollection (no resources here: always Nothing).</summary>
    Public Class ImageCollectionStreamer
    End Class

    Public Structure PointFloat
        Public Property X As Single
        Public Property Y As Single
        Public Sub New(x As Single, y As Single)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    ''' <summary>Holder of tooltip lines; ToString gives the plain text.</summary>
    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of BaseToolTipItem)
        Public Overrides Function ToString() As String
            Return String.Join(Environment.NewLine, Items.OfType(Of ToolTipItem).Select(Function(i) i.Text))
        End Function
    End Class
    Public MustInherit Class BaseToolTipItem
    End Class
    Public Class ToolTipItem
        Inherits BaseToolTipItem
        Public Property Text As String = ""
        Public Property LeftIndent As Integer
        Public ReadOnly Property Appearance As New AppearanceObject()
    End Class
    Public Class ToolTipTitleItem
        Inherits ToolTipItem
    End Class
    Public Class ToolTipSeparatorItem
        Inherits BaseToolTipItem
    End Class

    ''' <summary>Image options of buttons and bar items.</summary>
    Public Class ImageOptions
        Implements ISupportInitialize
        Friend Changed As Action
        Private _image As Image
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Changed?.Invoke()
            End Set
        End Property
        Public Property LargeImage As Image
        Public Property ImageIndex As Integer = -1
        Public Property LargeImageIndex As Integer = -1
        Public Property AllowGlyphSkinning As DefaultBoolean = DefaultBoolean.Default
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.Utils.Behaviors
    ''' <summary>
    ''' This stub accepts the designer calls but holds and attaches no behaviors. DevExpress's
    ''' BehaviorManager attaches behaviors to controls.
    ''' </summary>
    Public Class BehaviorManager
        Inherits Component
        Implements ISupportInitialize
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.Utils.Menu
    Friend Class NamespaceHolder
    End Class
End Namespace

Namespace DevExpress.Data
    Public Enum ColumnSortOrder
        None
        Ascending
        Descending
    End Enum
    Public Enum SummaryItemType
        Sum
        Min
        Max
        Count
        Average
        Custom
        None
    End Enum
End Namespace

Namespace DevExpress.Export
    Public Enum ExportType
        [Default]
        DataAware
        WYSIWYG
    End Enum
End Namespace

Namespace DevExpress.XtraPrinting
    Public Enum TextExportMode
        Value
        Text
    End Enum
    Public Class XlsxExportOptionsEx
        Public Property ExportType As DevExpress.Export.ExportType
        Public Property TextExportMode As TextExportMode
    End Class
End Namespace

Namespace DevExpress.LookAndFeel
    Public Class UserLookAndFeel
        ''' <summary>
        ''' This stub only stores SkinName. DevExpress's DefaultLookAndFeel applies the named skin
        ''' to the application's controls.
        ''' </summary>
        Public Property SkinName As String = ""
    End Class
    Public Class DefaultLookAndFeel
        Inherits Component
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel()
    End Class
End Namespace

Namespace DevExpress.XtraSplashScreen
    ''' <summary>
    ''' This stub has no members. DevExpress's SplashScreenManager provides shared methods such as
    ''' ShowForm and CloseForm to show and close splash forms.
    ''' </summary>
    Public Class SplashScreenManager
        Inherits Component
    End Class
End Namespace
