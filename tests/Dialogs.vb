''' <summary>Answers the message boxes (OK, or the answer given) and closes the print previews that a routine shows, keeping their texts.</summary>
Friend Class Dialogs
    Implements IDisposable

    ''' <summary>
    ''' Texts of the message boxes and preview titles, in the order they were first seen. Messages
    ''' stays readable after Dispose.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Lets each form be recorded or filled once, though the timer sees it on every tick while it
    ''' stays open.
    ''' </summary>
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly answer As DialogResult
    Private ReadOnly fill As Action(Of Form)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread through whatever message loop is pumping, so it
    ''' fires inside a modal dialog's loop. That is how a blocked ShowDialog call gets answered.
    ''' </summary>
    Private WithEvents timer As New Timer With {.Interval = 50}

    ''' <summary>fill, when given, works any other modal window that opens, once.</summary>
    Public Sub New(Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal fill As Action(Of Form) = Nothing)
        Me.answer = answer
        Me.fill = fill
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        ' The list is copied first, because closing forms changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim isMessage As Boolean = f.GetType().Name = "MessageBoxForm"
            If Not isMessage AndAlso Not TypeOf f Is PrintPreviewDialog Then
                ' Only visible modal forms are filled. seen.Add returns False for a form already
                ' handled, so fill runs once per form.
                If fill IsNot Nothing AndAlso f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then fill(f)
                Continue For
            End If
            If seen.Add(f) Then
                ' A message box's text is read from its private msgbox_text field. A preview
                ' contributes its window title.
                Messages.Add(If(isMessage, CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)), f.Text))
            End If
            ' A box with a single button gets OK; any other gets the answer given to the
            ' constructor.
            If isMessage Then f.DialogResult = If(f.Controls.OfType(Of Button)().Count() = 1, DialogResult.OK, answer)
            f.Close()
        Next
    End Sub

    Public Function Shown(ByVal part As String) As Boolean
        ' This is a substring match against every recorded text.
        Return Messages.Exists(Function(m) m.Contains(part))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' After this call no dialog is answered any more, so a modal window opened later would
        ' block.
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
