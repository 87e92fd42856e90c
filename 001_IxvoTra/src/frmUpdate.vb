Option Strict Off
Option Explicit On
''' <summary>Tells of an update: the message, and a link to its list of changes (in lblLink.Tag).</summary>
Public Class frmUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read-only: the message is shown, not edited.
    ''' </summary>
    Friend WithEvents txtMessage As New RichTextBox
    Friend WithEvents lblLink As New LinkLabel
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        MyBase.New()
        Text = "VelroVio Assistant 2009 - Update"
        ClientSize = New Size(460, 330)
        StartPosition = FormStartPosition.CenterScreen
        txtMessage.SetBounds(10, 10, 440, 250)
        txtMessage.ReadOnly = True
        lblLink.SetBounds(10, 272, 300, 20)
        lblLink.Text = "View the list of changes"
        cmdClose.SetBounds(370, 292, 80, 28)
        cmdClose.Text = "Close"
        ' Esc closes the form through cmdClose.
        CancelButton = cmdClose
        Controls.AddRange(New Control() {txtMessage, lblLink, cmdClose})
    End Sub

    Private Sub lblLink_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblLink.LinkClicked
        ' CStr turns a Nothing Tag into "", so no link target means no action. Otherwise,
        ' Process.Start hands the target to the shell's default handler.
        If CStr(lblLink.Tag) <> "" Then Process.Start(CStr(lblLink.Tag))
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Close()
    End Sub
End Class
