' Stand-in for DevExpress.XtraDiagram and DevExpress.Diagram.Core (+ .Layout) (DevExpress is not available here): a panel that
' draws its shapes (rectangles with their text) and connectors (lines with arrow heads and labels), with tip-over tree layout and fit.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports DevExpress.Diagram.Core
Imports DevExpress.Utils

Namespace DevExpress.Diagram.Core
    Public Enum CanvasSizeMode
        None
        AutoSize
        Fill
    End Enum
    Public Enum DiagramThemeColorId
        Black = 0
        White = 1
    End Enum

    Public Class ShapeDescription
        Friend Sub New(id As String)
            Me.Id = id
        End Sub
        Public ReadOnly Property Id As String
    End Class
    Public NotInheritable Class BasicShapes
        Public Shared ReadOnly Property Rectangle As New ShapeDescription("Rectangle")
    End Class

    Public Class ConnectorType
        Private Sub New(name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        Public Shared ReadOnly Property Straight As New ConnectorType("Straight")
        Public Shared ReadOnly Property RightAngle As New ConnectorType("RightAngle")
    End Class

    ''' <summary>Theme style of an item; Index picks the accent colour.</summary>
    Public Class DiagramItemStyleId
        Protected Sub New(index As Integer)
            Me.Index = index
        End Sub
        Public ReadOnly Property Index As Integer
    End Class
    Public Class DiagramShapeStyleId
        Inherits DiagramItemStyleId
        Private Sub New(index As Integer)
            MyBase.New(index)
        End Sub
        Public Shared ReadOnly Property Intense1 As New DiagramShapeStyleId(1)
        Public Shared ReadOnly Property Intense2 As New DiagramShapeStyleId(2)
        Public Shared ReadOnly Property Intense3 As New DiagramShapeStyleId(3)
        Public Shared ReadOnly Property Intense4 As New DiagramShapeStyleId(4)
        Public Shared ReadOnly Property Intense5 As New DiagramShapeStyleId(5)
        Public Shared ReadOnly Property Intense6 As New DiagramShapeStyleId(6)
        Public Shared ReadOnly Property Intense7 As New DiagramShapeStyleId(7)
    End Class

    Public Class StencilCollection
        Inherits List(Of String)
        Public Sub New(ParamArray stencils As String())
            MyBase.New(stencils)
        End Sub
    End Class
End Namespace

Namespace DevExpress.Diagram.Core.Layout
    Public Enum TipOverDirection
        LeftToRight
        RightToLeft
    End Enum
End Namespace

Namespace DevExpress.XtraDiagram
    Public Class PointCollection
        Inherits List(Of PointFloat)
        Public Sub New()
        End Sub
        Public Sub New(points As IEnumerable(Of PointFloat))
            MyBase.New(points)
        End Sub
    End Class

    Public Class DiagramAppearance
        Public Property BackColor As Color
        Public Property BorderColor As Color
        Public Property ContentBackground As Color
    End Class

    Public MustInherit Class DiagramItem
        Inherits Component
        Public Property Position As PointFloat
        Public Property Size As SizeF
        Public Property Content As String = ""
        Public Property ThemeStyleId As DiagramItemStyleId
        Public ReadOnly Property Appearance As New DiagramAppearance()
        Friend ReadOnly Property Bounds As RectangleF
            Get
                Return New RectangleF(Position.X, Position.Y, Size.Width, Size.Height)
            End Get
        End Property
    End Class

    Public Class DiagramShape
        Inherits DiagramItem
        Public Sub New()
            Size = New SizeF(100, 75)
        End Sub
        Public Sub New(shape As ShapeDescription, x As Single, y As Single, width As Single, height As Single)
            Me.Shape = shape
            Position = New PointFloat(x, y)
            Size = New SizeF(width, height)
        End Sub
        Public Property Shape As ShapeDescription = BasicShapes.Rectangle
        Public Property BackgroundId As DiagramThemeColorId?
        Public Property ForegroundId As DiagramThemeColorId?
        Public Property StrokeId As DiagramThemeColorId?
        ''' <summary>Connection point: 0 top, 1 right, 2 bottom, 3 left (centre of the side).</summary>
        Friend Function ConnectionPoint(index As Integer) As PointF
            Dim r = Bounds
            Select Case index
                Case 0 : Return New PointF(r.X + r.Width / 2, r.Y)
                Case 1 : Return New PointF(r.Right, r.Y + r.Height / 2)
                Case 2 : Return New PointF(r.X + r.Width / 2, r.Bottom)
                Case Else : Return New PointF(r.X, r.Y + r.Height / 2)
            End Select
        End Function
    End Class

    Public Class DiagramConnector
        Inherits DiagramItem
        Public Sub New()
            Me.New(ConnectorType.RightAngle)
        End Sub
        Public Sub New(type As ConnectorType)
            Me.Type = type
        End Sub
        Public Sub New(type As ConnectorType, beginPoint As PointFloat, endPoint As PointFloat, ParamArray points As PointFloat())
            Me.New(type)
            Me.BeginPoint = beginPoint : Me.EndPoint = endPoint
            Me.Points = New PointCollection(If(points, {}))
        End Sub
        Public Property Type As ConnectorType
        Public Property BeginItem As DiagramItem
        Public Property EndItem As DiagramItem
        Public Property BeginItemPointIndex As Integer = -1
        Public Property EndItemPointIndex As Integer = -1
        Public Property BeginPoint As PointFloat
        Public Property EndPoint As PointFloat
        Public Property Points As New PointCollection()
        Public Property BeginLeftLabel As String = ""
        Public Property StrokeId As DiagramThemeColorId?

        ''' <summary>The drawn path: from the begin item (or point) through the bend points to the end item (or point).</summary>
        Friend Function Path() As List(Of PointF)
            Dim b = EndOf(BeginItem, BeginItemPointIndex, BeginPoint, EndItem)
            Dim e = EndOf(EndItem, EndItemPointIndex, EndPoint, BeginItem)
            Dim pts As New List(Of PointF) From {b}
            If BeginItem Is Nothing AndAlso EndItem Is Nothing Then
                pts.AddRange(Points.Select(Function(p) New PointF(p.X, p.Y)))
            ElseIf Type Is ConnectorType.RightAngle AndAlso b.X <> e.X AndAlso b.Y <> e.Y Then
                Dim midX = (b.X + e.X) / 2
                pts.Add(New PointF(midX, b.Y)) : pts.Add(New PointF(midX, e.Y))
            End If
            pts.Add(e)
            Return pts
        End Function
        Private Shared Function EndOf(item As DiagramItem, index As Integer, point As PointFloat, other As DiagramItem) As PointF
            Dim shape = TryCast(item, DiagramShape)
            If shape Is Nothing Then Return New PointF(point.X, point.Y)
            If index >= 0 Then Return shape.ConnectionPoint(index)
            ' No point given: the side facing the other item.
            Dim c = shape.Bounds, o = If(other Is Nothing, c, other.Bounds)
            Dim dx = (o.X + o.Width / 2) - (c.X + c.Width / 2), dy = (o.Y + o.Height / 2) - (c.Y + c.Height / 2)
            Return shape.ConnectionPoint(If(Math.Abs(dx) >= Math.Abs(dy), If(dx >= 0, 1, 3), If(dy >= 0, 2, 0)))
        End Function
    End Class

    Public Class DiagramItemCollection
        Inherits ItemCollection(Of DiagramItem)
    End Class

    Public Class DiagramOptionsBehavior
        Public Property SelectedStencils As StencilCollection
    End Class
    Public Class DiagramOptionsView
        Public Property CanvasSizeMode As CanvasSizeMode
        Public Property PaperKind As Printing.PaperKind
        ''' <summary>
        ''' ShowGrid, ShowPageBreaks, ShowRulers, PaperKind and CanvasSizeMode are only stored in
        ''' this stub. OnPaint draws no grid, rulers or page breaks, and the scroll area always
        ''' follows the item extent. The DevExpress control draws these parts and sizes its canvas
        ''' by these options.
        ''' </summary>
        Public Property ShowGrid As Boolean = True
        Public Property ShowPageBreaks As Boolean = True
        Public Property ShowRulers As Boolean = True
    End Class

    ''' <summary>Draws the items (shapes, then connectors) at _zoom, scrolled by AutoScroll.</summary>
    Public Class DiagramControl
        Inherits Panel
        Implements ISupportInitialize
        Private Shared ReadOnly Accents As Color() = {Color.FromArgb(91, 155, 213), Color.FromArgb(237, 125, 49), Color.FromArgb(165, 165, 165),
            Color.FromArgb(255, 192, 0), Color.FromArgb(68, 114, 196), Color.FromArgb(112, 173, 71), Color.FromArgb(38, 68, 120)}
        Public ReadOnly Property Items As New DiagramItemCollection()
        Public ReadOnly Property OptionsBehavior As New DiagramOptionsBehavior()
        Public ReadOnly Property OptionsView As New DiagramOptionsView()
        Public Property StyleController As Object
        Private _origin As PointF, _zoom As Single = 1

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            BackColor = Color.White
            Items.Changed = AddressOf UpdateExtent
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            UpdateExtent()
        End Sub
        ''' <summary>
        ''' This is empty in this stub, which keeps no selection at all. In DevExpress this call
        ''' deselects the selected items.
        ''' </summary>
        Public Sub ClearSelection()
        End Sub

        Private Function Extent() As RectangleF
            Dim rects As New List(Of RectangleF)
            For Each i In Items
                If TypeOf i Is DiagramShape Then
                    rects.Add(i.Bounds)
                ElseIf TypeOf i Is DiagramConnector Then
                    For Each p In DirectCast(i, DiagramConnector).Path()
                        rects.Add(New RectangleF(p.X, p.Y, 1, 1))
                    Next
                End If
            Next
            If rects.Count = 0 Then Return RectangleF.Empty
            Dim r = rects(0)
            For Each x In rects
                r = RectangleF.Union(r, x)
            Next
            Return r
        End Function
        Private Sub UpdateExtent()
            Dim r = Extent()
            _origin = New PointF(Math.Min(0, r.X) - 20, Math.Min(0, r.Y) - 20)
            Dim z = _zoom
            AutoScrollMinSize = New Size(CInt((r.Right - _origin.X + 20) * z), CInt((r.Bottom - _origin.Y + 20) * z))
            Invalidate()
        End Sub

        ''' <summary>Zooms so that all the items fit the visible area.</summary>
        Public Sub FitToDrawing()
            Dim r = Extent()
            If r.IsEmpty OrElse ClientSize.Width < 20 OrElse ClientSize.Height < 20 Then Return
            _zoom = CSng(Math.Min(1.5, Math.Min((ClientSize.Width - 20) / (r.Width + 60), (ClientSize.Height - 20) / (r.Height + 60))))
            UpdateExtent()
        End Sub

        ''' <summary>Tip-over tree: each shape's children (by connectors) are stacked below it, one indent to the side.</summary>
        Public Sub ApplyTipOverTreeLayout(direction As DevExpress.Diagram.Core.Layout.TipOverDirection, layoutItems As IEnumerable(Of DiagramItem))
            Dim shapes = Items.OfType(Of DiagramShape)().Where(Function(s) layoutItems Is Nothing OrElse layoutItems.Contains(s)).ToList()
            Dim links = Items.OfType(Of DiagramConnector)().Where(Function(c) TypeOf c.BeginItem Is DiagramShape AndAlso TypeOf c.EndItem Is DiagramShape AndAlso c.BeginItem IsNot c.EndItem).ToList()
            Dim children = shapes.ToDictionary(Function(s) s, Function(s) links.Where(Function(c) c.BeginItem Is s).Select(Function(c) DirectCast(c.EndItem, DiagramShape)).Where(Function(x) shapes.Contains(x)).Distinct().ToList())
            Dim roots = shapes.Where(Function(s) Not links.Any(Function(c) c.EndItem Is s AndAlso shapes.Contains(DirectCast(c.BeginItem, DiagramShape)))).ToList()
            If roots.Count = 0 AndAlso shapes.Count > 0 Then roots.Add(shapes(0))
            Dim placed As New HashSet(Of DiagramShape)
            Dim y As Single = 20
            Dim sign = If(direction = DevExpress.Diagram.Core.Layout.TipOverDirection.LeftToRight, 1, -1)
            Dim place As Action(Of DiagramShape, Integer) = Nothing
            place = Sub(s, depth)
                        If Not placed.Add(s) Then Return
                        s.Position = New PointFloat(20 + sign * depth * (s.Size.Width / 2 + 30), y)
                        y += s.Size.Height + 30
                        For Each c In children(s)
                            place(c, depth + 1)
                        Next
                    End Sub
            For Each r In roots.Concat(shapes)
                place(r, 0)
            Next
            UpdateExtent()
        End Sub

        Private Function StyleColor(style As DiagramItemStyleId, fallback As Color) As Color
            If style Is Nothing Then Return fallback
            Return Accents((style.Index - 1 + Accents.Length) Mod Accents.Length)
        End Function
        Private Function ThemeColor(id As DiagramThemeColorId?, fallback As Color) As Color
            If Not id.HasValue Then Return fallback
            Dim v = CInt(id.Value)
            If v = 0 Then Return Color.Black
            If v = 1 Then Return Color.White
            Return Accents(v Mod Accents.Length)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            g.ScaleTransform(_zoom, _zoom)
            g.TranslateTransform(-_origin.X, -_origin.Y)
            Using centered As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisWord}
                ' Shape is never read when drawing: each shape is painted as a filled rectangle
                ' with its Content centred. DevExpress draws the geometry of the shape's
                ' ShapeDescription.
                For Each s In Items.OfType(Of DiagramShape)()
                    Dim fill = If(s.Appearance.BackColor.IsEmpty, ThemeColor(s.BackgroundId, StyleColor(s.ThemeStyleId, Color.FromArgb(91, 155, 213))), s.Appearance.BackColor)
                    Dim text = ThemeColor(s.ForegroundId, If(fill.GetBrightness() > 0.6, Color.Black, Color.White))
                    Dim r = s.Bounds
                    Using b As New SolidBrush(fill), p As New Pen(ControlPaint.Dark(fill)), tb As New SolidBrush(text)
                        g.FillRectangle(b, r) : g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                        g.DrawString(s.Content, Font, tb, r, centered)
                    End Using
                Next
                For Each c In Items.OfType(Of DiagramConnector)()
                    Dim pts = c.Path()
                    If pts.Count < 2 Then Continue For
                    Dim stroke = If(c.Appearance.BorderColor.IsEmpty, ThemeColor(c.StrokeId, StyleColor(c.ThemeStyleId, Color.DimGray)), c.Appearance.BorderColor)
                    ' This stub replaces a stroke brighter than 0.9, such as white, with DimGray,
                    ' so the line shows on the white background. DevExpress draws the connector in
                    ' the colour it is given.
                    If stroke.GetBrightness() > 0.9 Then stroke = Color.DimGray
                    Using p As New Pen(stroke, 2) With {.CustomEndCap = New AdjustableArrowCap(4, 5)}, tb As New SolidBrush(Color.Black)
                        g.DrawLines(p, pts.ToArray())
                        If Not String.IsNullOrEmpty(c.Content) Then
                            Dim m = pts(pts.Count \ 2 - If(pts.Count Mod 2 = 0, 1, 0))
                            Dim n = pts(pts.Count \ 2)
                            Dim at As New PointF((m.X + n.X) / 2, (m.Y + n.Y) / 2 - 8)
                            Dim sz = g.MeasureString(c.Content, Font)
                            Dim lr As New RectangleF(at.X - sz.Width / 2, at.Y - sz.Height / 2, sz.Width, sz.Height)
                            If Not c.Appearance.ContentBackground.IsEmpty Then
                                Using cb As New SolidBrush(c.Appearance.ContentBackground)
                                    g.FillRectangle(cb, lr)
                                End Using
                            End If
                            g.DrawString(c.Content, Font, tb, lr, centered)
                        End If
                        If Not String.IsNullOrEmpty(c.BeginLeftLabel) Then g.DrawString(c.BeginLeftLabel, Font, tb, pts(0).X + 4, pts(0).Y - 16)
                    End Using
                Next
            End Using
        End Sub
    End Class
End Namespace
