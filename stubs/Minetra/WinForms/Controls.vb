' Stand-in for the maker's WinForms framework (LORVAVEX.PROCNASA.Controls and the progress window): the
' "please wait" panel of the forms and the progress window of the table check, written from their callers.
Imports System.Data

Namespace LORVAVEX.PROCNASA.Controls

    ''' <summary>
    ''' A panel shown in the middle of its owner form while a background step runs: a caption, a description
    ''' and a progress bar.
    ''' </summary>
    Public Class CTRL_LoadingSplash
        Inherits UserControl

        Public Enum eLoadingType
            [Default]
        End Enum

        Private ReadOnly Owner As Form
        Private ReadOnly CaptionLabel As New Label() With {.Dock = DockStyle.Top, .Height = 28, .Font = New Font(SystemFonts.DefaultFont.FontFamily, 11, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        Private ReadOnly DescriptionLabel As New Label() With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        Private ReadOnly Progress As New ProgressBar() With {.Dock = DockStyle.Bottom, .Height = 16, .Style = ProgressBarStyle.Marquee}

        Public Sub New(Owner As Form, Optional LoadingType As eLoadingType = eLoadingType.Default, Optional Alignment As DevExpress.Utils.HorzAlignment = DevExpress.Utils.HorzAlignment.Default)
            Me.Owner = Owner
            Visible = False
            Size = New Size(320, 96)
            BorderStyle = BorderStyle.FixedSingle
            BackColor = SystemColors.Info
            Padding = New Padding(8)
            Controls.Add(DescriptionLabel)
            Controls.Add(CaptionLabel)
            Controls.Add(Progress)
            Owner.Controls.Add(Me)
        End Sub

        Public Overloads Sub Show(Caption As String, Description As String)
            SetCaption(Caption)
            SetDescription(Description)
            Show()
        End Sub

        Public Overloads Sub Show()
            Progress.Style = ProgressBarStyle.Marquee
            Location = New Point(Math.Max(0, (Owner.ClientSize.Width - Width) \ 2), Math.Max(0, (Owner.ClientSize.Height - Height) \ 2))
            Visible = True
            BringToFront()
            Refresh()
        End Sub

        Public Sub SetCaption(Caption As String)
            CaptionLabel.Text = If(Caption, "")
        End Sub

        Public Sub SetDescription(Description As String)
            DescriptionLabel.Text = If(Description, "")
        End Sub

        ''' <summary>Shows a fixed percentage (0-100) instead of the running bar.</summary>
        Public Sub SetProgressValue(Value As Integer)
            Progress.Style = ProgressBarStyle.Continuous
            Progress.Value = Math.Max(0, Math.Min(100, Value))
        End Sub
    End Class

End Namespace

Namespace LORVAVEX.PROCNASA

    ''' <summary>
    ''' Modeless window that lists the rows of a progress table while a long process fills it; it repaints itself
    ''' as each row changes, so it follows a process that runs on the same thread.
    ''' </summary>
    Public Class xFrmProgress
        Inherits Form

        Private ReadOnly Table As DataTable
        Private ReadOnly Grid As New DataGridView() With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
            .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .BackgroundColor = SystemColors.Window}

        Public Sub New(ProgressTable As DataTable)
            Table = ProgressTable
            Text = "Progreso"
            StartPosition = FormStartPosition.CenterScreen
            Size = New Size(640, 360)
            ShowInTaskbar = False
            Controls.Add(Grid)
            If Table IsNot Nothing Then
                Grid.DataSource = Table
                AddHandler Table.RowChanged, AddressOf Table_Changed
                AddHandler Table.TableCleared, AddressOf Table_Changed
            End If
        End Sub

        Private Sub Table_Changed(sender As Object, e As EventArgs)
            If IsDisposed OrElse Not IsHandleCreated Then Return
            If InvokeRequired Then
                BeginInvoke(New Action(Sub() Table_Changed(sender, e)))
                Return
            End If
            ' The process runs on the thread of this window: let it paint (and be shown) now.
            Refresh()
            Application.DoEvents()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso Table IsNot Nothing Then
                RemoveHandler Table.RowChanged, AddressOf Table_Changed
                RemoveHandler Table.TableCleared, AddressOf Table_Changed
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
