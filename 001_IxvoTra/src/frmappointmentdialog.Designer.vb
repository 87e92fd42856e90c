Partial Class frmappointmentdialog
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DateButton1 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DateButton2 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("File")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Edit")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmappointmentdialog))
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("mainMenu")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("mainToolbar")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveAndClose")
        Dim SaveAndClose As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveAndClose")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("File")
        Dim fileClose As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("fileClose")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Edit")
        Dim editUndo As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editUndo")
        Dim editCut As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editCut")
        Dim editCopy As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editCopy")
        Dim editPaste As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editPaste")
        Dim editSelectAll As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editSelectAll")
        Dim fileSave As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("fileSave")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("fileClose")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editUndo")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editCut")
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editCopy")
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editPaste")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("editSelectAll")
        Me.ultraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.chkEmpControl = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkbillable = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkApprove = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblMemo = New System.Windows.Forms.Label
        Me.chkProjControl = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chksendtoBQ = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblduration = New Infragistics.Win.Misc.UltraLabel
        Me.txtduration = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.cmbEmployee = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbActivity = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbProject = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmdadd = New Infragistics.Win.Misc.UltraButton
        Me.lblemployee = New Infragistics.Win.Misc.UltraLabel
        Me.lblactivity = New Infragistics.Win.Misc.UltraLabel
        Me.lblproject = New Infragistics.Win.Misc.UltraLabel
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.ultraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.chkAllDayEvent = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cboEndTime = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.cboStartTime = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.dtpEndTime = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
        Me.dtpStartTime = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
        Me.lblEndTime = New Infragistics.Win.Misc.UltraLabel
        Me.lblStartTime = New Infragistics.Win.Misc.UltraLabel
        Me.lblSeparator1 = New Infragistics.Win.Misc.UltraLabel
        Me.txtLocation = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtSubject = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblLocation = New Infragistics.Win.Misc.UltraLabel
        Me.lblStatus = New Infragistics.Win.Misc.UltraLabel
        Me.lblSubject = New Infragistics.Win.Misc.UltraLabel
        Me.frmappointmentdialog_Fill_Panel = New System.Windows.Forms.Panel
        Me.ultraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.ultraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.ultraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.MsgImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ultraTabPageControl1.SuspendLayout()
        CType(Me.txtduration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbActivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEndTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboStartTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpEndTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpStartTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmappointmentdialog_Fill_Panel.SuspendLayout()
        CType(Me.ultraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ultraTabControl1.SuspendLayout()
        CType(Me.ultraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ultraTabPageControl1
        '
        Me.ultraTabPageControl1.Controls.Add(Me.chkEmpControl)
        Me.ultraTabPageControl1.Controls.Add(Me.chkbillable)
        Me.ultraTabPageControl1.Controls.Add(Me.chkApprove)
        Me.ultraTabPageControl1.Controls.Add(Me.lblMemo)
        Me.ultraTabPageControl1.Controls.Add(Me.chkProjControl)
        Me.ultraTabPageControl1.Controls.Add(Me.chksendtoBQ)
        Me.ultraTabPageControl1.Controls.Add(Me.lblduration)
        Me.ultraTabPageControl1.Controls.Add(Me.txtduration)
        Me.ultraTabPageControl1.Controls.Add(Me.cmbEmployee)
        Me.ultraTabPageControl1.Controls.Add(Me.cmbActivity)
        Me.ultraTabPageControl1.Controls.Add(Me.cmbProject)
        Me.ultraTabPageControl1.Controls.Add(Me.cmdadd)
        Me.ultraTabPageControl1.Controls.Add(Me.lblemployee)
        Me.ultraTabPageControl1.Controls.Add(Me.lblactivity)
        Me.ultraTabPageControl1.Controls.Add(Me.lblproject)
        Me.ultraTabPageControl1.Controls.Add(Me.txtDescription)
        Me.ultraTabPageControl1.Controls.Add(Me.ultraLabel2)
        Me.ultraTabPageControl1.Controls.Add(Me.chkAllDayEvent)
        Me.ultraTabPageControl1.Controls.Add(Me.cboEndTime)
        Me.ultraTabPageControl1.Controls.Add(Me.cboStartTime)
        Me.ultraTabPageControl1.Controls.Add(Me.dtpEndTime)
        Me.ultraTabPageControl1.Controls.Add(Me.dtpStartTime)
        Me.ultraTabPageControl1.Controls.Add(Me.lblEndTime)
        Me.ultraTabPageControl1.Controls.Add(Me.lblStartTime)
        Me.ultraTabPageControl1.Controls.Add(Me.lblSeparator1)
        Me.ultraTabPageControl1.Controls.Add(Me.txtLocation)
        Me.ultraTabPageControl1.Controls.Add(Me.txtSubject)
        Me.ultraTabPageControl1.Controls.Add(Me.lblLocation)
        Me.ultraTabPageControl1.Controls.Add(Me.lblStatus)
        Me.ultraTabPageControl1.Controls.Add(Me.lblSubject)
        Me.ultraTabPageControl1.Location = New System.Drawing.Point(1, 22)
        Me.ultraTabPageControl1.Name = "ultraTabPageControl1"
        Me.ultraTabPageControl1.Size = New System.Drawing.Size(702, 379)
        '
        'chkEmpControl
        '
        Me.chkEmpControl.BackColor = System.Drawing.Color.Transparent
        Me.chkEmpControl.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkEmpControl.Enabled = False
        Me.chkEmpControl.Location = New System.Drawing.Point(521, 103)
        Me.chkEmpControl.Name = "chkEmpControl"
        Me.chkEmpControl.Size = New System.Drawing.Size(166, 37)
        Me.chkEmpControl.TabIndex = 36
        Me.chkEmpControl.Text = "Skip Employee Control"
        '
        'chkbillable
        '
        Me.chkbillable.BackColor = System.Drawing.Color.Transparent
        Me.chkbillable.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkbillable.Location = New System.Drawing.Point(301, 111)
        Me.chkbillable.Name = "chkbillable"
        Me.chkbillable.Size = New System.Drawing.Size(63, 20)
        Me.chkbillable.TabIndex = 35
        Me.chkbillable.Text = "Billable"
        '
        'chkApprove
        '
        Me.chkApprove.BackColor = System.Drawing.Color.Transparent
        Me.chkApprove.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkApprove.Location = New System.Drawing.Point(223, 111)
        Me.chkApprove.Name = "chkApprove"
        Me.chkApprove.Size = New System.Drawing.Size(72, 20)
        Me.chkApprove.TabIndex = 34
        Me.chkApprove.Text = "Approved"
        '
        'lblMemo
        '
        Me.lblMemo.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo.Location = New System.Drawing.Point(14, 275)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(72, 16)
        Me.lblMemo.TabIndex = 33
        Me.lblMemo.Text = "Memo"
        '
        'chkProjControl
        '
        Me.chkProjControl.BackColor = System.Drawing.Color.Transparent
        Me.chkProjControl.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkProjControl.Location = New System.Drawing.Point(371, 103)
        Me.chkProjControl.Name = "chkProjControl"
        Me.chkProjControl.Size = New System.Drawing.Size(144, 37)
        Me.chkProjControl.TabIndex = 32
        Me.chkProjControl.Text = "Apply Project Control"
        '
        'chksendtoBQ
        '
        Me.chksendtoBQ.BackColor = System.Drawing.Color.Transparent
        Me.chksendtoBQ.BackColorInternal = System.Drawing.Color.Transparent
        Me.chksendtoBQ.Location = New System.Drawing.Point(16, 111)
        Me.chksendtoBQ.Name = "chksendtoBQ"
        Me.chksendtoBQ.Size = New System.Drawing.Size(107, 20)
        Me.chksendtoBQ.TabIndex = 31
        Me.chksendtoBQ.Text = "Send to VelroVio"
        '
        'lblduration
        '
        Me.lblduration.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblduration.Location = New System.Drawing.Point(16, 212)
        Me.lblduration.Name = "lblduration"
        Me.lblduration.Size = New System.Drawing.Size(70, 13)
        Me.lblduration.TabIndex = 30
        Me.lblduration.Text = "Duration :"
        '
        'txtduration
        '
        Me.txtduration.Location = New System.Drawing.Point(133, 209)
        Me.txtduration.Name = "txtduration"
        Me.txtduration.Size = New System.Drawing.Size(132, 22)
        Me.txtduration.TabIndex = 29
        '
        'cmbEmployee
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Me.cmbEmployee.Appearance = Appearance1
        Me.cmbEmployee.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbEmployee.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbEmployee.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.StandardAllowDisabledSelection
        Me.cmbEmployee.Location = New System.Drawing.Point(504, 209)
        Me.cmbEmployee.Name = "cmbEmployee"
        Me.cmbEmployee.Size = New System.Drawing.Size(184, 23)
        Me.cmbEmployee.TabIndex = 28
        '
        'cmbActivity
        '
        Appearance3.BackColor = System.Drawing.Color.White
        Me.cmbActivity.Appearance = Appearance3
        Me.cmbActivity.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbActivity.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbActivity.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.StandardAllowDisabledSelection
        Me.cmbActivity.Location = New System.Drawing.Point(504, 181)
        Me.cmbActivity.Name = "cmbActivity"
        Me.cmbActivity.Size = New System.Drawing.Size(184, 23)
        Me.cmbActivity.TabIndex = 27
        '
        'cmbProject
        '
        Appearance16.BackColor = System.Drawing.Color.White
        Me.cmbProject.Appearance = Appearance16
        Me.cmbProject.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbProject.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbProject.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.StandardAllowDisabledSelection
        Me.cmbProject.Location = New System.Drawing.Point(504, 153)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New System.Drawing.Size(184, 23)
        Me.cmbProject.TabIndex = 26
        '
        'cmdadd
        '
        Me.cmdadd.Location = New System.Drawing.Point(503, 241)
        Me.cmdadd.Name = "cmdadd"
        Me.cmdadd.Size = New System.Drawing.Size(184, 24)
        Me.cmdadd.TabIndex = 25
        Me.cmdadd.Text = "Add Appointment"
        '
        'lblemployee
        '
        Appearance17.TextHAlignAsString = "Right"
        Me.lblemployee.Appearance = Appearance17
        Me.lblemployee.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblemployee.Location = New System.Drawing.Point(384, 214)
        Me.lblemployee.Name = "lblemployee"
        Me.lblemployee.Size = New System.Drawing.Size(112, 16)
        Me.lblemployee.TabIndex = 24
        Me.lblemployee.Text = "Employee ID"
        '
        'lblactivity
        '
        Appearance2.TextHAlignAsString = "Right"
        Me.lblactivity.Appearance = Appearance2
        Me.lblactivity.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblactivity.Location = New System.Drawing.Point(384, 186)
        Me.lblactivity.Name = "lblactivity"
        Me.lblactivity.Size = New System.Drawing.Size(112, 16)
        Me.lblactivity.TabIndex = 23
        Me.lblactivity.Text = "Activity ID"
        '
        'lblproject
        '
        Appearance18.TextHAlignAsString = "Right"
        Me.lblproject.Appearance = Appearance18
        Me.lblproject.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblproject.Location = New System.Drawing.Point(384, 157)
        Me.lblproject.Name = "lblproject"
        Me.lblproject.Size = New System.Drawing.Size(112, 16)
        Me.lblproject.TabIndex = 22
        Me.lblproject.Text = "Project ID"
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysInEditMode = True
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(133, 275)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(557, 89)
        Me.txtDescription.TabIndex = 18
        '
        'ultraLabel2
        '
        Me.ultraLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance7.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ultraLabel2.Appearance = Appearance7
        Me.ultraLabel2.Location = New System.Drawing.Point(16, 251)
        Me.ultraLabel2.Name = "ultraLabel2"
        Me.ultraLabel2.Size = New System.Drawing.Size(490, 2)
        Me.ultraLabel2.TabIndex = 15
        '
        'chkAllDayEvent
        '
        Appearance8.ForeColor = System.Drawing.Color.Black
        Me.chkAllDayEvent.Appearance = Appearance8
        Me.chkAllDayEvent.BackColor = System.Drawing.Color.Transparent
        Me.chkAllDayEvent.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkAllDayEvent.Location = New System.Drawing.Point(129, 111)
        Me.chkAllDayEvent.Name = "chkAllDayEvent"
        Me.chkAllDayEvent.Size = New System.Drawing.Size(88, 20)
        Me.chkAllDayEvent.TabIndex = 12
        Me.chkAllDayEvent.Text = "All da&y event"
        Me.chkAllDayEvent.UseMnemonics = True
        '
        'cboEndTime
        '
        Appearance15.BackColor = System.Drawing.Color.White
        Me.cboEndTime.Appearance = Appearance15
        Me.cboEndTime.AutoSize = False
        Me.cboEndTime.BackColor = System.Drawing.Color.White
        Me.cboEndTime.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.StandardAllowDisabledSelection
        Me.cboEndTime.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboEndTime.Location = New System.Drawing.Point(277, 181)
        Me.cboEndTime.Name = "cboEndTime"
        Me.cboEndTime.Size = New System.Drawing.Size(87, 21)
        Me.cboEndTime.TabIndex = 11
        '
        'cboStartTime
        '
        Appearance14.BackColor = System.Drawing.Color.White
        Me.cboStartTime.Appearance = Appearance14
        Me.cboStartTime.AutoSize = False
        Me.cboStartTime.BackColor = System.Drawing.Color.White
        Me.cboStartTime.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.StandardAllowDisabledSelection
        Me.cboStartTime.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboStartTime.Location = New System.Drawing.Point(277, 153)
        Me.cboStartTime.Name = "cboStartTime"
        Me.cboStartTime.Size = New System.Drawing.Size(87, 21)
        Me.cboStartTime.TabIndex = 8
        '
        'dtpEndTime
        '
        Appearance13.BackColor = System.Drawing.Color.White
        Me.dtpEndTime.Appearance = Appearance13
        Me.dtpEndTime.BackColor = System.Drawing.SystemColors.Window
        Me.dtpEndTime.DateButtons.Add(DateButton1)
        Me.dtpEndTime.Format = "MM/d/yyyy"
        Me.dtpEndTime.Location = New System.Drawing.Point(133, 181)
        Me.dtpEndTime.Name = "dtpEndTime"
        Me.dtpEndTime.NonAutoSizeHeight = 21
        Me.dtpEndTime.Size = New System.Drawing.Size(132, 21)
        Me.dtpEndTime.TabIndex = 10
        Me.dtpEndTime.Value = New Date(2008, 12, 12, 0, 0, 0, 0)
        '
        'dtpStartTime
        '
        Appearance9.BackColor = System.Drawing.Color.White
        Me.dtpStartTime.Appearance = Appearance9
        Me.dtpStartTime.BackColor = System.Drawing.SystemColors.Window
        Me.dtpStartTime.DateButtons.Add(DateButton2)
        Me.dtpStartTime.Format = "MM/dd/yyyy"
        Me.dtpStartTime.Location = New System.Drawing.Point(133, 153)
        Me.dtpStartTime.Name = "dtpStartTime"
        Me.dtpStartTime.NonAutoSizeHeight = 21
        Me.dtpStartTime.Size = New System.Drawing.Size(132, 21)
        Me.dtpStartTime.TabIndex = 7
        Me.dtpStartTime.Value = New Date(2008, 12, 12, 0, 0, 0, 0)
        '
        'lblEndTime
        '
        Me.lblEndTime.AutoSize = True
        Me.lblEndTime.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblEndTime.Location = New System.Drawing.Point(16, 183)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.Size = New System.Drawing.Size(104, 15)
        Me.lblEndTime.TabIndex = 9
        Me.lblEndTime.Text = "End Date and Time:"
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblStartTime.Location = New System.Drawing.Point(16, 156)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(109, 15)
        Me.lblStartTime.TabIndex = 6
        Me.lblStartTime.Text = "Start Date and Time:"
        '
        'lblSeparator1
        '
        Me.lblSeparator1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblSeparator1.Appearance = Appearance4
        Me.lblSeparator1.Location = New System.Drawing.Point(16, 95)
        Me.lblSeparator1.Name = "lblSeparator1"
        Me.lblSeparator1.Size = New System.Drawing.Size(678, 1)
        Me.lblSeparator1.TabIndex = 7
        '
        'txtLocation
        '
        Me.txtLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance6.BackColor = System.Drawing.Color.White
        Me.txtLocation.Appearance = Appearance6
        Me.txtLocation.AutoSize = False
        Me.txtLocation.BackColor = System.Drawing.Color.White
        Me.txtLocation.Location = New System.Drawing.Point(80, 65)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(426, 21)
        Me.txtLocation.TabIndex = 1
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.BackColor = System.Drawing.Color.White
        Me.txtSubject.Appearance = Appearance5
        Me.txtSubject.AutoSize = False
        Me.txtSubject.BackColor = System.Drawing.Color.White
        Me.txtSubject.Location = New System.Drawing.Point(80, 39)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(426, 21)
        Me.txtSubject.TabIndex = 1
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblLocation.Location = New System.Drawing.Point(16, 69)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(50, 15)
        Me.lblLocation.TabIndex = 2
        Me.lblLocation.Text = "&Location:"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(174, Byte), Integer))
        Appearance12.BorderColor = System.Drawing.SystemColors.ControlDark
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Appearance12.TextHAlignAsString = "Left"
        Me.lblStatus.Appearance = Appearance12
        Me.lblStatus.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblStatus.Location = New System.Drawing.Point(6, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(689, 21)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "[Appointment status]"
        Me.lblStatus.WrapText = False
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblSubject.Location = New System.Drawing.Point(16, 42)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(45, 15)
        Me.lblSubject.TabIndex = 0
        Me.lblSubject.Text = "Sub&ject:"
        '
        'frmappointmentdialog_Fill_Panel
        '
        Me.frmappointmentdialog_Fill_Panel.Controls.Add(Me.ultraTabControl1)
        Me.frmappointmentdialog_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmappointmentdialog_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmappointmentdialog_Fill_Panel.Location = New System.Drawing.Point(0, 20)
        Me.frmappointmentdialog_Fill_Panel.Name = "frmappointmentdialog_Fill_Panel"
        Me.frmappointmentdialog_Fill_Panel.Size = New System.Drawing.Size(704, 402)
        Me.frmappointmentdialog_Fill_Panel.TabIndex = 5
        '
        'ultraTabControl1
        '
        Me.ultraTabControl1.Controls.Add(Me.ultraTabSharedControlsPage1)
        Me.ultraTabControl1.Controls.Add(Me.ultraTabPageControl1)
        Me.ultraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ultraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.ultraTabControl1.Name = "ultraTabControl1"
        Me.ultraTabControl1.SharedControlsPage = Me.ultraTabSharedControlsPage1
        Me.ultraTabControl1.Size = New System.Drawing.Size(704, 402)
        Me.ultraTabControl1.TabIndex = 5
        UltraTab1.Key = "Appointment"
        UltraTab1.TabPage = Me.ultraTabPageControl1
        UltraTab1.Text = "Appointment"
        Me.ultraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        Me.ultraTabControl1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.ultraTabControl1.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003
        '
        'ultraTabSharedControlsPage1
        '
        Me.ultraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1"
        Me.ultraTabSharedControlsPage1.Size = New System.Drawing.Size(702, 379)
        '
        'ultraToolbarsManager1
        '
        Me.ultraToolbarsManager1.DesignerFlags = 1
        Me.ultraToolbarsManager1.DockWithinContainer = Me
        Me.ultraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.ultraToolbarsManager1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ultraToolbarsManager1.ShowFullMenusDelay = 500
        Me.ultraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingSize = New System.Drawing.Size(100, 40)
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2})
        UltraToolbar1.Text = "mainMenu"
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        UltraToolbar2.FloatingSize = New System.Drawing.Size(228, 24)
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool7})
        UltraToolbar2.Text = "Standard"
        UltraToolbar2.Visible = False
        Me.ultraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        Appearance22.Image = CType(resources.GetObject("Appearance17.Image"), Object)
        SaveAndClose.SharedProps.AppearancesSmall.Appearance = Appearance22
        SaveAndClose.SharedProps.Caption = "&Save and Close"
        SaveAndClose.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        SaveAndClose.SharedProps.ToolTipText = "Save and Close"
        PopupMenuTool3.SharedProps.Caption = "&File"
        fileClose.InstanceProps.IsFirstInGroup = True
        PopupMenuTool3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {fileClose})
        PopupMenuTool4.SharedProps.Caption = "&Edit"
        editSelectAll.InstanceProps.IsFirstInGroup = True
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {editUndo, editCut, editCopy, editPaste, editSelectAll})
        Appearance23.Image = CType(resources.GetObject("Appearance18.Image"), Object)
        fileSave.SharedProps.AppearancesSmall.Appearance = Appearance23
        fileSave.SharedProps.Caption = "&Save"
        fileSave.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        ButtonTool1.SharedProps.Caption = "&Close"
        ButtonTool1.SharedProps.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Appearance24.Image = CType(resources.GetObject("Appearance19.Image"), Object)
        ButtonTool2.SharedProps.AppearancesSmall.Appearance = Appearance24
        ButtonTool2.SharedProps.Caption = "&Undo"
        ButtonTool2.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Appearance25.Image = CType(resources.GetObject("Appearance20.Image"), Object)
        ButtonTool3.SharedProps.AppearancesSmall.Appearance = Appearance25
        ButtonTool3.SharedProps.Caption = "Cu&t"
        ButtonTool3.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Appearance26.Image = CType(resources.GetObject("Appearance21.Image"), Object)
        ButtonTool4.SharedProps.AppearancesSmall.Appearance = Appearance26
        ButtonTool4.SharedProps.Caption = "&Copy"
        ButtonTool4.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Appearance27.Image = CType(resources.GetObject("Appearance22.Image"), Object)
        ButtonTool5.SharedProps.AppearancesSmall.Appearance = Appearance27
        ButtonTool5.SharedProps.Caption = "&Paste"
        ButtonTool5.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        ButtonTool6.SharedProps.Caption = "Select A&ll"
        ButtonTool6.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.ultraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {SaveAndClose, PopupMenuTool3, PopupMenuTool4, fileSave, ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6})
        '
        '_frmappointmentdialog_Toolbars_Dock_Area_Top
        '
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(158, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top.Name = "_frmappointmentdialog_Toolbars_Dock_Area_Top"
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(704, 20)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Top.ToolbarsManager = Me.ultraToolbarsManager1
        '
        '_frmappointmentdialog_Toolbars_Dock_Area_Bottom
        '
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(158, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 422)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom.Name = "_frmappointmentdialog_Toolbars_Dock_Area_Bottom"
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(704, 0)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.ultraToolbarsManager1
        '
        '_frmappointmentdialog_Toolbars_Dock_Area_Left
        '
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(158, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 20)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left.Name = "_frmappointmentdialog_Toolbars_Dock_Area_Left"
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 402)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Left.ToolbarsManager = Me.ultraToolbarsManager1
        '
        '_frmappointmentdialog_Toolbars_Dock_Area_Right
        '
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(158, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(704, 20)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right.Name = "_frmappointmentdialog_Toolbars_Dock_Area_Right"
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 402)
        Me._frmappointmentdialog_Toolbars_Dock_Area_Right.ToolbarsManager = Me.ultraToolbarsManager1
        '
        'MsgImageList
        '
        Me.MsgImageList.ImageStream = CType(resources.GetObject("MsgImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.MsgImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.MsgImageList.Images.SetKeyName(0, "Vendor.gif")
        '
        'frmappointmentdialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(704, 422)
        Me.Controls.Add(Me.frmappointmentdialog_Fill_Panel)
        Me.Controls.Add(Me._frmappointmentdialog_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmappointmentdialog_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmappointmentdialog_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._frmappointmentdialog_Toolbars_Dock_Area_Bottom)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(560, 432)
        Me.Name = "frmappointmentdialog"
        Me.ultraTabPageControl1.ResumeLayout(False)
        Me.ultraTabPageControl1.PerformLayout()
        CType(Me.txtduration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbActivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEndTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboStartTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpEndTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpStartTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmappointmentdialog_Fill_Panel.ResumeLayout(False)
        CType(Me.ultraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ultraTabControl1.ResumeLayout(False)
        CType(Me.ultraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
