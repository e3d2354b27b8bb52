' Stand-in for the maker's WinForms framework (LORVAVEX.MINETRA.WinForms): the base forms of the module's windows
' and the base of its menu options, written from their callers in AutorizaNET only.
Imports System.ComponentModel
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors

Namespace LORVAVEX.MINETRA.WinForms

    ''' <summary>
    ''' Base of the module's windows: a ribbon on top, the form body in ClientPanel and a status bar with the
    ''' form name and the program message. bEnableEvents and bStart start True (see the callers).
    ''' </summary>
    Public Class eBookGeneralRibbonForm
        Inherits RibbonForm

        Public bEnableEvents As Boolean = True
        Public bStart As Boolean = True
        Public WithEvents RibbonControl As RibbonControl
        Public WithEvents ClientPanel As PanelControl
        Public FormNameBarStaticItem As BarStaticItem
        Public GeneralSmallImageCollection As DevExpress.Utils.ImageCollection
        Public RepositoryItemProgressBar1 As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
        Private ReadOnly ProgramMessageBarStaticItem As New BarStaticItem()

        Public Sub New()
            GeneralSmallImageCollection = New DevExpress.Utils.ImageCollection()
            RepositoryItemProgressBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
            FormNameBarStaticItem = New BarStaticItem()
            ClientPanel = New PanelControl() With {.Dock = DockStyle.Fill, .Name = "ClientPanel"}
            RibbonControl = New RibbonControl() With {.Dock = DockStyle.Top, .Name = "RibbonControl"}
            Ribbon = RibbonControl
            StatusBar = NewStatusBar(RibbonControl, FormNameBarStaticItem, ProgramMessageBarStaticItem)
            SuspendLayout()
            Controls.Add(ClientPanel)
            Controls.Add(RibbonControl)
            Controls.Add(StatusBar)
            ClientSize = New Size(640, 480)
            ResumeLayout(False)
        End Sub

        ''' <summary>Shows a message in the status bar; an empty text clears it.</summary>
        Public Sub SetProgramMessage(Message As String)
            ProgramMessageBarStaticItem.Caption = Message
            StatusBar.Refresh()
        End Sub

        ''' <summary>Status bar of a base form: the given items, the last one taking the free width.</summary>
        Friend Shared Function NewStatusBar(Ribbon As RibbonControl, ParamArray Items As BarStaticItem()) As RibbonStatusBar
            Dim bar As New RibbonStatusBar() With {.Name = "RibbonStatusBar", .Ribbon = Ribbon}
            For Each item As BarStaticItem In Items
                bar.ItemLinks.Add(item)
            Next
            Dim last As ToolStripStatusLabel = TryCast(Items(Items.Length - 1).ToolStripItem, ToolStripStatusLabel)
            If last IsNot Nothing Then last.Spring = True : last.TextAlign = ContentAlignment.MiddleLeft
            Return bar
        End Function
    End Class

    ''' <summary>
    ''' Base of the module's main window: an MDI container with the ribbon of the options on top, a tool bar on
    ''' the right and a status bar with the program message. bEnableEvents starts True.
    ''' </summary>
    Public Class MinetraMainMenuRibbonMDIForm
        Inherits RibbonForm

        Public bEnableEvents As Boolean = True
        Public WithEvents RibbonControl As RibbonControl
        Public SmallImageStatus As DevExpress.Utils.ImageCollection
        Public LargeImage As DevExpress.Utils.ImageCollection
        Public MainApplicationMenu As ApplicationMenu
        Public MainDefaultLookAndFeel As DevExpress.LookAndFeel.DefaultLookAndFeel
        Public XtraMinetraToolBar1 As Panel
        Private ReadOnly ProgramMessageBarStaticItem As New BarStaticItem()

        Public Sub New()
            IsMdiContainer = True
            SmallImageStatus = New DevExpress.Utils.ImageCollection()
            LargeImage = New DevExpress.Utils.ImageCollection()
            MainApplicationMenu = New ApplicationMenu()
            MainDefaultLookAndFeel = New DevExpress.LookAndFeel.DefaultLookAndFeel()
            RibbonControl = New RibbonControl() With {.Dock = DockStyle.Top, .Name = "RibbonControl"}
            XtraMinetraToolBar1 = New Panel() With {.Dock = DockStyle.Right, .Width = 47, .Name = "XtraMinetraToolBar1"}
            Ribbon = RibbonControl
            StatusBar = eBookGeneralRibbonForm.NewStatusBar(RibbonControl, ProgramMessageBarStaticItem)
            SuspendLayout()
            Controls.Add(XtraMinetraToolBar1)
            Controls.Add(RibbonControl)
            Controls.Add(StatusBar)
            ResumeLayout(False)
        End Sub

        ''' <summary>Shows a message in the status bar; an empty text clears it.</summary>
        Public Sub SetProgramMessage(Message As String)
            ProgramMessageBarStaticItem.Caption = Message
            StatusBar.Refresh()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            ' The MDI client area shows the background image when the designer asks for it.
            If Appearance.Options.UseImage AndAlso Appearance.Image IsNot Nothing Then
                For Each c As Control In Controls
                    If TypeOf c Is MdiClient Then c.BackgroundImage = Appearance.Image : c.BackgroundImageLayout = ImageLayout.Center
                Next
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Base of a module's menu options: the option keys it was created with, the parameters the start adds to
    ''' ParameterList and the form that runs it.
    ''' </summary>
    Public MustInherit Class BaseMenuOptions
        Public ReadOnly Property OptionKeys As String
        Public ReadOnly Property ParameterList As New List(Of String)
        Public Property ParentForm As Form

        Public Sub New(MenuOptionKeys As String)
            OptionKeys = If(MenuOptionKeys, "")
        End Sub

        Public MustOverride Sub PerformOption()
    End Class

End Namespace
