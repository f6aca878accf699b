Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the forms (message boxes, dialogs) that open while it runs: each new form's caption and
''' message are recorded, then the form is handed to the answer given, or closed.
''' </summary>
Friend Class DialogCloser
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly _seen As New List(Of Form)
    Private ReadOnly _answer As Action(Of Form)
    Private WithEvents _timer As New Timer With {.Interval = 300}

    Public Sub New(Optional ByVal answer As Action(Of Form) = Nothing)
        _seen.AddRange(Application.OpenForms.Cast(Of Form)())
        _answer = If(answer, Sub(f) f.Close())
        _timer.Start()
    End Sub

    Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If _seen.Contains(f) Then Continue For
            _seen.Add(f)
            ' Mono's message box draws its text; the form keeps it in msgbox_text.
            Dim message = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Texts.Add(f.Text & "|" & If(message Is Nothing, "", CStr(message.GetValue(f))))
            _answer(f)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
