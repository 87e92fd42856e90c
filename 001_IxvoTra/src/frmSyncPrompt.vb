' Shows a prompt where the user picks which kinds of Outlook data (appointments, contacts, tasks)
' to reload. It builds a task filter string and a date range into shared globals, then calls the
' shared loaders one kind at a time in the order calendar, contacts, tasks. Every checkbox writes
' its state to the registry as soon as it changes, and Load reads those values back, so each
' assignment in Load also fires its handler and writes the value again. When the remember box is
' checked, lp_Save_SyncSettings stores the task filter, appointment dates and folder entry IDs
' under the Sync subkey, and Load restores them. A successful sync saves settings, reloads
' appointments on the main form and closes the prompt, and closing saves settings once more.
Option Strict Off
Option Explicit On
Public Class frmSyncPrompt
    ''' <summary>
    ''' Shared default instance returned by DefInstance; it is replaced with a new form whenever it
    ''' is missing or disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmSyncPrompt
    ''' <summary>
    ''' True only while DefInstance is constructing a new form, and False again once the constructor
    ''' returns.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Upper bound that txt_PerComplete_Validating enforces on percent complete; the lower bound 0
    ''' is written inline there.
    ''' </summary>
    Const CurrencyMaxValue As Double = 100
    ''' <summary>
    ''' Entry IDs of the chosen appointment, contact and task folders. Load fills them from the
    ''' registry when the remember box is checked, SyncButton_Click passes them to the loaders when
    ''' chkOutlookFolder is checked, and lp_Save_SyncSettings writes them back.
    ''' </summary>
    Dim _appointmentFolderEntryID As String = String.Empty
    Dim _ContactFolderEntryID As String = String.Empty
    Dim _TaskFolderEntryID As String = String.Empty

	Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
	End Sub

    ''' <summary>
    ''' Creates the form on first read, and again after the previous one was closed and disposed, so
    ''' a read never returns a disposed form; a value given to the setter that is Nothing or
    ''' disposed is rebuilt on the next read.
    ''' </summary>
    Public Shared Property DefInstance() As frmSyncPrompt
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmSyncPrompt
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmSyncPrompt)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the whole reload: it validates the task filter, sets the shared date range, reads each
    ''' checked folder through its loader, then saves settings and closes. The button is disabled at
    ''' the start and re-enabled on every early exit and on an exception so the user can try again;
    ''' DoEvents lets the new caption and progress bar paint before the long loads.
    ''' </summary>
    Private Sub SyncButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SyncButton.Click
        Dim l_Message As String
        Try
            Me.Text = "Re-loading data from Outlook.Please wait..."
            SyncButton.Enabled = False
            UltraProgressBar1.Visible = True
            Application.DoEvents()

            'prepare the criteria string  for task

            If chkTasks.CheckState = CheckState.Checked Then
                ' Builds gs_Taskcriteria from the selected filter; for example, Completed in
                ' cmbStatus gives [Status]='Completed'. An empty status, priority or percent value
                ' stops here with a message, before anything is loaded.
                If RB_status.Checked = True Then
                    If cmbStatus.Text <> "" Then
                        gs_Taskcriteria = "[Status]='" & cmbStatus.Text & "'"
                    Else
                        MessageBox.Show("Select valid option to proceed", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        SyncButton.Enabled = True
                        Exit Sub
                    End If

                ElseIf rb_Priority.Checked = True Then
                    If cmbpriority.Text <> "" Then
                        gs_Taskcriteria = "[Priority]='" & cmbpriority.Text & "'"
                    Else
                        MessageBox.Show("Select valid option to proceed", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        SyncButton.Enabled = True
                        Exit Sub
                    End If
                ElseIf Rb_PerComplete.Checked = True Then
                    If txt_PerComplete.Text <> "" Then
                        gs_Taskcriteria = "[% Complete]='" & txt_PerComplete.Text & "'"
                    Else
                        MessageBox.Show("Select valid option to proceed", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        SyncButton.Enabled = True
                        Exit Sub
                    End If
                ElseIf Rb_Duedate.Checked = True Then
                    ' Due date has no empty case because the picker always holds a value; the date
                    ' is written in the current culture's short format, so the criteria text
                    ' follows that culture.
                    gs_Taskcriteria = "[DueDate]>='" & dtp_duedate.Value.ToShortDateString & "'"
                Else
                    ' With no filter button selected, the criteria falls back to the same Status
                    ' All that the form selects by default.
                    gs_Taskcriteria = "[Status]='All'"
                End If
            End If

            ' The pickers are used when any of these three boxes is checked. Otherwise, meaning
            ' contacts alone or nothing is checked, the range is fixed from eleven days before
            ' today at midnight through today at midnight, since Date drops the time of day.
            If chk_Syncsettings.CheckState = CheckState.Checked Or chkTasks.CheckState = CheckState.Checked Or ChkAppointments.CheckState = CheckState.Checked Then
                'Date range for app,task,contact
                ld_StaticStartDate = dtp_startDate.Value
                ld_staticEndDate = dtp_EndDate.Value
            Else
                'Date range for task and contact only.
                ld_StaticStartDate = DateAdd("d", -11, System.DateTime.Now.Date)
                ld_staticEndDate = System.DateTime.Now.Date
            End If

            Me.Refresh()
            Application.DoEvents()

            ' The folder list follows the same order as the loader calls below (calendar,
            ' contacts, tasks), because each loader given an empty ID asks for its folder in that
            ' turn.
            l_Message = "Please select the following folders " & vbCrLf

            If ChkAppointments.CheckState = CheckState.Checked Then
                l_Message = l_Message & " Calendar" & vbCrLf
            End If
            If CHKCONTACTS.CheckState = CheckState.Checked Then
                l_Message = l_Message & " Contacts" & vbCrLf
            End If
            If chkTasks.CheckState = CheckState.Checked Then
                l_Message = l_Message & " Tasks" & vbCrLf
            End If
            l_Message = l_Message & vbCrLf & " exactly in the above sequence from the next Pop-Up window."

            ' Shown only when chkOutlookFolder is unchecked, since only then is every checked
            ' loader handed an empty ID.
            If (ChkAppointments.CheckState = CheckState.Checked Or CHKCONTACTS.CheckState = CheckState.Checked Or chkTasks.CheckState = CheckState.Checked) And chkOutlookFolder.CheckState = CheckState.Unchecked Then
                MessageBox.Show(l_Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            l_Message = Nothing

            ' A loader returning False aborts the rest: later kinds are not loaded, settings are
            ' not saved, and the form stays open with the button enabled.
            If ChkAppointments.CheckState = CheckState.Checked Then
                Me.Refresh()
                If chkOutlookFolder.CheckState = CheckState.Checked Then
                    ' An empty entry ID lets the user pick the folder; the loader hands its ID back.
                    If gp_LoadOutlookAppointmentRecords(_appointmentFolderEntryID) = False Then
                        SyncButton.Enabled = True
                        Exit Sub
                    End If
                Else
                    ' An empty literal is passed here on every run, so the stored folder ID field
                    ' is left unchanged by this call.
                    If gp_LoadOutlookAppointmentRecords("") = False Then
                        SyncButton.Enabled = True
                        Exit Sub
                    End If
                End If
            End If
            Me.Refresh()
            If CHKCONTACTS.CheckState = CheckState.Checked Then
                Me.Refresh()
                If chkOutlookFolder.CheckState = CheckState.Checked Then
                    If gp_LoadOutlookContactsRecords(_ContactFolderEntryID) = False Then
                        SyncButton.Enabled = True
                        Exit Sub
                    End If
                Else
                    If gp_LoadOutlookContactsRecords("") = False Then
                        SyncButton.Enabled = True
                        Exit Sub
                    End If
                End If
            End If
            If chkTasks.CheckState = CheckState.Checked Then
                Me.Refresh()
                If chkOutlookFolder.CheckState = CheckState.Checked Then
                    If gp_LoadOutlookTaskRecords(_TaskFolderEntryID) = False Then
                        SyncButton.Enabled = True
                        Exit Sub
                    End If
                Else
                    If gp_LoadOutlookTaskRecords("") = False Then
                        SyncButton.Enabled = True
                        Exit Sub
                    End If
                End If
            End If
            Me.Refresh()
            ' Settings are saved before the close; Close raises FormClosed, which calls
            ' lp_Save_SyncSettings again.
            lp_Save_SyncSettings()

            UltraProgressBar1.Visible = False
            Me.Text = ""
            ' Asks the main form to reload its appointments, passing an empty string, only after
            ' every checked loader succeeded.
            frmMain.gp_LoadAppointments("")

            Me.Close()



        Catch ex As Exception
            SyncButton.Enabled = True
            ' The exception goes to the shared handler instead of being rethrown, so the form
            ' stays open.
            gp_ExceptionHandler(ex, False, "SyncButton", True)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the start picker to the current time whenever it is later than the end picker.
    ''' </summary>
    Private Sub dtp_startDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If dtp_startDate.Value > dtp_EndDate.Value Then
            dtp_startDate.Value = System.DateTime.Now
        End If
    End Sub

    Private Sub chk_Syncsettings_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chk_Syncsettings.CheckedChanged
        Dim l_Chk As String
        ' With Option Strict Off the CheckState enum converts to its number as text, so Unchecked,
        ' Checked and Indeterminate are stored as 0, 1 and 2; Load converts that text back to a
        ' CheckState.
        l_Chk = chk_Syncsettings.CheckState
        gp_WritetoReg("software\BRINOMEX\AS100", "ChkSync", l_Chk)
    End Sub

    Private Sub ChkAppointments_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkAppointments.CheckedChanged
        Dim l_Chk As String
        ' Same numeric text encoding as ChkSync, under its own value name; the contacts and tasks
        ' handlers below do the same.
        l_Chk = ChkAppointments.CheckState
        gp_WritetoReg("software\BRINOMEX\AS100", "ChkSyncApp", l_Chk)
    End Sub

    Private Sub CHKCONTACTS_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHKCONTACTS.CheckedChanged
        Dim l_Chk As String
        l_Chk = CHKCONTACTS.CheckState
        gp_WritetoReg("software\BRINOMEX\AS100", "ChkSyncContact", l_Chk)
    End Sub

    ''' <summary>
    ''' Enabling tasks resets the filter to Status with All, the same default SyncButton_Click and
    ''' Load use; disabling hides and unchecks every filter input. Changing RB_status.Checked here
    ''' also runs RB_status_CheckedChanged, which shows or hides cmbStatus.
    ''' </summary>
    Private Sub chkTasks_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTasks.CheckedChanged
        Dim l_Chk As String
        ' The due-date picker is hidden first; Rb_Duedate_CheckedChanged shows it again only while
        ' that option is selected.
        dtp_duedate.Visible = False
        If chkTasks.CheckState = CheckState.Checked Then
            RB_status.Enabled = True

            RB_status.Checked = True
            rb_Priority.Enabled = True
            Rb_PerComplete.Enabled = True
            Rb_Duedate.Enabled = True
            cmbStatus.Text = "All"
            cmbStatus.Enabled = True
            GroupBox1.Enabled = True
        Else
            GroupBox1.Enabled = False
            RB_status.Checked = False
            rb_Priority.Checked = False
            Rb_PerComplete.Checked = False
            Rb_Duedate.Checked = False
            RB_status.Checked = False
            RB_status.Enabled = False
            rb_Priority.Enabled = False
            Rb_PerComplete.Enabled = False
            Rb_Duedate.Enabled = False
            cmbpriority.Visible = False
            cmbStatus.Visible = False
            txt_PerComplete.Visible = False
            dtp_duedate.Visible = False
        End If
        l_Chk = chkTasks.CheckState
        gp_WritetoReg("software\BRINOMEX\AS100", "ChkSynctsk", l_Chk)
    End Sub

    ''' <summary>
    ''' Snaps the end picker back to the current time whenever it would fall before the start
    ''' picker. Load relies on this and sets start first, so a restored end date is compared with
    ''' the restored start.
    ''' </summary>
    Private Sub dtp_EndDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_EndDate.ValueChanged
        If dtp_EndDate.Value < dtp_startDate.Value Then
            dtp_EndDate.Value = System.DateTime.Now
        End If
    End Sub

    ''' <summary>
    ''' Each filter option shows only its own input: status shows cmbStatus, priority cmbpriority,
    ''' percent complete txt_PerComplete and due date dtp_duedate.
    ''' </summary>
    Private Sub Rb_Duedate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_Duedate.CheckedChanged
        If Rb_Duedate.Checked = True Then
            dtp_duedate.Visible = True
        Else
            dtp_duedate.Visible = False
        End If
    End Sub

    Private Sub RB_status_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RB_status.CheckedChanged
        If RB_status.Checked = True Then
            cmbStatus.Visible = True
        Else
            cmbStatus.Visible = False
        End If
    End Sub

    Private Sub rb_Priority_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rb_Priority.CheckedChanged
        If rb_Priority.Checked = True Then
            cmbpriority.Visible = True
        Else
            cmbpriority.Visible = False
        End If
    End Sub

    Private Sub Rb_PerComplete_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Rb_PerComplete.CheckedChanged
        If Rb_PerComplete.Checked = True Then
            txt_PerComplete.Visible = True
        Else
            txt_PerComplete.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Always stores the remember box. Only when it is checked does it store the task filter,
    ''' appointment dates, folder IDs and the folder-choice flag under the Sync subkey. For the
    ''' chosen filter it writes 1 to its flag and 0 to the other three, because Load tests the flags
    ''' in the order priority, percent complete, due date, status and takes the first equal to 1.
    ''' Numbers assigned to the String l_str are stored as text, so 1 becomes the text 1.
    ''' </summary>
    Private Sub lp_Save_SyncSettings()
        Dim l_str As String
        Dim l_Result As Short
        Dim l_RegKeyname As String
        Dim l_RegKey As String
        l_RegKeyname = "RemSyncSettings"
        l_RegKey = chk_remSyncSettings.CheckState

        gp_WritetoReg("software\BRINOMEX\AS100", l_RegKeyname, l_RegKey)
        ' l_Result becomes -1 when the selected status or priority has no value; the flags are
        ' still written, and the check at the end reports it.
        l_Result = 0
        If chk_remSyncSettings.CheckState = CheckState.Checked Then
            If RB_status.Checked = True Then
                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemPriority"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemPerComp"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemDueDate"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemStatus"
                l_str = 1
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                If cmbStatus.Text <> "" Then
                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemStatusValue"

                    gp_WritetoReg(l_RegKey, l_RegKeyname, cmbStatus.Text)
                Else
                    l_Result = -1
                End If

            ElseIf rb_Priority.Checked = True Then

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemStatus"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemPerComp"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemDueDate"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemPriority"
                l_str = 1
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                If cmbpriority.Text <> "" Then
                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemPriorityValue"
                    gp_WritetoReg(l_RegKey, l_RegKeyname, cmbpriority.Text)
                Else
                    l_Result = -1
                End If
            ElseIf Rb_PerComplete.Checked = True Then
                If txt_PerComplete.Text <> "" Then
                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemStatus"
                    l_str = 0
                    gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemPriority"
                    l_str = 0
                    gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemDueDate"
                    l_str = 0
                    gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemPerComp"
                    l_str = 1
                    gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemPerCompValue"
                    gp_WritetoReg(l_RegKey, l_RegKeyname, txt_PerComplete.Text)

                Else
                    ' With an empty percent value no error is raised. RemPerComp gets 50 and the
                    ' other flags get 0, so on the next Load none of the four flags equals 1 and
                    ' the form falls back to Status with All.
                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemPerComp"
                    l_str = 50
                    gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemStatus"
                    l_str = 0
                    gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemPriority"
                    l_str = 0
                    gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                    l_RegKey = "Software\BRINOMEX\AS100\Sync"
                    l_RegKeyname = "RemDueDate"
                    l_str = 0
                    gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)
                End If
            ElseIf Rb_Duedate.Checked = True Then
                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemStatus"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemPerComp"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemPriority"
                l_str = 0
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemDueDate"
                l_str = 1
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "RemDueDateValue"
                ' Stored in the current culture's short date format and read back in Load by
                ' implicit conversion, which parses with the current culture.
                l_str = dtp_duedate.Value.ToShortDateString
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

            End If
            ' Dates are kept only when appointments are checked, matching Load, which restores
            ' them only in that case; ToString keeps the time of day too.
            If ChkAppointments.CheckState = CheckState.Checked Then
                'dates for app  only to save
                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "SyncStartDate"
                l_str = dtp_startDate.Value.ToString
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

                l_RegKey = "Software\BRINOMEX\AS100\Sync"
                l_RegKeyname = "SyncEndDate"
                l_str = dtp_EndDate.Value.ToString
                gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)
            End If
            ' Writes the current field values, which Load filled from these same keys when the
            ' remember box was checked, so an unchanged run stores the same IDs again.
            l_RegKey = "Software\BRINOMEX\AS100\Sync"
            l_RegKeyname = "AppFEID"
            gp_WritetoReg(l_RegKey, l_RegKeyname, _appointmentFolderEntryID)

            l_RegKey = "Software\BRINOMEX\AS100\Sync"
            l_RegKeyname = "ContFEID"
            gp_WritetoReg(l_RegKey, l_RegKeyname, _ContactFolderEntryID)

            l_RegKey = "Software\BRINOMEX\AS100\Sync"
            l_RegKeyname = "TaskFEID"
            gp_WritetoReg(l_RegKey, l_RegKeyname, _TaskFolderEntryID)

            l_RegKey = "Software\BRINOMEX\AS100\Sync"
            l_RegKeyname = "OutlookDFldr"
            ' Stored as the text 1 or 0; Load converts it back to a Boolean for chkOutlookFolder.
            l_str = IIf(chkOutlookFolder.CheckState = System.Windows.Forms.CheckState.Checked, "1", "0")
            gp_WritetoReg(l_RegKey, l_RegKeyname, l_str)

        End If
        ' Unchecking the remember box raises its CheckedChanged handler, which writes 0 for
        ' RemSyncSettings, so the next Load restores none of these settings.
        If l_Result = -1 Then
            MessageBox.Show("Select valid value to save", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
            chk_remSyncSettings.CheckState = System.Windows.Forms.CheckState.Unchecked
            Exit Sub
        End If
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Dim helpname As Integer
        helpname = 16
        ' Opens help topic 16 with this form as the owner.
        Call gp_ShowHelp(CShort(helpname), Me)
    End Sub

    Private Sub btnclose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnclose.Click
        ' Stores the remember box before closing; FormClosed then saves the rest through
        ' lp_Save_SyncSettings.
        gp_WritetoReg("software\BRINOMEX\AS100", "RemSyncSettings", CStr(chk_remSyncSettings.CheckState))
        Me.Close()
    End Sub

    ''' <summary>
    ''' Empty text passes, so the field may be left blank. Text that CDbl cannot parse throws and
    ''' lands in the Catch, which clears it and cancels so focus stays. For 150 the first check
    ''' shows the message and clears the text; the second CDbl then parses an empty string, throws,
    ''' and the Catch keeps the cancel. For -5 only the second check fires.
    ''' </summary>
    Private Sub txt_PerComplete_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_PerComplete.Validating
        Try
            If IsDBNull(Me.txt_PerComplete.Text) Or Me.txt_PerComplete.Text = String.Empty Then
                Exit Sub
            End If

            If CDbl(Me.txt_PerComplete.Text) > CurrencyMaxValue Then
                MessageBox.Show("Percent complete must be a number between 0 and 100", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
                Me.txt_PerComplete.Text = ""
            End If

            If CDbl(Me.txt_PerComplete.Text) < 0.0 Then
                MessageBox.Show("Percent complete must be a number between 0 and 100", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
                Me.txt_PerComplete.Text = ""
            End If
        Catch
            Me.txt_PerComplete.Text = ""
            e.Cancel = True
            Exit Sub
        End Try
    End Sub


    Private Sub txt_PerComplete_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_PerComplete.KeyPress
        ' Only letters are blocked; digits, signs, separators and other symbols get through and
        ' are left to the Validating check.
        If Char.IsLetter(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub chk_remSyncSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_remSyncSettings.CheckedChanged
        Dim l_Chk As String
        ' Saved as soon as the box changes, including when Load restores it and when
        ' lp_Save_SyncSettings unchecks it.
        l_Chk = chk_remSyncSettings.CheckState
        gp_WritetoReg("software\BRINOMEX\AS100", "RemSyncSettings", l_Chk)
    End Sub

    Private Sub frmSyncPrompt_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Settings are saved on every close, whether it comes from the close button, the title bar
        ' or SyncButton_Click.
        lp_Save_SyncSettings()
        If Not frm_MainApp Is Nothing Then
            ' Runs explorer-bar action 28 on the main window only when that window exists.
            frm_MainApp.UltraExplorerBar1.PerformAction(CType(28, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarAction))
        End If
        ' Clears the flag that Load sets; the usage tracking ended below was started in Load.
        IsFrmSyncLoaded = False

        If Not objBQInstrumentGlobal Is Nothing Then
            objBQInstrumentGlobal.EndUsageTrack(Me.Name)
        End If
    End Sub

    ''' <summary>
    ''' Restores the last choices from the registry. Each CheckState assignment fires its
    ''' CheckedChanged handler, which writes the same value back. When chkTasks changes to Checked,
    ''' its handler also resets the filter to Status with All, so the remembered filter must be
    ''' applied after it, as done below.
    ''' </summary>
    Private Sub frmSyncPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim l_Chk As Short
        ' Both pickers start at the current time; the end guard compares any restored end date
        ' against the start value.
        dtp_startDate.Value = Now
        dtp_EndDate.Value = Now
        l_Chk = gf_GetfromReg("software\BRINOMEX\AS100", "ChkSync")
        chk_Syncsettings.CheckState = l_Chk

        Me.Text = "VelroVio Assistant 2009" & " [ " & Me.Text & " ]"
        chk_Syncsettings.CheckState = gf_GetfromReg("software\BRINOMEX\AS100", "ChkSync")
        chkTasks.CheckState = gf_GetfromReg("software\BRINOMEX\AS100", "ChkSynctsk")
        ChkAppointments.CheckState = gf_GetfromReg("software\BRINOMEX\AS100", "ChkSyncApp")

        chk_remSyncSettings.CheckState = gf_GetfromReg("software\BRINOMEX\AS100", "RemSyncSettings")
        CHKCONTACTS.CheckState = gf_GetfromReg("software\BRINOMEX\AS100", "ChkSyncContact")

        'check is sync settings is remembered or not.if remember then reset all the sync settings.
        If chk_remSyncSettings.CheckState = CheckState.Checked Then
            If chkTasks.CheckState = CheckState.Checked Then
                ' Flags are tested in a fixed order and the first equal to 1 wins; for a filter it
                ' saves, lp_Save_SyncSettings writes exactly one of them as 1.
                If (gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "RemPriority")) = "1" Then
                    rb_Priority.Checked = True
                    cmbpriority.Text = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "RemPriorityValue")
                ElseIf gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "RemPerComp") = "1" Then
                    Rb_PerComplete.Checked = True
                    txt_PerComplete.Text = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "RemPerCompValue")
                ElseIf gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "RemDueDate") = "1" Then
                    Rb_Duedate.Checked = True
                    dtp_duedate.Value = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "RemDueDateValue")
                ElseIf gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "RemStatus") = "1" Then
                    RB_status.Checked = True
                    cmbStatus.Text = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "RemStatusValue")
                End If
                GroupBox1.Enabled = True
                Me.Refresh()
                ' If no flag was 1, Status with All is selected, matching the default in
                ' SyncButton_Click.
                If RB_status.Checked = False And rb_Priority.Checked = False And Rb_PerComplete.Checked = False And Rb_Duedate.Checked = False Then
                    RB_status.Checked = True
                    cmbStatus.Text = "All"
                    cmbStatus.Enabled = True
                End If
            End If
            If ChkAppointments.CheckState = CheckState.Checked Then
                ' Dates are restored when either stored value is non-empty. Start is assigned
                ' before end so the end guard compares the saved end with the saved start. An end
                ' date from last week set first would be earlier than start (still now) and snap
                ' back to now.
                If gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "SyncStartDate") <> "" Or gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "SyncEndDate") <> "" Then
                    dtp_startDate.Value = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "SyncStartDate")
                    dtp_EndDate.Value = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "SyncEndDate")
                End If
            End If
        End If
        ' Marks the form as loaded; FormClosed clears the flag.
        IsFrmSyncLoaded = True
        Me.BringToFront()

        Dim l_id As String
        l_Chk = 0

        ' Folder IDs and the folder-choice box are restored only when the remember box is checked;
        ' otherwise the fields stay empty.
        If chk_remSyncSettings.CheckState = CheckState.Checked Then

            l_id = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "AppFEID")
            _appointmentFolderEntryID = IIf(l_id = "", "", l_id)

            l_id = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "ContFEID")
            _ContactFolderEntryID = IIf(l_id = "", "", l_id)

            l_id = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "TaskFEID")
            _TaskFolderEntryID = IIf(l_id = "", "", l_id)

            l_id = gf_GetfromReg("Software\BRINOMEX\AS100\Sync", "OutlookDFldr")
            ' The stored 1 or 0 is converted to a Boolean, and an empty value gives False. Setting
            ' Checked fires chkOutlookFolder_CheckedChanged, which writes the value back.
            chkOutlookFolder.Checked = IIf(l_id = "", False, l_id)

        End If
        If Not objBQInstrumentGlobal Is Nothing Then
            objBQInstrumentGlobal.StartUsageTrack(Me.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes 1 or 0 at once, the same encoding lp_Save_SyncSettings uses for OutlookDFldr.
    ''' </summary>
    Private Sub chkOutlookFolder_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOutlookFolder.CheckedChanged
        Dim l_Chk As String

        l_Chk = "Software\BRINOMEX\AS100\Sync"
        gp_WritetoReg(l_Chk, "OutlookDFldr", IIf(chkOutlookFolder.CheckState = System.Windows.Forms.CheckState.Checked, "1", "0"))
    End Sub
End Class
