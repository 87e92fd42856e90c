Option Strict Off
Option Explicit On
Partial Class frmSyncPrompt
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
        MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ChkAppointments As System.Windows.Forms.CheckBox
    Friend WithEvents chkTasks As System.Windows.Forms.CheckBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chk_Syncsettings As System.Windows.Forms.CheckBox
	Friend WithEvents dtp_EndDate As System.Windows.Forms.DateTimePicker
	Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UltraProgressBar1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
	Friend WithEvents dtp_duedate As System.Windows.Forms.DateTimePicker
    Friend WithEvents RB_status As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Priority As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_PerComplete As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_Duedate As System.Windows.Forms.RadioButton
	Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
	Friend WithEvents cmbpriority As System.Windows.Forms.ComboBox
    Friend WithEvents txt_PerComplete As System.Windows.Forms.TextBox
    Friend WithEvents chk_remSyncSettings As System.Windows.Forms.CheckBox
    Friend WithEvents CHKCONTACTS As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents SyncButton As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents btnclose As System.Windows.Forms.Button
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance2 As Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSyncPrompt))
        Appearance2 = New Infragistics.Win.Appearance
        Me.ChkAppointments = New System.Windows.Forms.CheckBox
        Me.chkTasks = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SyncButton = New System.Windows.Forms.Button
        Me.chk_Syncsettings = New System.Windows.Forms.CheckBox
        Me.dtp_EndDate = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.UltraProgressBar1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.dtp_duedate = New System.Windows.Forms.DateTimePicker
        Me.RB_status = New System.Windows.Forms.RadioButton
        Me.rb_Priority = New System.Windows.Forms.RadioButton
        Me.Rb_PerComplete = New System.Windows.Forms.RadioButton
        Me.Rb_Duedate = New System.Windows.Forms.RadioButton
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.cmbpriority = New System.Windows.Forms.ComboBox
        Me.txt_PerComplete = New System.Windows.Forms.TextBox
        Me.chk_remSyncSettings = New System.Windows.Forms.CheckBox
        Me.CHKCONTACTS = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblCount = New System.Windows.Forms.Label
        Me.lblLoading = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.dtp_startDate = New System.Windows.Forms.DateTimePicker
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkOutlookFolder = New System.Windows.Forms.CheckBox
        Me.btnclose = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkAppointments
        '
        Me.ChkAppointments.Location = New System.Drawing.Point(57, 19)
        Me.ChkAppointments.Name = "ChkAppointments"
        Me.ChkAppointments.Size = New System.Drawing.Size(175, 18)
        Me.ChkAppointments.TabIndex = 1
        Me.ChkAppointments.Text = "Synchronize the Appointments"
        '
        'chkTasks
        '
        Me.chkTasks.Location = New System.Drawing.Point(57, 42)
        Me.chkTasks.Name = "chkTasks"
        Me.chkTasks.Size = New System.Drawing.Size(148, 18)
        Me.chkTasks.TabIndex = 6
        Me.chkTasks.Text = "Synchronize Tasks "
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(27, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "From"
        '
        'SyncButton
        '
        Me.SyncButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.SyncButton.Image = CType(resources.GetObject("SyncButton.Image"), System.Drawing.Image)
        Me.SyncButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.SyncButton.Location = New System.Drawing.Point(456, 34)
        Me.SyncButton.Name = "SyncButton"
        Me.SyncButton.Size = New System.Drawing.Size(48, 45)
        Me.SyncButton.TabIndex = 15
        Me.SyncButton.Text = "&Sync"
        Me.SyncButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.SyncButton, "Allows you to synchronize outlook appointments,tasks and contacts with BQ Assista" & _
                "nt")
        '
        'chk_Syncsettings
        '
        Me.chk_Syncsettings.Location = New System.Drawing.Point(57, 19)
        Me.chk_Syncsettings.Name = "chk_Syncsettings"
        Me.chk_Syncsettings.Size = New System.Drawing.Size(135, 18)
        Me.chk_Syncsettings.TabIndex = 16
        Me.chk_Syncsettings.Text = "Sync on every startup."
        '
        'dtp_EndDate
        '
        Me.dtp_EndDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtp_EndDate.Location = New System.Drawing.Point(270, 47)
        Me.dtp_EndDate.Name = "dtp_EndDate"
        Me.dtp_EndDate.Size = New System.Drawing.Size(184, 20)
        Me.dtp_EndDate.TabIndex = 3
        Me.dtp_EndDate.Value = New Date(2009, 5, 12, 0, 0, 0, 0)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(245, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "To"
        '
        'UltraProgressBar1
        '
        Appearance2.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.UltraProgressBar1.Appearance = Appearance2
        Me.UltraProgressBar1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Raised
        Me.UltraProgressBar1.Location = New System.Drawing.Point(24, 128)
        Me.UltraProgressBar1.Name = "UltraProgressBar1"
        Me.UltraProgressBar1.PercentFormat = ""
        Me.UltraProgressBar1.Size = New System.Drawing.Size(472, 14)
        Me.UltraProgressBar1.Step = 1
        Me.UltraProgressBar1.TabIndex = 11
        Me.UltraProgressBar1.Text = "[Formatted]"
        '
        'dtp_duedate
        '
        Me.dtp_duedate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtp_duedate.Location = New System.Drawing.Point(284, 36)
        Me.dtp_duedate.Name = "dtp_duedate"
        Me.dtp_duedate.Size = New System.Drawing.Size(110, 20)
        Me.dtp_duedate.TabIndex = 14
        Me.dtp_duedate.Visible = False
        '
        'RB_status
        '
        Me.RB_status.Location = New System.Drawing.Point(11, 16)
        Me.RB_status.Name = "RB_status"
        Me.RB_status.Size = New System.Drawing.Size(61, 16)
        Me.RB_status.TabIndex = 7
        Me.RB_status.Text = "Status"
        '
        'rb_Priority
        '
        Me.rb_Priority.Location = New System.Drawing.Point(218, 15)
        Me.rb_Priority.Name = "rb_Priority"
        Me.rb_Priority.Size = New System.Drawing.Size(60, 16)
        Me.rb_Priority.TabIndex = 11
        Me.rb_Priority.Text = "Priority"
        '
        'Rb_PerComplete
        '
        Me.Rb_PerComplete.Location = New System.Drawing.Point(11, 39)
        Me.Rb_PerComplete.Name = "Rb_PerComplete"
        Me.Rb_PerComplete.Size = New System.Drawing.Size(86, 16)
        Me.Rb_PerComplete.TabIndex = 9
        Me.Rb_PerComplete.Text = "% Complete"
        '
        'Rb_Duedate
        '
        Me.Rb_Duedate.Location = New System.Drawing.Point(218, 37)
        Me.Rb_Duedate.Name = "Rb_Duedate"
        Me.Rb_Duedate.Size = New System.Drawing.Size(74, 16)
        Me.Rb_Duedate.TabIndex = 13
        Me.Rb_Duedate.Text = "Due Date"
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Items.AddRange(New Object() {"All", "Not Started", "In Progress", "Completed", "Waiting on someone else", "Deferred"})
        Me.cmbStatus.Location = New System.Drawing.Point(97, 12)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(110, 21)
        Me.cmbStatus.TabIndex = 8
        Me.cmbStatus.Visible = False
        '
        'cmbpriority
        '
        Me.cmbpriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbpriority.Items.AddRange(New Object() {"Low", "Normal", "High"})
        Me.cmbpriority.Location = New System.Drawing.Point(284, 12)
        Me.cmbpriority.Name = "cmbpriority"
        Me.cmbpriority.Size = New System.Drawing.Size(110, 21)
        Me.cmbpriority.TabIndex = 12
        Me.cmbpriority.Visible = False
        '
        'txt_PerComplete
        '
        Me.txt_PerComplete.Location = New System.Drawing.Point(97, 36)
        Me.txt_PerComplete.MaxLength = 3
        Me.txt_PerComplete.Name = "txt_PerComplete"
        Me.txt_PerComplete.Size = New System.Drawing.Size(110, 20)
        Me.txt_PerComplete.TabIndex = 10
        Me.txt_PerComplete.Visible = False
        '
        'chk_remSyncSettings
        '
        Me.chk_remSyncSettings.Location = New System.Drawing.Point(57, 41)
        Me.chk_remSyncSettings.Name = "chk_remSyncSettings"
        Me.chk_remSyncSettings.Size = New System.Drawing.Size(159, 18)
        Me.chk_remSyncSettings.TabIndex = 17
        Me.chk_remSyncSettings.Text = "Remember Sync settings."
        '
        'CHKCONTACTS
        '
        Me.CHKCONTACTS.Location = New System.Drawing.Point(57, 20)
        Me.CHKCONTACTS.Name = "CHKCONTACTS"
        Me.CHKCONTACTS.Size = New System.Drawing.Size(160, 18)
        Me.CHKCONTACTS.TabIndex = 5
        Me.CHKCONTACTS.Text = "Synchronize Contacts"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtp_duedate)
        Me.GroupBox1.Controls.Add(Me.RB_status)
        Me.GroupBox1.Controls.Add(Me.rb_Priority)
        Me.GroupBox1.Controls.Add(Me.Rb_PerComplete)
        Me.GroupBox1.Controls.Add(Me.Rb_Duedate)
        Me.GroupBox1.Controls.Add(Me.cmbStatus)
        Me.GroupBox1.Controls.Add(Me.cmbpriority)
        Me.GroupBox1.Controls.Add(Me.txt_PerComplete)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(80, 55)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 64)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblCount)
        Me.GroupBox2.Controls.Add(Me.lblLoading)
        Me.GroupBox2.Controls.Add(Me.CHKCONTACTS)
        Me.GroupBox2.Controls.Add(Me.chkTasks)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.UltraProgressBar1)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(7, 164)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(521, 168)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sync Options  for Contacts and Tasks : "
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(168, 144)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(35, 13)
        Me.lblCount.TabIndex = 13
        Me.lblCount.Text = "Count"
        '
        'lblLoading
        '
        Me.lblLoading.AutoSize = True
        Me.lblLoading.Location = New System.Drawing.Point(57, 144)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(45, 13)
        Me.lblLoading.TabIndex = 12
        Me.lblLoading.Text = "Loading"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.AliceBlue
        Me.GroupBox3.Controls.Add(Me.dtp_startDate)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.dtp_EndDate)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.ChkAppointments)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(8, 70)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(520, 80)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sync Date Range for Appointments : "
        '
        'dtp_startDate
        '
        Me.dtp_startDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtp_startDate.Location = New System.Drawing.Point(60, 47)
        Me.dtp_startDate.Name = "dtp_startDate"
        Me.dtp_startDate.Size = New System.Drawing.Size(184, 20)
        Me.dtp_startDate.TabIndex = 10
        Me.dtp_startDate.Value = New Date(2009, 5, 12, 0, 0, 0, 0)
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkOutlookFolder)
        Me.GroupBox4.Controls.Add(Me.btnclose)
        Me.GroupBox4.Controls.Add(Me.cmdHelp)
        Me.GroupBox4.Controls.Add(Me.chk_Syncsettings)
        Me.GroupBox4.Controls.Add(Me.chk_remSyncSettings)
        Me.GroupBox4.Controls.Add(Me.SyncButton)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(7, 336)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(521, 86)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "More Options : "
        '
        'chkOutlookFolder
        '
        Me.chkOutlookFolder.AutoSize = True
        Me.chkOutlookFolder.Location = New System.Drawing.Point(57, 63)
        Me.chkOutlookFolder.Name = "chkOutlookFolder"
        Me.chkOutlookFolder.Size = New System.Drawing.Size(152, 17)
        Me.chkOutlookFolder.TabIndex = 38
        Me.chkOutlookFolder.Text = "Use Outlook default folder."
        Me.chkOutlookFolder.UseVisualStyleBackColor = True
        '
        'btnclose
        '
        Me.btnclose.BackColor = System.Drawing.Color.Transparent
        Me.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnclose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnclose.ForeColor = System.Drawing.Color.Black
        Me.btnclose.Image = CType(resources.GetObject("btnclose.Image"), System.Drawing.Image)
        Me.btnclose.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnclose.Location = New System.Drawing.Point(344, 34)
        Me.btnclose.Name = "btnclose"
        Me.btnclose.Size = New System.Drawing.Size(48, 45)
        Me.btnclose.TabIndex = 37
        Me.btnclose.Text = "&Close"
        Me.btnclose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnclose, "Close Sync form")
        Me.btnclose.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.Transparent
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.Color.Black
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdHelp.Location = New System.Drawing.Point(400, 34)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(48, 45)
        Me.cmdHelp.TabIndex = 36
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Sync Settings help")
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.AliceBlue
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(516, 48)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'frmSyncPrompt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(532, 427)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSyncPrompt"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Outlook Synchronization Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dtp_startDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkOutlookFolder As System.Windows.Forms.CheckBox

#End Region
End Class
