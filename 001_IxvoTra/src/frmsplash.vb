Option Strict Off
Option Explicit On
''' <summary>The splash shown while the program starts, with the start's progress.</summary>
Public Class frmsplash
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend and WithEvents let other code in the same assembly reach the bar and handle its
    ''' events.
    ''' </summary>
    Friend WithEvents pbar As New ProgressBar

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 160)
        BackColor = Color.FromArgb(191, 219, 255)
        ShowInTaskbar = False
        Dim title As New Label With {.Text = "VelroVio Assistant 2009", .Font = New Font("Arial", 18, FontStyle.Bold), .AutoSize = True, .Location = New Point(24, 36)}
        Dim status As New Label With {.Text = "Starting...", .AutoSize = True, .Location = New Point(26, 84)}
        ' The bar starts at x 24 and is 372 wide, so it ends at 396. That leaves the same 24-pixel
        ' margin on the right of the 420-wide client area.
        pbar.SetBounds(24, 112, 372, 18)
        Controls.AddRange(New Control() {title, status, pbar})
    End Sub
End Class
