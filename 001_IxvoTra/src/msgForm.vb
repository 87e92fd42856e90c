' Form shared through DefInstance, which creates a new instance on first use or after the previous
' one was disposed. It centres itself on the primary screen when loaded. Its Cancel button asks
' for confirmation and, on Yes, sets the shared flag gDeclartion.gb_CancelPressed.
Option Strict Off
Option Explicit On

Public Class msgForm
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As msgForm
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As msgForm
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New msgForm()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As msgForm)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub msgForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Integer division centres the form; for example, a 1080-pixel-high screen and a 200-pixel
        ' form give Top = 440.
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Refresh()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Hiding the form and calling DoEvents lets the screen repaint before the confirmation
            ' box opens; No is the default button, and on No the form is shown again.
            Visible = False
            System.Windows.Forms.Application.DoEvents()
            If MessageBox.Show("Are you sure you want to Cancel?", "VelroVio Assistant 2009", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                gDeclartion.gb_CancelPressed = True
                System.Windows.Forms.Application.DoEvents()
            Else
                Visible = True
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
        Finally
            ' Errors are ignored, and the cursor is reset to the default whatever the answer.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

End Class
