Partial Class frmappointmentdialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkApprove As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents txtLocation As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkEmpControl As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents MsgImageList As System.Windows.Forms.ImageList
    Friend WithEvents chkbillable As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
