Option Strict Off
Option Explicit On
''' <summary>
''' The first-run set-up: the user chooses the company data file, and the choice is written where
''' gp_GetDBInfo reads it (Database and DataProvider under the program's key), with Load_Wizard so
''' that it shows only once.
''' </summary>
Public Class FrmStartUp
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As FrmStartUp
    Friend WithEvents txtDatabase As New TextBox
    Friend WithEvents cmdBrowse As New Button
    Friend WithEvents cmdFinish As New Button

    Public Shared Property DefInstance() As FrmStartUp
        Get
            ' A disposed form cannot be shown again, so once the set-up window has been closed,
            ' the next read builds a fresh one.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then m_vb6FormDefInstance = New FrmStartUp
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As FrmStartUp)
            ' Setting Nothing makes the next read of DefInstance build a new form.
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Text = "VelroVio Assistant 2009 - Set-up"
        ClientSize = New Size(480, 150)
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        Dim intro As New Label With {.Text = "Welcome. Choose the VelroVio company data file that the Assistant works with.", .Location = New Point(12, 14), .Size = New Size(456, 32)}
        txtDatabase.SetBounds(12, 56, 370, 22)
        ' The box is prefilled from the Database value under the BQ100 key, while Finish writes
        ' under the AS100 key.
        txtDatabase.Text = gf_GetfromReg("software\BRINOMEX\BQ100", "Database")
        cmdBrowse.SetBounds(390, 55, 78, 24)
        cmdBrowse.Text = "Browse..."
        cmdFinish.SetBounds(390, 110, 78, 28)
        cmdFinish.Text = "Finish"
        ' Pressing Enter anywhere in the dialog runs Finish.
        AcceptButton = cmdFinish
        Controls.AddRange(New Control() {intro, txtDatabase, cmdBrowse, cmdFinish})
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        Using fd As New OpenFileDialog
            fd.Filter = "VelroVio Files(*.mdb)|*.mdb|All files (*.*)|*.*"
            fd.Title = "Select A VelroVio Database"
            ' Cancelling the dialog leaves the typed path as it was.
            If fd.ShowDialog(Me) = DialogResult.OK Then txtDatabase.Text = fd.FileName
        End Using
    End Sub

    Private Sub cmdFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFinish.Click
        ' Only existence is checked, so any existing file passes whatever its type. The same
        ' trimmed text is both checked and stored.
        If Not IO.File.Exists(txtDatabase.Text.Trim) Then
            MessageBox.Show("Please choose an existing data file.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Load_Wizard is written only after Database and DataProvider, and only for a path that
        ' passed the check above.
        gp_WritetoReg("software\BRINOMEX\AS100", "Database", txtDatabase.Text.Trim)
        gp_WritetoReg("software\BRINOMEX\AS100", "DataProvider", "JET")
        gp_WritetoReg("software\BRINOMEX\AS100", "Load_Wizard", "1")
        ' The early return above keeps the form open, so the user can choose again.
        Close()
    End Sub
End Class
