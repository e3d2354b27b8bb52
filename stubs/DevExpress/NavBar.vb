' Stand-in for DevExpress.XtraNavBar (DevExpress is not available here): a panel listing the group headers; clicking a header
' makes that group active (ActiveGroupChanged) and lists its links below it; clicking a link raises the item's LinkClicked.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraNavBar
    Public Enum LinkSelectionModeType
        None
        OneInGroup
        OneInGroupAndAllowAutoSelect
        OneInControl
    End Enum
    Public Enum NavBarImage
        [Default]
        Large
        Small
    End Enum
    Public Enum NavBarViewKind
        [Default]
        ExplorerBar
        SideBar
        NavigationPane
    End Enum

    Public Class NavBarGroupEventArgs
        Inherits EventArgs
        Public Sub New(group As NavBarGroup)
            Me.Group = group
        End Sub
        Public ReadOnly Property Group As NavBarGroup
    End Class
    Public Delegate Sub NavBarGroupEventHandler(sender As Object, e As NavBarGroupEventArgs)

    Public Class NavBarLinkEventArgs
        Inherits EventArgs
        Public Sub New(link As NavBarItemLink)
            Me.Link = link
        End Sub
        Public ReadOnly Property Link As NavBarItemLink
    End Class
    Public Delegate Sub NavBarLinkEventHandler(sender As Object, e As NavBarLinkEventArgs)

    Public Class NavBarItemLink
        Friend Sub New(item As NavBarItem, group As NavBarGroup)
            Me.Item = item : Me.Group = group
        End Sub
        Public ReadOnly Property Item As NavBarItem
        Public ReadOnly Property Group As NavBarGroup
        Public Property AllowAutoSelect As Boolean = True
        Public ReadOnly Property ItemName As String
            Get
                Return Item.Name
            End Get
        End Property
        ''' <summary>Acts as a click on the link: raises LinkClicked (item and control) and selects it when the control does so on press.</summary>
        Public Sub PerformClick()
            Item.RaiseLinkClicked(Me)
        End Sub
    End Class

    Public Class NavBarItemLinkCollection
        Inherits ItemCollection(Of NavBarItemLink)
        Private ReadOnly _group As NavBarGroup
        Friend Sub New(group As NavBarGroup)
            _group = group
        End Sub
        Public Overloads Function Add(item As NavBarItem) As NavBarItemLink
            Dim l As New NavBarItemLink(item, _group)
            item.Links.Add(l)
            If item.NavBar Is Nothing Then item.NavBar = _group.NavBar
            MyBase.Add(l)
            Return l
        End Function
    End Class

    Public Class NavBarItem
        Inherits Component
        Private _caption As String = "", _name As String = ""
        Public Property Tag As Object
        Public ReadOnly Property AppearancePressed As New AppearanceObject()
        Public ReadOnly Property Links As New List(Of NavBarItemLink)
        Public Property NavBar As NavBarControl
        Public Event LinkClicked As NavBarLinkEventHandler
        Public Sub New()
        End Sub
        Public Sub New(caption As String)
            _caption = caption
        End Sub
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "") : NavBar?.Rebuild()
            End Set
        End Property
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = If(value, "")
            End Set
        End Property
        Friend Sub RaiseLinkClicked(link As NavBarItemLink)
            Dim a As New NavBarLinkEventArgs(link)
            Dim bar = If(link.Group.NavBar, NavBar)
            ' This stub keeps one selected link for the whole control under every
            ' LinkSelectionMode except None, and it ignores SelectLinkOnPress. In DevExpress,
            ' OneInGroup and OneInGroupAndAllowAutoSelect allow one selected link in each group.
            If bar IsNot Nothing AndAlso link.AllowAutoSelect AndAlso bar.LinkSelectionMode <> LinkSelectionModeType.None Then bar.SelectedLink = link
            RaiseEvent LinkClicked(Me, a)
            bar?.RaiseLinkClicked(a)
        End Sub
    End Class

    Public Class NavBarGroup
        Inherits Component
        Private _caption As String = ""
        Friend Bar As NavBarControl
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property GroupCaptionUseImage As NavBarImage
        Public ReadOnly Property ItemLinks As NavBarItemLinkCollection
        ''' <summary>Container of a group's own controls (this stand-in shows links only).</summary>
        Public ReadOnly Property ControlContainer As Control
            Get
                Return Nothing
            End Get
        End Property
        Public Sub New()
            ItemLinks = New NavBarItemLinkCollection(Me)
            ItemLinks.Changed = Sub() Bar?.Rebuild()
        End Sub
        Public ReadOnly Property NavBar As NavBarControl
            Get
                Return Bar
            End Get
        End Property
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "") : Bar?.Rebuild()
            End Set
        End Property
    End Class

    Public Class NavBarAppearances
        Public ReadOnly Property ItemActive As New AppearanceObject()
        Public ReadOnly Property ItemPressed As New AppearanceObject()
    End Class
    Public Class NavBarOptionsLayout
        Public Property StoreAppearance As Boolean
    End Class
    Public Class NavPaneOptions
        Public Property CollapsedWidth As Integer
        Public Property ExpandedWidth As Integer
    End Class

    Public Class NavBarControl
        Inherits Panel
        Implements ISupportInitialize
        Private _active As NavBarGroup, _selected As NavBarItemLink, _init As Integer
        Private ReadOnly _mine As New List(Of Control)
        Public ReadOnly Property Groups As New ItemCollection(Of NavBarGroup)
        Public ReadOnly Property Items As New ItemCollection(Of NavBarItem)
        Public ReadOnly Property Appearance As New NavBarAppearances()
        Public ReadOnly Property OptionsLayout As New NavBarOptionsLayout()
        Public ReadOnly Property OptionsNavPane As New NavPaneOptions()
        Public Property AllowHorizontalResizing As DefaultBoolean
        Public Property ExplorerBarStretchLastGroup As Boolean
        Public Property LinkSelectionMode As LinkSelectionModeType
        ''' <summary>
        ''' This stub only stores PaintStyleKind, AllowHorizontalResizing,
        ''' ExplorerBarStretchLastGroup and the option objects, and it always draws the same column
        ''' of buttons. In DevExpress, PaintStyleKind chooses the view the control is painted with.
        ''' </summary>
        Public Property PaintStyleKind As NavBarViewKind
        Public Property StoreDefaultPaintStyleName As Boolean
        Public Property SelectLinkOnPress As Boolean
        Public Event ActiveGroupChanged As NavBarGroupEventHandler
        Public Event LinkClicked As NavBarLinkEventHandler

        Public Sub New()
            AutoScroll = True
            BackColor = SystemColors.Window
            Groups.Changed = Sub()
                                 For Each g In Groups
                                     g.Bar = Me
                                     For Each l In g.ItemLinks
                                         If l.Item.NavBar Is Nothing Then l.Item.NavBar = Me
                                     Next
                                 Next
                                 Rebuild()
                             End Sub
            Items.Changed = Sub()
                                For Each i In Items
                                    i.NavBar = Me
                                Next
                            End Sub
        End Sub

        ''' <summary>Text colour is kept readable on this control's light background.</summary>
        Public Shadows Property ForeColor As Color

        ''' <summary>
        ''' ActiveGroup is private in this stub, so the active group changes only when a header is
        ''' clicked. DevExpress exposes NavBarControl.ActiveGroup as a public property that code can
        ''' set directly.
        ''' </summary>
        Private Property ActiveGroup As NavBarGroup
            Get
                Return _active
            End Get
            Set(value As NavBarGroup)
                If value Is _active Then Return
                _active = value
                Rebuild()
                If value IsNot Nothing Then RaiseEvent ActiveGroupChanged(Me, New NavBarGroupEventArgs(value))
            End Set
        End Property
        Public Property SelectedLink As NavBarItemLink
            Get
                Return _selected
            End Get
            Set(value As NavBarItemLink)
                _selected = value : Rebuild()
            End Set
        End Property
        Friend Sub RaiseLinkClicked(a As NavBarLinkEventArgs)
            RaiseEvent LinkClicked(Me, a)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init += 1
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = Math.Max(0, _init - 1)
            Rebuild()
        End Sub

        Private _pending As Boolean
        ''' <summary>Recreates (after the current event) the header buttons of the groups and the link buttons of the active group.</summary>
        Friend Sub Rebuild()
            If _init > 0 OrElse _pending Then Return
            If Not IsHandleCreated Then DoRebuild() : Return
            _pending = True
            BeginInvoke(New Action(AddressOf DoRebuild))
        End Sub
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            DoRebuild()
        End Sub
        Private Sub DoRebuild()
            _pending = False
            SuspendLayout()
            For Each c In _mine
                Controls.Remove(c) : c.Dispose()
            Next
            _mine.Clear()
            Dim y As Integer = 0
            Dim w = Math.Max(60, ClientSize.Width - If(VerticalScroll.Visible, SystemInformation.VerticalScrollBarWidth, 0))
            For Each g In Groups
                Dim header As New Button With {.Text = g.Caption, .Location = New Point(0, y), .Size = New Size(w, 28), .FlatStyle = FlatStyle.Flat,
                    .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font(Font, FontStyle.Bold), .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top,
                    .BackColor = If(g Is _active, SystemColors.GradientActiveCaption, SystemColors.Control)}
                Dim target = g
                AddHandler header.Click, Sub() ActiveGroup = target
                _mine.Add(header)
                y += header.Height
                If g Is _active Then
                    For Each l In g.ItemLinks
                        Dim selected = l Is _selected
                        ' For the selected link, only ItemActive.BackColor is used here.
                        ' ItemPressed, the item's AppearancePressed, and the font and text colour
                        ' of ItemActive are ignored, while DevExpress paints links with those
                        ' appearances.
                        Dim back = If(selected, If(Appearance.ItemActive.BackColor.IsEmpty, SystemColors.Highlight, Appearance.ItemActive.BackColor), BackColor)
                        Dim b As New Button With {.Text = l.Item.Caption, .Location = New Point(12, y + 2), .Size = New Size(w - 14, 24), .FlatStyle = FlatStyle.Flat,
                            .TextAlign = ContentAlignment.MiddleLeft, .BackColor = back, .Anchor = header.Anchor}
                        b.FlatAppearance.BorderSize = 0
                        Dim link = l
                        AddHandler b.Click, Sub() link.PerformClick()
                        _mine.Add(b)
                        y += 26
                    Next
                    y += 4
                End If
            Next
            Controls.AddRange(_mine.ToArray())
            ResumeLayout()
        End Sub
    End Class
End Namespace
