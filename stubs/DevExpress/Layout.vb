' Stand-in for DevExpress.XtraLayout (+ .Utils) and DevExpress.XtraTab (DevExpress is not available here):
' the layout control is a panel that keeps its controls where the designer put them, draws the item captions beside them,
' stretches the controls at its right and bottom edges when it grows, and hides the controls of hidden items.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraLayout.Utils

Namespace DevExpress.XtraLayout.Utils
    Public Enum LayoutVisibility
        Always
        Never
        OnlyInCustomization
        OnlyInRuntime
    End Enum
    Public Structure Padding
        Public Sub New(all As Integer)
            Me.New(all, all, all, all)
        End Sub
        Public Sub New(left As Integer, right As Integer, top As Integer, bottom As Integer)
            Me.Left = left : Me.Right = right : Me.Top = top : Me.Bottom = bottom
        End Sub
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
    End Structure
End Namespace

Namespace DevExpress.XtraLayout
    Public Enum SizeConstraintsType
        [Default]
        SupportHorzAlignment
        Custom
    End Enum
    Public Enum TextAlignModeItem
        UseParentOptions
        AutoSize
        CustomSize
        AutoSizeInGroups
    End Enum

    Public MustInherit Class BaseLayoutItem
        Inherits Component
        Implements ISupportInitialize
        Private _visibility As LayoutVisibility, _text As String
        Friend Owner As LayoutControl
        Public Property Name As String = ""
        ''' <summary>
        ''' Location and Size are stored but nothing in this stub reads them, so changing them moves
        ''' no control, unlike DevExpress, where the layout control sizes and positions each item's
        ''' control from the item's bounds.
        ''' </summary>
        Public Property Location As Point
        Public Property Size As Size
        ''' <summary>
        ''' MinSize, MaxSize and SizeConstraintsType are only kept as values here, whereas
        ''' DevExpress uses them to limit how far an item can be resized.
        ''' </summary>
        Public Property MinSize As Size
        Public Property MaxSize As Size
        Public Property SizeConstraintsType As SizeConstraintsType
        Public Property CustomizationFormText As String = ""
        Public Property TextVisible As Boolean = True
        Public Property TextSize As Size
        Public Property TextLocation As Locations
        Public Property TextAlignMode As TextAlignModeItem
        Public Property TextToControlDistance As Integer = 5
        Public Property AllowHotTrack As Boolean
        Public Property Padding As Padding
        Public ReadOnly Property AppearanceItemCaption As New AppearanceObject()
        Public Property Text As String
            Get
                Return If(_text, Name)
            End Get
            Set(value As String)
                _text = value : Owner?.Invalidate()
            End Set
        End Property
        Public Property Visibility As LayoutVisibility
            Get
                Return _visibility
            End Get
            Set(value As LayoutVisibility)
                _visibility = value : OnVisibilityChanged()
            End Set
        End Property
        Friend ReadOnly Property IsShown As Boolean
            Get
                Return _visibility = LayoutVisibility.Always OrElse _visibility = LayoutVisibility.OnlyInRuntime
            End Get
        End Property
        Protected Overridable Sub OnVisibilityChanged()
            Owner?.Invalidate()
        End Sub
        Friend Overridable Sub SetOwner(owner As LayoutControl)
            Me.Owner = owner
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class EmptySpaceItem
        Inherits BaseLayoutItem
        Public Sub New()
            TextVisible = False
        End Sub
    End Class

    ''' <summary>Places one control; hiding the item hides the control.</summary>
    Public Class LayoutControlItem
        Inherits BaseLayoutItem
        Private _control As Control, _enabled As Boolean = True
        Public Property ControlAlignment As ContentAlignment
        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(value As Control)
                _control = value
                If value IsNot Nothing AndAlso Not IsShown Then value.Visible = False
                If value IsNot Nothing AndAlso Not _enabled Then value.Enabled = False
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                If _control IsNot Nothing Then _control.Enabled = value
            End Set
        End Property
        Protected Overrides Sub OnVisibilityChanged()
            If _control IsNot Nothing Then _control.Visible = IsShown
            MyBase.OnVisibilityChanged()
        End Sub
    End Class

    Public Class LayoutControlGroup
        Inherits BaseLayoutItem
        ''' <summary>
        ''' No group draws a border or caption in this stub, whatever GroupBordersVisible holds,
        ''' while DevExpress draws a frame and caption for a group whose borders are visible.
        ''' </summary>
        Public Property GroupBordersVisible As Boolean = True
        Public Property EnableIndentsWithoutBorders As DefaultBoolean
        Public ReadOnly Property Items As New ItemCollection(Of BaseLayoutItem)
        Public Sub New()
            Items.Changed = Sub()
                                For Each i In Items
                                    i.SetOwner(Owner)
                                Next
                                Owner?.Invalidate()
                            End Sub
        End Sub
        Friend Overrides Sub SetOwner(owner As LayoutControl)
            MyBase.SetOwner(owner)
            For Each i In Items
                i.SetOwner(owner)
            Next
        End Sub
        Protected Overrides Sub OnVisibilityChanged()
            For Each i In AllItems().OfType(Of LayoutControlItem)()
                If i.Control IsNot Nothing Then i.Control.Visible = IsShown AndAlso i.IsShown
            Next
            MyBase.OnVisibilityChanged()
        End Sub
        Friend Function AllItems() As IEnumerable(Of BaseLayoutItem)
            Return Items.SelectMany(Function(i) If(TypeOf i Is LayoutControlGroup, DirectCast(i, LayoutControlGroup).AllItems().Concat({i}), {i}))
        End Function
    End Class

    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Rectangle?
    End Class
    Public Class LayoutOptionsView
        Public Property UseDefaultDragAndDropRendering As Boolean = True
    End Class

    Public Class LayoutControl
        Inherits Panel
        Implements ISupportInitialize
        Private _root As LayoutControlGroup
        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm()
        Public ReadOnly Property OptionsView As New LayoutOptionsView()
        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            Root = New LayoutControlGroup With {.Name = "Root"}
        End Sub
        Public Property Root As LayoutControlGroup
            Get
                Return _root
            End Get
            Set(value As LayoutControlGroup)
                _root = value
                value?.SetOwner(Me)
                Invalidate()
            End Set
        End Property
        Private ReadOnly Property Items As IEnumerable(Of BaseLayoutItem)
            Get
                Return If(_root Is Nothing, Enumerable.Empty(Of BaseLayoutItem)(), _root.AllItems())
            End Get
        End Property
        ''' <summary>
        ''' Empty here, while the DevExpress layout control holds back its layout calculation
        ''' between BeginInit and EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        ''' <summary>Anchors the controls that reach the right or bottom edge, so that they follow when the control grows.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Dim w = ClientSize.Width, h = ClientSize.Height
            If w < 50 OrElse h < 50 Then Return
            For Each c As Control In Controls
                If c.Dock <> DockStyle.None Then Continue For
                Dim a As AnchorStyles = AnchorStyles.Left Or AnchorStyles.Top
                If c.Right >= w - 24 Then a = If(TypeOf c Is Button OrElse TypeOf c Is CheckBox, AnchorStyles.Right Or AnchorStyles.Top, a Or AnchorStyles.Right)
                If c.Bottom >= h - 24 AndAlso c.Top > 0 Then
                    If c.Height > 60 Then
                        a = a Or AnchorStyles.Bottom
                    ElseIf c.Top > h \ 2 Then
                        a = (a And Not AnchorStyles.Top) Or AnchorStyles.Bottom
                    End If
                End If
                c.Anchor = a
            Next
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each item In Items.OfType(Of LayoutControlItem)()
                Dim c = item.Control
                If c Is Nothing OrElse c.Parent IsNot Me OrElse Not c.Visible OrElse Not item.TextVisible Then Continue For
                Dim text = item.Text
                If String.IsNullOrEmpty(text) Then Continue For
                Dim f = If(item.AppearanceItemCaption.Font, Font)
                Dim color = If(item.AppearanceItemCaption.ForeColor.IsEmpty, ForeColor, item.AppearanceItemCaption.ForeColor)
                Dim size = TextRenderer.MeasureText(text, f)
                Dim r As Rectangle
                If item.TextLocation = Locations.Top Then
                    r = New Rectangle(c.Left, c.Top - size.Height - 2, Math.Max(c.Width, size.Width), size.Height)
                Else
                    ' As wide as the text needs, up to the nearest control on its left in the same row.
                    Dim leftEdge = Controls.Cast(Of Control)().Where(Function(o) o IsNot c AndAlso o.Visible AndAlso o.Right <= c.Left AndAlso o.Bottom > c.Top AndAlso o.Top < c.Bottom).Select(Function(o) o.Right + 4).DefaultIfEmpty(0).Max()
                    Dim w = Math.Max(1, Math.Min(Math.Max(item.TextSize.Width, size.Width), c.Left - item.TextToControlDistance - leftEdge))
                    r = New Rectangle(c.Left - item.TextToControlDistance - w, c.Top, w, Math.Max(c.Height, size.Height))
                End If
                TextRenderer.DrawText(e.Graphics, text, f, r, color, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
        End Sub
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            AddHandler e.Control.VisibleChanged, Sub() Invalidate()
            AddHandler e.Control.LocationChanged, Sub() Invalidate()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraTab
    Public Class XtraTabPage
        Inherits TabPage
        Private _visible As Boolean = True
        Friend Owner As XtraTabControl
        Public Property PageVisible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Owner?.SyncPages()
            End Set
        End Property
    End Class

    Public Class XtraTabPageCollection
        Inherits ItemCollection(Of XtraTabPage)
    End Class

    ''' <summary>Tab control whose pages can be hidden (PageVisible) and shown again in their place.</summary>
    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize
        Public Shadows ReadOnly Property TabPages As New XtraTabPageCollection()
        Public Sub New()
            TabPages.Changed = Sub()
                                   For Each p In TabPages
                                       p.Owner = Me
                                   Next
                                   SyncPages()
                               End Sub
        End Sub
        ''' <summary>
        ''' Hidden pages are removed from the base TabControl's pages and added back in collection
        ''' order, because a standard TabControl cannot hide a single tab, whereas DevExpress
        ''' XtraTabControl hides the page's tab header itself.
        ''' </summary>
        Friend Sub SyncPages()
            Dim shown = TabPages.Where(Function(p) p.PageVisible).ToList()
            If MyBase.TabPages.Cast(Of TabPage)().SequenceEqual(shown) Then Return
            Dim sel = SelectedTab
            SuspendLayout()
            MyBase.TabPages.Clear()
            For Each p In shown
                MyBase.TabPages.Add(p)
            Next
            If sel IsNot Nothing AndAlso shown.Contains(sel) Then SelectedTab = sel
            ResumeLayout()
        End Sub
        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                If value IsNot Nothing AndAlso MyBase.TabPages.Contains(value) Then SelectedTab = value
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
