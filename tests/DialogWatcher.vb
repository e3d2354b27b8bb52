''' <summary>
''' Answers the dialogs that the program opens while a test runs, as a user would: records the text of each one and
''' presses the button whose caption the test gives (or closes it).
''' </summary>
Public Class DialogWatcher
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly Answer As Func(Of Form, String)
    Private WithEvents Clock As New Timer With {.Interval = 200}

    ''' <param name="Answer">Given an open dialog, the caption of the button to press, or Nothing to close it.</param>
    Public Sub New(Optional Answer As Func(Of Form, String) = Nothing)
        Me.Answer = Answer
        Clock.Start()
    End Sub

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not Dialog.Visible OrElse Not Dialog.Modal Then Continue For
            Seen.Add(Dialog.Text & ": " & TextOf(Dialog))
            Dim Caption As String = If(Answer Is Nothing, Nothing, Answer(Dialog))
            Dim Target As Button = Buttons(Dialog).FirstOrDefault(Function(b) Caption IsNot Nothing AndAlso b.Text.Replace("&", "") = Caption)
            If Target IsNot Nothing Then Target.PerformClick() Else Dialog.Close()
        Next
    End Sub

    Private Shared Function TextOf(Parent As Control) As String
        Dim Texts As New List(Of String)
        ' Mono's message box paints its text instead of showing it in a label.
        Dim Painted = Parent.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If Painted IsNot Nothing Then Texts.Add(CStr(Painted.GetValue(Parent)))
        For Each Child As Control In Parent.Controls
            If Not TypeOf Child Is Button AndAlso Not String.IsNullOrEmpty(Child.Text) Then Texts.Add(Child.Text)
            Dim Inner As String = TextOf(Child)
            If Inner <> "" Then Texts.Add(Inner)
        Next
        Return String.Join(" ", Texts)
    End Function

    Private Shared Function Buttons(Parent As Control) As IEnumerable(Of Button)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is Button, {CType(c, Button)}, Buttons(c)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Stop()
        Clock.Dispose()
    End Sub
End Class
