' Stand-in for DevExpress.XtraWizard (DevExpress is not available here): a panel that shows one page at a time under a
' header, with Back / Next / Finish / Cancel buttons that validate, commit and change pages and raise the wizard events.
Imports System.ComponentModel

Namespace DevExpress.XtraWizard
    Public Enum Direction
        Forward
        Backward
    End Enum

    Public Class WizardPageValidatingEventArgs
        Inherits EventArgs
        Public Sub New(direction As Direction)
            Me.Direction = direction
        End Sub
        Public ReadOnly Property Direction As Direction
        Public Property Valid As Boolean = True
        Public Property ErrorText As String = ""
    End Class
    Public Delegate Sub WizardPageValidatingEventHandler(sender As Object, e As WizardPageValidatingEventArgs)

    ''' <summary>A page: its controls are shown in the wizard's content area while it is the selected page.</summary>
    Public Class BaseWizardPage
        Inherits Panel
        Private _allowBack As Boolean = True, _allowNext As Boolean = True, _allowCancel As Boolean = True, _allowFinish As Boolean = True
        Public Event PageValidating As WizardPageValidatingEventHandler
        Public Event PageCommit As EventHandler
        Public Event PageInit As EventHandler
        Friend ReadOnly Property Wizard As WizardControl
            Get
                Return TryCast(Parent, WizardControl)
            End Get
        End Property
        Private Sub Changed()
            Wizard?.UpdateButtons()
        End Sub
        Public Property AllowBack As Boolean
            Get
                Return _allowBack
            End Get
            Set(value As Boolean)
                _allowBack = value : Changed()
            End Set
        End Property
        Public Property AllowNext As Boolean
            Get
                Return _allowNext
            End Get
            Set(value As Boolean)
                _allowNext = value : Changed()
            End Set
        End Property
        Public Property AllowCancel As Boolean
            Get
                Return _allowCancel
            End Get
            Set(value As Boolean)
                _allowCancel = value : Changed()
            End Set
        End Property
        Public Property AllowFinish As Boolean
            Get
                Return _allowFinish
            End Get
            Set(value As Boolean)
                _allowFinish = value : Changed()
            End Set
        End Property
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value : Wizard?.UpdateHeader()
            End Set
        End Property
        Friend Function RaiseValidating(direction As Direction) As WizardPageValidatingEventArgs
            Dim e As New WizardPageValidatingEventArgs(direction)
            RaiseEvent PageValidating(Me, e)
            Return e
        End Function
        Friend Sub RaiseCommit()
            RaiseEvent PageCommit(Me, EventArgs.Empty)
        End Sub
        Friend Sub RaiseInit()
            RaiseEvent PageInit(Me, EventArgs.Empty)
        End Sub
        Friend Overridable ReadOnly Property HeaderDescription As String
            Get
                Return ""
            End Get
        End Property
    End Class

    Public Class WizardPage
        Inherits BaseWizardPage
        Private _description As String = ""
        Public Property DescriptionText As String
            Get
                Return _description
            End Get
            Set(value As String)
                _description = If(value, "") : Wizard?.UpdateHeader()
            End Set
        End Property
        Friend Overrides ReadOnly Property HeaderDescription As String
            Get
                Return _description
            End Get
        End Property
    End Class

    Public Class WelcomeWizardPage
        Inherits BaseWizardPage
        Public Property IntroductionText As String = ""
        Friend Overrides ReadOnly Property HeaderDescription As String
            Get
                Return IntroductionText
            End Get
        End Property
    End Class

    Public Class CompletionWizardPage
        Inherits BaseWizardPage
        Public Property FinishText As String = ""
        Friend Overrides ReadOnly Property HeaderDescription As String
            Get
                Return FinishText
            End Get
        End Property
    End Class

    ''' <summary>The wizard: header (page title and description), the selected page, and the navigation buttons.</summary>
    Public Class WizardControl
        Inherits Panel
        Implements ISupportInitialize
        Private ReadOnly _header As New Panel With {.Dock = DockStyle.Top, .Height = 58, .BackColor = SystemColors.Window}
        Private ReadOnly _title As New Label With {.Location = New Point(12, 6), .AutoSize = True}
        Private ReadOnly _description As New Label With {.Location = New Point(24, 28), .AutoSize = False, .Height = 28}
        Private ReadOnly _buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
        ''' <summary>
        ''' The four button captions are fixed Spanish texts in this stub, while the DevExpress
        ''' WizardControl lets them be set through its NextText, PreviousText, FinishText and
        ''' CancelText properties.
        ''' </summary>
        Private ReadOnly _back As New Button With {.Text = "< Atrás", .Size = New Size(80, 26)}
        Private ReadOnly _next As New Button With {.Text = "Siguiente >", .Size = New Size(80, 26)}
        Private ReadOnly _finish As New Button With {.Text = "Finalizar", .Size = New Size(80, 26)}
        Private ReadOnly _cancel As New Button With {.Text = "Cancelar", .Size = New Size(80, 26)}
        Private _selected As BaseWizardPage
        Public ReadOnly Property Pages As New WizardPageCollection()
        ''' <summary>
        ''' Only FinishClick and CancelClick are declared and raised in this stub; the DevExpress
        ''' WizardControl also raises NextClick, PrevClick, SelectedPageChanging and
        ''' SelectedPageChanged as the pages change, and none of these exist here.
        ''' </summary>
        Public Event FinishClick As CancelEventHandler
        Public Event CancelClick As CancelEventHandler
        Public Sub New()
            _title.Font = New Font(Font.FontFamily, 11.0F, FontStyle.Bold)
            _header.Controls.AddRange(New Control() {_title, _description})
            _buttons.Controls.AddRange(New Control() {_back, _next, _finish, _cancel})
            Controls.Add(_buttons)
            Controls.Add(_header)
            AddHandler _back.Click, Sub() GoBack()
            AddHandler _next.Click, Sub() GoNext()
            AddHandler _finish.Click, Sub() Finish()
            AddHandler _cancel.Click, Sub() CancelWizard()
            AddHandler _buttons.Resize, Sub() LayoutButtons()
            Pages.Changed = Sub()
                                If _selected Is Nothing OrElse Not Pages.Contains(_selected) Then
                                    _selected = Pages.FirstOrDefault()
                                End If
                                ShowSelected()
                            End Sub
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ShowSelected()
        End Sub

        Private _onLast As Boolean
        Private Sub LayoutButtons()
            Dim x = _buttons.Width - 12
            For Each b In {_cancel, If(_onLast, _finish, _next), _back}
                x -= b.Width
                b.Location = New Point(x, 9)
                x -= If(b Is _next, 2, 8)
            Next
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If _selected IsNot Nothing Then _selected.Bounds = ContentBounds()
            _description.Width = Math.Max(50, _header.Width - 36)
        End Sub
        Private Function ContentBounds() As Rectangle
            Dim r = DisplayRectangle
            Dim top = If(_header.Visible, _header.Bottom, r.Top)
            Return New Rectangle(r.Left, top + 1, r.Width, Math.Max(0, _buttons.Top - top - 2))
        End Function

        Private Sub ShowSelected()
            For Each p In Pages
                If p.Parent IsNot Me Then Controls.Add(p)
                p.Visible = p Is _selected
            Next
            If _selected IsNot Nothing Then
                _selected.Bounds = ContentBounds()
                _selected.BringToFront()
            End If
            UpdateHeader()
            UpdateButtons()
        End Sub
        Friend Sub UpdateHeader()
            _title.Text = If(_selected Is Nothing, "", _selected.Text)
            _description.Text = If(_selected Is Nothing, "", _selected.HeaderDescription)
        End Sub
        Friend Sub UpdateButtons()
            If _selected Is Nothing Then Return
            Dim index = Pages.IndexOf(_selected)
            Dim last = index = Pages.Count - 1 OrElse TypeOf _selected Is CompletionWizardPage
            _back.Enabled = index > 0 AndAlso _selected.AllowBack
            _onLast = last
            _next.Visible = Not last
            _finish.Visible = last
            _next.Enabled = _selected.AllowNext
            _finish.Enabled = _selected.AllowFinish
            _cancel.Enabled = _selected.AllowCancel
            LayoutButtons()
        End Sub

        ''' <summary>Validates the page for the direction; shows ErrorText and returns False when it is not valid.</summary>
        Private Function Validate(direction As Direction) As Boolean
            Dim e = _selected.RaiseValidating(direction)
            If e.Valid Then Return True
            If Not String.IsNullOrEmpty(e.ErrorText) Then MessageBox.Show(FindForm(), e.ErrorText, If(FindForm()?.Text, ""), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Function

        ''' <summary>Next: validate and commit the page, then show the next one (PageInit).</summary>
        Private Sub GoNext()
            Dim index = Pages.IndexOf(_selected)
            If Not _next.Enabled OrElse index >= Pages.Count - 1 OrElse Not Validate(Direction.Forward) Then Return
            _selected.RaiseCommit()
            ShowPage(Pages(index + 1))
        End Sub

        Private Sub GoBack()
            Dim index = Pages.IndexOf(_selected)
            If Not _back.Enabled OrElse index <= 0 OrElse Not Validate(Direction.Backward) Then Return
            ShowPage(Pages(index - 1))
        End Sub

        Private Sub ShowPage(page As BaseWizardPage)
            _selected = page
            ShowSelected()
            page.RaiseInit()
        End Sub

        ''' <summary>Finish: validate and commit the page, raise FinishClick; unless cancelled the form is closed.</summary>
        Private Sub Finish()
            If _selected Is Nothing OrElse Not Validate(Direction.Forward) Then Return
            _selected.RaiseCommit()
            Dim e As New CancelEventArgs()
            RaiseEvent FinishClick(Me, e)
            If Not e.Cancel Then FindForm()?.Close()
        End Sub

        Private Sub CancelWizard()
            Dim e As New CancelEventArgs()
            RaiseEvent CancelClick(Me, e)
            If Not e.Cancel Then FindForm()?.Close()
        End Sub
    End Class

    Public Class WizardPageCollection
        Inherits DevExpress.Utils.ItemCollection(Of BaseWizardPage)
    End Class
End Namespace
