''' <summary>
''' Answers the message boxes that a routine shows while it runs (OK, or the answer given), and
''' keeps their texts, so that a test can run the program's own code that talks to the user.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answer As DialogResult
    Private WithEvents timer As New Timer With {.Interval = 50}

    Public Sub New(Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.answer = answer
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
            Messages.Add(CStr(text))
            f.DialogResult = If(answer = DialogResult.OK OrElse f.Controls.OfType(Of Button)().Count() = 1, DialogResult.OK, answer)
            f.Close()
        Next
    End Sub

    Public Function Shown(ByVal part As String) As Boolean
        Return Messages.Exists(Function(m) m.Contains(part))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
