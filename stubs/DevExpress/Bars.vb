' Stand-in for DevExpress.XtraBars and DevExpress.XtraBars.Ribbon (DevExpress is not available here):
' the ribbon is a ToolStrip showing, page by page, the groups and their items; each bar item is a ToolStripItem that raises ItemClick.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Ribbon

Namespace DevExpress.XtraBars
    Public Enum BarItemLinkAlignment
        [Default]
        Left
        Right
        Far = Right
    End Enum
    Public Enum BarItemPaintStyle
        Standard
        Caption
        CaptionInMenu
        CaptionGlyph
    End Enum
    Public Enum BarItemVisibility
        Always
        Never
        OnlyInCustomizing
        OnlyInRuntime
    End Enum
    <Flags>
    Public Enum BarLinkUserDefines
        None = 0
        Caption = 1
        PaintStyle = 2
        Width = 4
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public Sub New(item As BarItem, link As BarItemLink)
            Me.Item = item : Me.Link = link
        End Sub
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property Link As BarItemLink
    End Class
    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class BarItemAppearances
        Public ReadOnly Property Normal As New AppearanceObject()
        Public ReadOnly Property Hovered As New AppearanceObject()
        Public ReadOnly Property Pressed As New AppearanceObject()
        Public ReadOnly Property Disabled As New AppearanceObject()
    End Class

    ''' <summary>A bar or ribbon command; shown by the ToolStripItem it owns.</summary>
    Public MustInherit Class BarItem
        Inherits Component
        Private _caption As String = "", _enabled As Boolean = True, _visibility As BarItemVisibility, _tip As SuperToolTip
        Private _strip As ToolStripItem
        Friend Ribbon As RibbonControl
        Public Property Id As Integer
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Description As String = ""
        Public Property ImageIndex As Integer = -1
        Public Property Alignment As BarItemLinkAlignment
        Public Property RibbonStyle As RibbonItemStyles = RibbonItemStyles.All
        Public ReadOnly Property ImageOptions As New ImageOptions()
        Public ReadOnly Property ItemAppearance As New BarItemAppearances()
        Public ReadOnly Property ItemInMenuAppearance As New BarItemAppearances()
        Public ReadOnly Property Links As New List(Of BarItemLink)
        Public Event ItemClick As ItemClickEventHandler
        Protected Sub New()
            ImageOptions.Changed = AddressOf UpdateStripItem
        End Sub
        Protected MustOverride Function CreateStripItem() As ToolStripItem
        ''' <summary>The ToolStripItem that shows this item (in a ribbon or a status bar).</summary>
        Public ReadOnly Property ToolStripItem As ToolStripItem
            Get
                If _strip Is Nothing Then
                    _strip = CreateStripItem()
                    AddHandler _strip.Click, Sub() OnClick(If(Links.Count > 0, Links(0), Nothing))
                    UpdateStripItem()
                End If
                Return _strip
            End Get
        End Property
        Friend Sub UpdateStripItem()
            If _strip Is Nothing Then Return
            _strip.Text = _caption
            _strip.Name = Name
            _strip.Enabled = _enabled
            _strip.Visible = _visibility <> BarItemVisibility.Never AndAlso _visibility <> BarItemVisibility.OnlyInCustomizing
            _strip.ToolTipText = If(_tip IsNot Nothing, _tip.ToString(), Description)
            Dim large = (RibbonStyle And RibbonItemStyles.Large) <> 0
            Dim img = If(large, If(ImageOptions.LargeImage, ImageOptions.Image), ImageOptions.Image)
            Dim idx = If(large AndAlso ImageOptions.LargeImageIndex >= 0, ImageOptions.LargeImageIndex, ImageIndex)
            Dim images = If(Ribbon Is Nothing, Nothing, TryCast(Ribbon.Images, ImageCollection))
            If img Is Nothing AndAlso images IsNot Nothing AndAlso idx >= 0 AndAlso idx < images.Images.Count Then img = images.Images(idx)
            _strip.Image = img
            _strip.ImageScaling = ToolStripItemImageScaling.SizeToFit
            _strip.TextImageRelation = TextImageRelation.ImageBeforeText
            If TypeOf _strip Is ToolStripButton OrElse TypeOf _strip Is ToolStripDropDownButton Then
                _strip.DisplayStyle = If(img Is Nothing OrElse (RibbonStyle And RibbonItemStyles.SmallWithoutText) <> 0 AndAlso Not large, If(img Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image), ToolStripItemDisplayStyle.ImageAndText)
            End If
        End Sub
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "") : UpdateStripItem()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : UpdateStripItem()
            End Set
        End Property
        Public Property Visibility As BarItemVisibility
            Get
                Return _visibility
            End Get
            Set(value As BarItemVisibility)
                _visibility = value : UpdateStripItem()
            End Set
        End Property
        Public Property SuperTip As SuperToolTip
            Get
                Return _tip
            End Get
            Set(value As SuperToolTip)
                _tip = value : UpdateStripItem()
            End Set
        End Property
        Protected Overridable Sub OnClick(link As BarItemLink)
            If _enabled Then RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me, link))
        End Sub
        Public Sub PerformClick()
            OnClick(If(Links.Count > 0, Links(0), Nothing))
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarItem
        Protected Overrides Function CreateStripItem() As ToolStripItem
            Return New ToolStripButton()
        End Function
    End Class

    Public Class BarStaticItem
        Inherits BarItem
        Protected Overrides Function CreateStripItem() As ToolStripItem
            Return New ToolStripStatusLabel()
        End Function
    End Class

    Public Class BarEditItem
        Inherits BarItem
        Public Property EditWidth As Integer
        ''' <summary>
        ''' Only a read-only ToolStripLabel shows this item in this stub, so EditWidth and any
        ''' editor are ignored, unlike DevExpress, where a BarEditItem hosts an in-place editor the
        ''' user can type into.
        ''' </summary>
        Protected Overrides Function CreateStripItem() As ToolStripItem
            Return New ToolStripLabel()
        End Function
    End Class

    Public Class LinkPersistInfo
        ''' <summary>
        ''' userDefines and paintStyle are ignored in this stub, and only the item is kept, whereas
        ''' DevExpress's LinkPersistInfo stores both and applies them to the link it creates.
        ''' </summary>
        Public Sub New(userDefines As BarLinkUserDefines, item As BarItem, paintStyle As BarItemPaintStyle)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As BarItem
    End Class

    ''' <summary>Drop-down item whose menu shows the items of LinksPersistInfo / ItemLinks.</summary>
    Public Class BarSubItem
        Inherits BarItem
        Public ReadOnly Property LinksPersistInfo As New ItemCollection(Of LinkPersistInfo)
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection()
        Public Sub New()
            LinksPersistInfo.Changed = Sub()
                                           For Each p In LinksPersistInfo
                                               If p.Item IsNot Nothing AndAlso Not ItemLinks.Any(Function(l) l.Item Is p.Item) Then ItemLinks.Add(p.Item)
                                           Next
                                       End Sub
            ItemLinks.Changed = AddressOf FillMenu
        End Sub
        Protected Overrides Function CreateStripItem() As ToolStripItem
            Return New ToolStripDropDownButton()
        End Function
        Private Sub FillMenu()
            Dim dd = DirectCast(ToolStripItem, ToolStripDropDownButton)
            dd.DropDownItems.Clear()
            For Each l In ItemLinks
                l.Item.Ribbon = Ribbon
                Dim mi As New ToolStripMenuItem(l.Item.Caption, l.Item.ImageOptions.Image)
                Dim target = l.Item
                AddHandler mi.Click, Sub() target.PerformClick()
                dd.DropDownItems.Add(mi)
            Next
        End Sub
    End Class

    Public Class BarItemLink
        Friend Sub New(item As BarItem)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As BarItem
    End Class

    Public Class BarItemLinkCollection
        Inherits ItemCollection(Of BarItemLink)
        Public Overloads Function Add(item As BarItem) As BarItemLink
            Dim l As New BarItemLink(item)
            item.Links.Add(l)
            MyBase.Add(l)
            Return l
        End Function
        Public Overloads Sub Remove(link As BarItemLink)
            If link Is Nothing Then Return
            link.Item.Links.Remove(link)
            MyBase.Remove(link)
        End Sub
        Public Overloads Sub Remove(item As BarItem)
            Remove(Me.FirstOrDefault(Function(l) l.Item Is item))
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraBars.Ribbon
    <Flags>
    Public Enum RibbonItemStyles
        [Default] = 0
        Large = 1
        SmallWithText = 2
        SmallWithoutText = 4
        All = 7
    End Enum
    Public Enum RibbonQuickAccessToolbarLocation
        [Default]
        Above
        Below
        Hidden
    End Enum

    Public Class ApplicationMenu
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

    Public Class RibbonQuickAccessToolbar
        Public Property ShowCustomizeItem As Boolean = True
    End Class

    Public Class RibbonPageGroup
        Inherits Component
        Private _text As String = "", _visible As Boolean = True
        Friend Page As RibbonPage
        Public Property Name As String = ""
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection()
        Public Sub New()
            ItemLinks.Changed = AddressOf Changed
        End Sub
        Private Sub Changed()
            Page?.Changed()
        End Sub
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Changed()
            End Set
        End Property
    End Class

    Public Class RibbonPage
        Inherits Component
        Private _text As String = "", _visible As Boolean = True
        Friend Ribbon As RibbonControl
        Public Property Name As String = ""
        Public ReadOnly Property Groups As New ItemCollection(Of RibbonPageGroup)
        Public Sub New()
            Groups.Changed = Sub()
                                 For Each g In Groups
                                     g.Page = Me
                                 Next
                                 Changed()
                             End Sub
        End Sub
        Friend Sub Changed()
            Ribbon?.Rebuild()
        End Sub
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Changed()
            End Set
        End Property
    End Class

    ''' <summary>The ribbon: a ToolStrip listing each visible page's caption, then its visible groups (separated) and their items.</summary>
    Public Class RibbonControl
        Inherits ToolStrip
        Implements ISupportInitialize
        Private _init As Integer, _images As Object
        Public ReadOnly Property ApplicationButtonImageOptions As New ImageOptions()
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem()
        Public ReadOnly Property SearchEditItem As New BarEditItem()
        Public ReadOnly Property Toolbar As New RibbonQuickAccessToolbar()
        Public ReadOnly Property Pages As New ItemCollection(Of RibbonPage)
        Public Shadows ReadOnly Property Items As New ItemCollection(Of BarItem)
        Public Property MaxItemId As Integer
        Public Property ToolbarLocation As RibbonQuickAccessToolbarLocation
        Public Sub New()
            MyBase.New()
            Dock = DockStyle.Top
            GripStyle = ToolStripGripStyle.Hidden
            LayoutStyle = ToolStripLayoutStyle.Flow
            Pages.Changed = Sub()
                                For Each p In Pages
                                    p.Ribbon = Me
                                Next
                                Rebuild()
                            End Sub
            Items.Changed = Sub()
                                For Each i In Items
                                    i.Ribbon = Me
                                Next
                            End Sub
        End Sub
        Public Property Images As Object
            Get
                Return _images
            End Get
            Set(value As Object)
                _images = value : Rebuild()
            End Set
        End Property
        ''' <summary>The height is the strip's own (the designer gives the taller height of a real ribbon).</summary>
        Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
            MyBase.SetBoundsCore(x, y, width, GetPreferredSize(New Size(width, 0)).Height, specified)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init += 1
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = Math.Max(0, _init - 1)
            Rebuild()
        End Sub
        Friend Sub Rebuild()
            If _init > 0 Then Return
            SuspendLayout()
            MyBase.Items.Clear()
            For Each p In Pages.Where(Function(x) x.Visible)
                MyBase.Items.Add(New ToolStripLabel(p.Text) With {.Font = New Font(Font, FontStyle.Bold), .ForeColor = SystemColors.HotTrack})
                For Each g In p.Groups.Where(Function(x) x.Visible)
                    MyBase.Items.Add(New ToolStripSeparator())
                    For Each l In g.ItemLinks
                        l.Item.Ribbon = Me
                        l.Item.UpdateStripItem()
                        MyBase.Items.Add(l.Item.ToolStripItem)
                    Next
                Next
                MyBase.Items.Add(New ToolStripSeparator())
            Next
            ResumeLayout(True)
        End Sub
    End Class

    ''' <summary>Status bar of a ribbon form: shows the items added to ItemLinks.</summary>
    Public Class RibbonStatusBar
        Inherits StatusStrip
        Public Property Ribbon As RibbonControl
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection()
        Public Sub New()
            ItemLinks.Changed = Sub()
                                    MyBase.Items.Clear()
                                    For Each l In ItemLinks
                                        MyBase.Items.Add(l.Item.ToolStripItem)
                                    Next
                                End Sub
        End Sub
    End Class

    Public Class RibbonForm
        Inherits DevExpress.XtraEditors.XtraForm
        ''' <summary>
        ''' Ribbon is only stored in this stub, unlike DevExpress, where assigning a RibbonControl
        ''' to a RibbonForm merges the ribbon into the form's title bar area.
        ''' </summary>
        Public Property Ribbon As RibbonControl
        Public Property StatusBar As RibbonStatusBar
    End Class
End Namespace
