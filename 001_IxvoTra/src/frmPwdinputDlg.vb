' Password prompt: typed text is masked and, when OK is clicked, copied into the public StrtempPwd
' field before the form closes, where the caller can read it.
Option Strict Off
Option Explicit On
Public Class frmPwdinputDlg
    Inherits System.Windows.Forms.Form

    Public StrtempPwd As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.TextChanged
        ' Set on every change, so masking applies from the first change onward.
        TextBox1.PasswordChar = "*"

    End Sub


    Private Sub TextBox1_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyCode As Short = Asc(eventArgs.KeyChar)
        ' Enter is turned into a Tab keystroke that moves focus to the next control, and marking
        ' the event handled keeps the Enter key from reaching the text box.
        If KeyCode = System.Windows.Forms.Keys.Return Then
            KeyCode = 0

            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
        If KeyCode = 0 Then
            eventArgs.Handled = True
        End If
        KeyCode = 0
    End Sub


    Private Sub cmdok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdok.Click
        Try
            StrtempPwd = TextBox1.Text
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

End Class
