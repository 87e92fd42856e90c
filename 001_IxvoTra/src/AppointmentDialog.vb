' Filters the characters typed into the dialog's start and end time boxes, recomputes the duration
' text when either box loses focus, and copies the chosen activity's billable flag into a
' checkbox. ExtendedAppointmentInfo ties a non-null Appointment to an optional AppointmentLabel.
' AppointmentLabel pairs display text with a color and draws a bordered 16 by 16 swatch of that
' color on first request, then reuses it.
Imports Infragistics.Win.UltraWinSchedule
Partial Public Class frmappointmentdialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmbActivity As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents txtduration As Infragistics.Win.UltraWinEditors.UltraTextEditor

    Private Sub cboStartTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboStartTime.KeyPress
        Dim str As String
        str = e.KeyChar.ToString
        ' The class leaves out digits, colon, period, space and the letters a, m and p in either
        ' case, so input such as "9:30 pm" gets through. Control keys such as backspace do not
        ' match either.
        Dim regex As New System.Text.RegularExpressions.Regex("[!@#$%&*()_+=bcdefghijklnoqrstuvwxyzBCDEFGHIJKLNOQRSTUVWXYZ|<'>?,;{~`}^]")

        If regex.Match(str).Success Then
            e.Handled = True
        End If

        ' These characters are rejected by direct comparison rather than through the regex.
        ' Setting Handled in either check suppresses the key.
        If e.KeyChar = """"c Or e.KeyChar = "-" Or e.KeyChar = "[" Or e.KeyChar = "]" Or e.KeyChar = "/" Or e.KeyChar = "\" Then
            e.Handled = True
        End If
        str = Nothing
    End Sub

    Private Sub cboEndTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboEndTime.KeyPress
        Dim str As String
        str = e.KeyChar.ToString
        Dim regex As New System.Text.RegularExpressions.Regex("[!@#$%&*()_+=bcdefghijklnoqrstuvwxyzBCDEFGHIJKLNOQRSTUVWXYZ|<'>?,;{~`}^]")

        If regex.Match(str).Success Then
            e.Handled = True
        End If

        ' This is the same rule as in the start time handler, so both boxes accept the same
        ' characters.
        If e.KeyChar = """"c Or e.KeyChar = "-" Or e.KeyChar = "[" Or e.KeyChar = "]" Or e.KeyChar = "/" Or e.KeyChar = "\" Then
            e.Handled = True
        End If
    End Sub


    Private Sub cmbActivity_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbActivity.ValueChanged
        Try
            ' If no row is selected, or the cell value cannot be converted to Boolean, the
            ' exception is swallowed and the checkbox keeps its previous state.
            chkbillable.Checked = cmbActivity.SelectedRow.Cells("ActivityBillable").Value
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboStartTime_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStartTime.LostFocus
        ' Both LostFocus and Leave recompute the duration from the current start and end values,
        ' so leaving either box refreshes txtduration.
        txtduration.Text = fp_duration_calc(True, True)
    End Sub

    Private Sub cboEndTime_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEndTime.LostFocus
        txtduration.Text = fp_duration_calc(True, True)
    End Sub

    Private Sub cboEndTime_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEndTime.Leave
        txtduration.Text = fp_duration_calc(True, True)
    End Sub

    Private Sub cboStartTime_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStartTime.Leave
        txtduration.Text = fp_duration_calc(True, True)
    End Sub

End Class

Public Class ExtendedAppointmentInfo
    Private _appointment As Appointment = Nothing
    Private _appointmentLabel As AppointmentLabel = Nothing

    Public Sub New(ByVal appointment As Appointment)
        MyBase.New()

        ' Rejecting Nothing means every instance holds an appointment. The label stays Nothing
        ' until it is assigned.
        If appointment Is Nothing Then
            Throw New Exception("Cannot associate an ExtendedAppointmentInfo object with a null Appointment.")
        End If

        _appointment = appointment
    End Sub

    Public Property Label() As AppointmentLabel
        Get
            Return _appointmentLabel
        End Get
        Set(ByVal Value As AppointmentLabel)
            _appointmentLabel = Value
        End Set
    End Property
End Class

Public Class AppointmentLabel

    Private Shared ReadOnly IMAGE_SIZE As Integer = 16 '16 x 16
    Private _displayText As String = [String].Empty
    Private _color As Color = Color.Transparent
    Private _image As Image = Nothing

    Public Sub New(ByVal displayText As String, ByVal color As Color)
        MyBase.New()

        _displayText = displayText
        _color = color
    End Sub

    Public ReadOnly Property DisplayText() As String
        Get
            Return _displayText
        End Get
    End Property

    Public ReadOnly Property Color() As Color
        Get
            Return _color
        End Get
    End Property

    Public ReadOnly Property Image() As Image
        Get
            ' The swatch is drawn only on first access and reused after that. The color is set
            ' only in the constructor, so the cached bitmap never goes out of date.
            If _image Is Nothing Then
                Dim imageSize As Integer = IMAGE_SIZE

                Dim foreBrush As New SolidBrush(Me.Color)

                Dim borderPen As New Pen(SystemColors.WindowText)

                Dim bmp As New Bitmap(imageSize, imageSize)

                Dim g As Graphics = Graphics.FromImage(bmp)

                Call g.FillRectangle(foreBrush, 0, 0, imageSize, imageSize)

                ' The border uses size minus one because DrawRectangle covers one extra pixel.
                ' With a size of 16, the outline spans pixels 0 through 15, which are the bitmap's
                ' last column and row.
                Call g.DrawRectangle(borderPen, 0, 0, imageSize - 1, imageSize - 1)

                ' The pen, brush and Graphics are disposed here, but the bitmap is kept as the
                ' cached image.
                Call borderPen.Dispose()

                Call foreBrush.Dispose()

                Call g.Dispose()

                _image = bmp
            End If

            Return _image
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.DisplayText
    End Function
End Class
