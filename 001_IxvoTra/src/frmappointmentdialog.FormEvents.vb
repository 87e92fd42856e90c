' Drives a modal appointment editor built on Infragistics schedule, toolbar and grid controls.
' ShowDialog checks the appointment and calendar, stores them in form fields and notes whether the
' calendar already holds the appointment. It then calls InitializeUI to fill the title, text
' boxes, date pickers, time combos and status label before showing the form modally. The Load
' handler hides the project, employee and activity inputs, applies registry and permission
' settings and fills the combos, and FormClosed resets the shared fields. Toolbar events keep the
' Edit menu in step with the focused text box, and the time pickers recompute the duration text.
Option Explicit On

Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc

Partial Public Class frmappointmentdialog
    Inherits System.Windows.Forms.Form
#Region " Methods "
    ''' <summary>
    ''' Fills the form from the appointment field, which ShowDialog sets before calling this. The
    ''' time combo lists are built first so they exist before any combo text is set; with no
    ''' appointment, only those lists are filled.
    ''' </summary>
    Private Sub InitializeUI()

        PopulateStartTimeAndEndTimeCombos()

        If Not appointment Is Nothing Then
            ' Set the title of the dialog
            '
            If Me.isExistingAppointment Then
                ' Existing appointments show their subject in the title and new ones show
                ' Untitled, with Event for all-day items and Appointment otherwise; an existing
                ' all-day item with subject Review gives "Review - Event".
                If appointment.AllDayEvent Then
                    Me.Text = appointment.Subject & " - Event"
                Else
                    Me.Text = appointment.Subject & " - Appointment"
                End If
            Else
                If appointment.AllDayEvent Then
                    Me.Text = "Untitled - Event"
                Else
                    Me.Text = "Untitled - Appointment"
                End If
            End If

            ' Populate the custom textboxes from the appointment.
            '
            Me.txtSubject.Text = appointment.Subject
            Me.txtLocation.Text = appointment.Location

            ' Populate the DateTimePickers
            '
            Me.dtpStartTime.Value = appointment.StartDateTime
            Me.dtpEndTime.Value = appointment.EndDateTime

            ' Setting Checked raises CheckedChanged when the value changes, and that handler
            ' rewrites the time combos and hides them for all-day items.
            Me.chkAllDayEvent.Checked = appointment.AllDayEvent

            If Not appointment.AllDayEvent Then
                Me.VerifyAppointmentStartAndEndTime()
            End If

            Me.VerifyAppointmentStatus()

            If appointment.HasReminder AndAlso appointment.Reminder.Enabled Then
                Dim num As Integer
                num = 1
                Select Case (appointment.Reminder.DisplayIntervalUnits)
                    Case DisplayIntervalUnits.Minutes
                        num = 1
                    Case DisplayIntervalUnits.Hours
                        num = 60
                    Case DisplayIntervalUnits.Days
                        num = 1440
                    Case DisplayIntervalUnits.Weeks
                        num = 43200
                End Select
            End If

            ' Lastly, populate the description textbox.
            '
            Me.txtDescription.Text = appointment.Description
        End If
    End Sub
    ''' <summary>
    ''' A start earlier than now takes priority over any conflict. Otherwise a conflict needs more
    ''' than one appointment in the calendar overlapping the start-to-end range, so a single match
    ''' does not count. Only the no-status branch changes Visible, hiding the label.
    ''' </summary>
    Private Sub VerifyAppointmentStatus()
        If appointment.StartDateTime < DateTime.Now Then
            Me.lblStatus.Text = APPOINTMENT_IN_THE_PAST
        ElseIf Not Me.calendarInfo Is Nothing AndAlso Me.calendarInfo.GetAppointmentsInRange(Me.appointment.StartDateTime, Me.appointment.EndDateTime).Count > 1 Then
            Me.lblStatus.Text = APPOINTMENT_CONFLICTS
        Else
            Me.lblStatus.Text = String.Empty
            Me.lblStatus.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the appointment times as short time strings, such as 9:15 AM, in the same format as
    ''' the entries built by PopulateStartTimeAndEndTimeCombos. Start is written before end; if that
    ''' raises cboStartTime_ValueChanged, the 30-minute default it puts in the end combo is then
    ''' overwritten with the appointment's real end.
    ''' </summary>
    Private Sub VerifyAppointmentStartAndEndTime()
        Me.cboStartTime.Text = Me.appointment.StartDateTime.ToShortTimeString()
        Me.cboEndTime.Text = Me.appointment.EndDateTime.ToShortTimeString()
    End Sub
    ''' <summary>
    ''' Every item in the Edit popup is disabled first, then re-enabled only for what the focused
    ''' control can do: Undo when it has edits, Copy and Cut when text is selected, Paste when the
    ''' clipboard holds a string, and Select All always.
    ''' </summary>
    Private Sub VerifyMenuItemsEnabledState()
        ' This method will verify the enabled state of the edit menu
        ' items on the tools menu. The state of the menu items
        ' will depend on the control which has focus.
        Dim ButtTool As ButtonTool = Nothing
        Dim ToolEnum As ToolEnumerator
        Dim Tool As ToolBase = Nothing

        Dim PopTool As PopupMenuTool

        PopTool = Me.ultraToolbarsManager1.Tools("Edit")
        ToolEnum = PopTool.Tools.GetEnumerator
        Tool = Nothing

        While (ToolEnum.MoveNext)

            Tool = ToolEnum.Current
            ' A tool that is not a ButtonTool fails this assignment and the empty Catch skips it,
            ' so only button tools get disabled.
            Try

                ButtTool = Tool

                ButtTool.SharedProps.Enabled = False
            Catch
                ' ignore
            End Try

        End While

        ' Get the active control
        Dim ActiveTB As EmbeddableTextBox
        ActiveTB = Nothing
        ' If the focused control does not convert to EmbeddableTextBox, the conversion throws and
        ' ActiveTB stays Nothing, so the method exits with every Edit item disabled.
        Try
            ActiveTB = Me.ActiveControl
        Catch
            'Ignore 
        End Try

        If (ActiveTB Is Nothing) Then
            Exit Sub
        End If

        ' Undo
        If (ActiveTB.Modified) Then
            ButtTool = Me.ultraToolbarsManager1.Tools("editUndo")
            ButtTool.SharedProps.Enabled = True
        End If

        ' Copy, Cut
        If (ActiveTB.SelectionLength > 0) Then
            ButtTool = Me.ultraToolbarsManager1.Tools("editCopy")

            ButtTool.SharedProps.Enabled = True
            ButtTool = Me.ultraToolbarsManager1.Tools("editCut")
            ButtTool.SharedProps.Enabled = True
        End If

        ' Paste
        Dim data As IDataObject
        Dim CanPaste As Boolean
        data = Clipboard.GetDataObject()
        CanPaste = data.GetDataPresent(GetType(System.String))

        If (CanPaste) Then
            ButtTool = Me.ultraToolbarsManager1.Tools("editPaste")
            ButtTool.SharedProps.Enabled = True
        End If

        ' Select All
        ButtTool = Me.ultraToolbarsManager1.Tools("editSelectAll")
        ButtTool.SharedProps.Enabled = True

    End Sub
    ''' <summary>
    ''' Fills both time combos with the same short time strings in 15-minute steps from today's
    ''' midnight. The loop runs for i from 0 to 96, which gives 97 entries: in a US culture i = 0 is
    ''' 12:00 AM, i = 4 is 1:00 AM, i = 95 is 11:45 PM and i = 96 wraps to 12:00 AM. The combos are
    ''' cleared first, so repeated calls do not append a second list.
    ''' </summary>
    Private Sub PopulateStartTimeAndEndTimeCombos()
        Dim dt As DateTime
        Dim i As Integer

        ' Clear the combos so they are empty
        '
        Me.cboStartTime.Items.Clear()
        Me.cboEndTime.Items.Clear()
        ' Grab the year, month and day of today
        ' and use these values to construct a date at midnight.
        '
        ' Again, just to keep things nice, we'll set the seconds to 0 also.
        '
        Dim DateTemp As DateTime

        ' Use member of temp DateTime Object, or could use Now.Year
        DateTemp = DateTime.Today
        dt = New DateTime(DateTemp.Year, DateTime.Today.Month, DateTime.Today.Day, 0, 0, 0)

        ' Appointments range from 12:00 midnight until 12:00 midnight,
        ' in quarter hour increments.
        '
        For i = 0 To 96
            ' Just add the ToShortTimeString() of each DateTime to both combos.

            Me.cboStartTime.Items.Add(dt.ToShortTimeString())
            Me.cboEndTime.Items.Add(dt.ToShortTimeString())

            ' Move ahead to the next quarter hour
            dt = dt.AddMinutes(15)
        Next i
        dt = Nothing
        i = 0
    End Sub
    ''' <summary>
    ''' Overloads the base ShowDialog to take the appointment and its UltraCalendarInfo. Null
    ''' arguments, or an appointment already tied to a different calendar, throw before any field is
    ''' set, while an appointment with no calendar of its own is accepted. The call blocks in the
    ''' modal ShowDialog until the form closes.
    ''' </summary>
    Public Overloads Sub ShowDialog(ByVal appointment As Appointment, ByVal calendarInfo As UltraCalendarInfo)
        If appointment Is Nothing Then
            Throw New Exception(NULL_APPOINTMENT_EXCEPTION)
        End If

        If calendarInfo Is Nothing Then
            Throw New Exception(NULL_CALENDAR_INFO_EXCEPTION)
        End If

        Cursor.Current = Cursors.WaitCursor

        If Not appointment.CalendarInfo Is Nothing AndAlso Not appointment.CalendarInfo Is calendarInfo Then
            Throw New Exception(NON_ASSOCIATED_CALENDAR_INFO_EXCEPTION)
        End If

        Me.appointment = appointment
        oldAppointment = Me.appointment
        Me.calendarInfo = calendarInfo

        Me.isExistingAppointment = Me.calendarInfo.Appointments.Contains(Me.appointment)

        ' InitializeUI reads appointment, calendarInfo and isExistingAppointment, so it must run
        ' after these assignments and before the modal call.
        Me.InitializeUI()

        Me.ShowDialog()

        Me.BringToFront()

    End Sub
#End Region
#Region "Control and Form Events"


    ''' <summary>
    ''' Only the Edit menu is handled here. Its item states are recomputed each time it is about to
    ''' open, so they reflect the focused control and the clipboard at that moment.
    ''' </summary>
    Private Sub ultraToolbarsManager1_BeforeToolDropdown(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventArgs) Handles ultraToolbarsManager1.BeforeToolDropdown
        Dim strToolKey As String
        strToolKey = e.Tool.Key

        Select Case strToolKey

            Case "Edit"
                Me.VerifyMenuItemsEnabledState()
        End Select
    End Sub

    ' This handler special cases close and the edit menu
    '
    Private Sub ultraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles ultraToolbarsManager1.ToolClick
        ' Edit commands act on the focused control only when it converts to EmbeddableTextBox;
        ' otherwise ActiveTB stays Nothing and the command does nothing. fileClose only sets a
        ' flag, and the form is closed after the Select.
        Dim Close As Boolean
        Dim ActiveTB As EmbeddableTextBox
        Close = False

        ' Get the control which has the focus.
        ActiveTB = Nothing
        Try
            ActiveTB = Me.ActiveControl
        Catch
            ' Swallow it.
        End Try

        ' Determine which tool was selected.      
        Select Case (e.Tool.Key)

            Case "fileClose"

                Close = True

            ' Edit Menu
            Case "editCopy"
                If Not (ActiveTB Is Nothing) Then
                    ActiveTB.Copy()
                End If

            Case "editCut"
                If Not (ActiveTB Is Nothing) Then
                    ActiveTB.Cut()
                End If
            Case "editPaste"
                If Not (ActiveTB Is Nothing) Then
                    ActiveTB.Paste()

                End If
            Case "editUndo"
                If Not (ActiveTB Is Nothing) Then
                    ActiveTB.Undo()
                End If

            Case "editSelectAll"

                If Not (ActiveTB Is Nothing) Then
                    ActiveTB.SelectAll()
                End If
        End Select
        If Close Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Rewrites the time combos from the appointment, then hides them while the all-day box is
    ''' checked and shows them again when it is cleared. The date pickers stay visible either way.
    ''' </summary>
    Private Sub chkAllDayEvent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllDayEvent.CheckedChanged

        ' If appointment is not an (reoccurring) all day event
        ' make sure time start and end times are displayed
        ' otherwise they should be invisible.
        '
        Me.VerifyAppointmentStartAndEndTime()

        Me.cboStartTime.Visible = Not Me.chkAllDayEvent.Checked
        Me.cboEndTime.Visible = Not Me.chkAllDayEvent.Checked
    End Sub

    ' Whenever the start time changes, re-compute the end time.
    '
    Private Sub cboStartTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStartTime.ValueChanged

        ' Only the time is taken from the start combo; it is paired with the day from
        ' dtpStartTime, and newEndTime holds that combined start. The end combo then gets it plus
        ' 30 minutes, so 11:45 PM on the picker's day shows 12:15 AM as the end. Text that
        ' DateTime.Parse rejects, such as partial typing, throws and is swallowed, leaving the end
        ' combo unchanged.
        Try
            Dim newStart As DateTime
            Dim oldStart As DateTime
            Dim newEndTime As DateTime
            ' Combine the new time from the combo and the old year, month and day
            ' values into a new start time for the appointment (start time).
            '
            newStart = DateTime.Parse(Me.cboStartTime.Text)

            oldStart = Me.dtpStartTime.Value

            newEndTime = New DateTime(oldStart.Year, oldStart.Month, oldStart.Day, newStart.Hour, newStart.Minute, 0)

            ' Default the end time to 30 minutes after the new start time.
            '
            Me.cboEndTime.Text = newEndTime.AddMinutes(30).ToShortTimeString()
        Catch
            ' Swallow it.
            ' No biggie.
        End Try
    End Sub
    ''' <summary>
    ''' Clears the shared fields and data views so a later opening does not reuse values from this
    ''' one; only element 199 of aDay is zeroed. Usage tracking ends under Me.Name, pairing with
    ''' StartUsageTrack in the Load handler, and is skipped when gDeclartion.objBQInstrumentGlobal
    ''' is Nothing.
    ''' </summary>
    Private Sub frmappointmentdialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MyDataTimecard = Nothing
        Me.appointment = Nothing
        oldAppointment = Nothing
        Me.calendarInfo = Nothing

        Me.isExistingAppointment = False
        aProjectID = Nothing
        aEmployeeID = Nothing
        aActivityID = Nothing
        aSubject = Nothing
        aLocation = Nothing
        aDuration = Nothing
        fs_Select = Nothing
        fs_Where = Nothing
        fs_WhereB = Nothing
        fs_Orderby = Nothing
        fs_From = Nothing
        fs_txtDuration = Nothing
        fs_BillRate = Nothing
        fs_CostRate = Nothing
        aDay(199) = 0
        go_oNS = Nothing
        go_oFolder = Nothing
        fs_StoreID = Nothing
        fs_EntryID = Nothing
        f_dsCombos = Nothing
        dvEmployees = Nothing
        dvActivity = Nothing
        dvProject = Nothing
        fbPreventTEs = False
        fb_StopatLimit = False
        fd_Tax1_Rate = Nothing
        fd_Tax2_Rate = Nothing
        fd_Tax3_Rate = Nothing
        fd_AC_MinHours = Nothing
        If Not gDeclartion.objBQInstrumentGlobal Is Nothing Then
            gDeclartion.objBQInstrumentGlobal.EndUsageTrack(Me.Name)
        End If
    End Sub
    ''' <summary>
    ''' Hides the employee, project and activity combos, the add button and the duration fields, and
    ''' gives the time inputs a white background. The add button is enabled only when gb_frmAppLogin
    ''' is True and a user ID is set. Exceptions go to gp_ExceptionHandler, and usage tracking still
    ''' starts because it sits outside the Try.
    ''' </summary>
    Private Sub frmappointmentdialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.txtSubject.BackColor = Color.White
            Me.txtduration.Text = gs_duration.ToString
            chkAllDayEvent.Enabled = False
            cmbEmployee.Visible = False
            cmbProject.Visible = False
            cmbActivity.Visible = False
            cmdadd.Visible = False
            txtduration.ReadOnly = True
            lblactivity.Visible = False
            lblemployee.Visible = False
            lblproject.Visible = False
            txtduration.Visible = False
            lblduration.Visible = False
            Me.cboEndTime.BackColor = Color.White
            Me.cboStartTime.BackColor = Color.White
            Me.dtpEndTime.BackColor = Color.White
            Me.dtpStartTime.BackColor = Color.White
            Me.txtduration.BackColor = Color.White
            chksendtoBQ.CheckState = CheckState.Unchecked
            If gb_frmAppLogin = True And gs_UserID <> "" Then
                cmdadd.Enabled = True
            Else
                cmdadd.Enabled = False
            End If
            Dim RegPath As String
            Dim regvalue As String
            RegPath = "software\BRINOMEX\AS100"
            regvalue = "ChkProjectControl"
            Dim as_RegVal As String
            ' A missing stored ChkProjectControl value comes back empty and is treated as 0; only
            ' the value 1 checks chkProjControl.
            as_RegVal = DeclareRegistry.gf_GetfromReg(RegPath, regvalue)
            If as_RegVal = "" Then as_RegVal = "0"
            If as_RegVal = "1" Then
                Me.chkProjControl.CheckState = CheckState.Checked
            Else
                chkProjControl.CheckState = CheckState.Unchecked
            End If
            ' And evaluates both sides, so isSecurityOn is called even when entry 22 is nonzero.
            ' The employee-filtered fill runs only when entry 22 is 0 and security is on;
            ' otherwise FillCombos fills every list.
            If gi_TimeEntrySec(22) = 0 And isSecurityOn() = True Then
                FillWithEmployeecontrol()
            Else
                FillCombos()
            End If

            gp_FillCustomLabels()
            ' Entries 7, 6 and 14 of gi_TimeEntrySec control the billable box, the approve box and
            ' the description in the same way: 0 disables the control or makes it read-only, and
            ' any other value allows it.
            If gi_TimeEntrySec(7) = 0 Then
                chkbillable.Enabled = False
            Else
                chkbillable.Enabled = True
            End If
            If gi_TimeEntrySec(6) = 0 Then
                chkApprove.Enabled = False
            Else
                chkApprove.Enabled = True
            End If
            If gi_TimeEntrySec(14) = 0 Then
                Me.txtDescription.ReadOnly = True
            Else
                Me.txtDescription.ReadOnly = False
            End If
            as_RegVal = Nothing
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, "VelroVio Assistant 2009", True)
        End Try
        If Not gDeclartion.objBQInstrumentGlobal Is Nothing Then
            gDeclartion.objBQInstrumentGlobal.StartUsageTrack(Me.Name)
        End If
    End Sub


    ' This method is called whenever the project combo closes up or loses focus.
    Private Sub cmbProject_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProject.Leave, cmbProject.AfterCloseUp
        ' If the employee control is not checked then return
        If chkEmpControl.CheckState = CheckState.Unchecked Then Exit Sub

        'If This control is active then call function to fill employee list only
        If chkProjControl.CheckState = CheckState.Checked And chkEmpControl.CheckState = CheckState.Checked Then
            ' This is reached only with chkEmpControl checked, since the handler exits earlier
            ' otherwise. With project control also checked, the project-driven fill runs;
            ' otherwise FillCombos refills all lists.
            FillWithProjectcontrol()
        Else
            FillCombos()
        End If
        'Move focus to the row that matches what user keyed in
        'Reset the text first so first inquiry will find a match
        Dim ls_strkey As String
        ' For the project, employee and activity combos in turn, the typed text is saved and
        ' cleared. The first data row whose first cell matches it, ignoring case, is then
        ' activated and selected. If nothing matches, no row is selected and nothing here puts the
        ' text back.
        ls_strkey = cmbProject.Text
        cmbProject.Text = ""
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In CType(cmbProject, Infragistics.Win.UltraWinGrid.UltraGridBase).Rows.GetRowEnumerator(Infragistics.Win.UltraWinGrid.GridRowType.DataRow, Nothing, Nothing)
            If row.Cells(0).Text.ToUpper = ls_strkey.ToUpper Then
                row.Activated = True
                row.Selected = True
                Exit For
            End If
        Next row
        ls_strkey = cmbEmployee.Text
        cmbEmployee.Text = ""
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In CType(cmbEmployee, Infragistics.Win.UltraWinGrid.UltraGridBase).Rows.GetRowEnumerator(Infragistics.Win.UltraWinGrid.GridRowType.DataRow, Nothing, Nothing)
            If row.Cells(0).Text.ToUpper = ls_strkey.ToUpper Then
                row.Activated = True
                row.Selected = True
                Exit For
            End If
        Next row
        ls_strkey = cmbActivity.Text
        cmbActivity.Text = ""
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In CType(cmbActivity, Infragistics.Win.UltraWinGrid.UltraGridBase).Rows.GetRowEnumerator(Infragistics.Win.UltraWinGrid.GridRowType.DataRow, Nothing, Nothing)
            If row.Cells(0).Text.ToUpper = ls_strkey.ToUpper Then
                row.Activated = True
                row.Selected = True
                Exit For
            End If
        Next row
        Try


            ' Finds the project row whose ProjectID equals the trimmed combo text, doubling single
            ' quotes for DataTable.Select syntax, so A'B becomes ProjectID='A''B'. AutoApproveTE
            ' of -1 checks Approve. Any other value leaves it unchecked, and so does the Catch
            ' when there is no match (indexing the empty result throws) or the table or dataset is
            ' missing.
            If f_dsCombos.Tables("Project").Select("ProjectID='" & Me.cmbProject.Text.Trim.Replace("'", "''") & "'")(0).Item("AutoApproveTE") = -1 Then
                chkApprove.CheckState = CheckState.Checked
            Else
                chkApprove.CheckState = CheckState.Unchecked
            End If
        Catch ex As Exception
            chkApprove.CheckState = CheckState.Unchecked
        End Try
        sender = Nothing
        e = Nothing
    End Sub
    ''' <summary>
    ''' Applies the shared color scheme, renames and sizes the ProjectID, ProjectName and ClientID
    ''' columns, then calls fp_SetGridlayout. The name and client captions use the first entry of
    ''' gs_Project_CusLabels and gs_Client_CusLabels. There is no Try here, so a column name absent
    ''' from the bound data throws.
    ''' </summary>
    Private Sub cmbProject_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbProject.InitializeLayout

        gp_SetColorScheme(sender, False, False, True, False, 10, 0)


        Dim Band0 As UltraGridBand = e.Layout.Bands(0)

        ' Set the header text.
        '

        Band0.Columns("ProjectID").Header.Caption = "ID"
        Band0.Columns("ProjectID").Width = 120
        Band0.Columns("ProjectName").Header.Caption = gs_Project_CusLabels(0) & " Name"
        Band0.Columns("ProjectName").Width = 180
        Band0.Columns("ClientID").Header.Caption = gs_Client_CusLabels(0) & " ID"
        Band0.Columns("ClientID").Width = 90

        Band0 = Nothing

        fp_SetGridlayout(e)
        sender = Nothing
        e = Nothing
    End Sub

    ''' <summary>
    ''' Passes key presses to gp_ddkeyup for this combo, and On Error Resume Next lets any error
    ''' there pass silently; the activity and employee KeyUp handlers follow the same pattern.
    ''' </summary>
    Private Sub cmbProject_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbProject.KeyUp
        On Error Resume Next
        gp_ddkeyup(e, cmbProject)
        sender = Nothing
        e = Nothing
    End Sub

    'Sets the grid properties for the Activity grid on initialize
    Private Sub cmbActivity_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbActivity.InitializeLayout

        ' Follows the same pattern as the project combo for the activity columns; ActivityBillable
        ' is drawn as a check box under a centered header.
        gp_SetColorScheme(sender, False, False, True, False, 10, 0)


        Dim Band0 As UltraGridBand = e.Layout.Bands(0)


        ' Set the header text.
        '
        Band0.Columns("ActivityID").Header.Caption = "ID"
        Band0.Columns("ActivityID").Width = 120
        Band0.Columns("ActivityDescription").Header.Caption = "Description"
        Band0.Columns("ActivityDescription").Width = 180
        Band0.Columns("ActivityBillable").Header.Caption = "Billable"
        Band0.Columns("ActivityBillable").Width = 60
        Band0.Columns("ActivityBillable").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
        Band0.Columns("ActivityBillable").Header.Appearance.TextHAlign = HAlign.Center
        Band0 = Nothing
        fp_SetGridlayout(e)
        sender = Nothing
        e = Nothing
    End Sub

    Private Sub cmbActivity_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbActivity.KeyUp
        On Error Resume Next
        gp_ddkeyup(e, cmbActivity)
        sender = Nothing
        e = Nothing
    End Sub


    Private Sub cmbEmployee_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbEmployee.InitializeLayout

        gp_SetColorScheme(sender, False, False, True, False, 10, 0)


        Dim Band0 As UltraGridBand = e.Layout.Bands(0)

        ' Set the header text.
        '
        Band0.Columns("EmployeeID").Header.Caption = "ID"
        Band0.Columns("EmployeeID").Width = 120
        Band0.Columns("EmpFName").Header.Caption = "First Name"
        Band0.Columns("EmpFName").Width = 90
        Band0.Columns("EmpLName").Header.Caption = "Last Name"
        Band0.Columns("EmpLName").Width = 90
        Band0.Columns("IsSub").Header.Caption = "Type"
        Band0.Columns("IsSub").Width = 50
        Band0.Columns("IsSub").Header.Appearance.TextHAlign = HAlign.Center
        Try
            Dim vendorList As ValueList
            Dim itmnew As ValueListItem
            ' VendorList is reused when the layout already has any value list; otherwise it is
            ' created. Its added item maps the cell value -1 to the first image in MsgImageList,
            ' drawn centered. A failure here, such as a missing image, is swallowed and leaves
            ' IsSub without the list.
            If e.Layout.ValueLists.Count > 0 Then
                vendorList = e.Layout.ValueLists("VendorList")
            Else
                vendorList = e.Layout.ValueLists.Add("VendorList")
            End If

            vendorList.DisplayStyle = ValueListDisplayStyle.Picture

            itmnew = vendorList.ValueListItems.Add(-1)
            itmnew.Appearance.Image = MsgImageList.Images.Item(0)
            itmnew.Appearance.ImageHAlign = HAlign.Center


            Band0.Columns("IsSub").ValueList = vendorList
            Band0.Columns("IsSub").Header.ToolTipText = "Image displayed if user is a " & gs_Vendor_CusLabels(0)
        Catch ex As Exception
            ' swallow
        End Try
        Band0 = Nothing
        fp_SetGridlayout(e)
        sender = Nothing
        e = Nothing
    End Sub

    Private Sub cmbEmployee_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbEmployee.KeyUp
        On Error Resume Next
        gp_ddkeyup(e, cmbEmployee)
        sender = Nothing
        e = Nothing
    End Sub
    ''' <summary>
    ''' Refreshes the duration text after an end time is picked. Both end-time handlers pass True,
    ''' True to fp_duration_calc, while both start-time handlers pass False as the first argument.
    ''' </summary>
    Private Sub cboEndTime_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEndTime.AfterCloseUp
        Dim checkup As Boolean
        checkup = True
        txtduration.Text = fp_duration_calc(checkup, checkup)
        sender = Nothing
        e = Nothing
    End Sub

    Private Sub cboStartTime_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStartTime.AfterCloseUp
        Dim checkup As Boolean
        checkup = True
        txtduration.Text = fp_duration_calc(False, checkup)
        sender = Nothing
        e = Nothing
    End Sub
    Private Sub dtpEndTime_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpEndTime.AfterCloseUp
        Dim checkup As Boolean
        checkup = True
        txtduration.Text = fp_duration_calc(checkup, checkup)
        sender = Nothing
        e = Nothing
    End Sub

    ''' <summary>
    ''' The end picker takes the start picker's full value before the duration is recomputed, so
    ''' picking a new start day also moves the end to that day.
    ''' </summary>
    Private Sub dtpStartTime_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartTime.AfterCloseUp
        dtpEndTime.Value = dtpStartTime.Value
        Dim checkup As Boolean
        checkup = True
        txtduration.Text = fp_duration_calc(False, checkup)
        sender = Nothing
        e = Nothing
    End Sub


#End Region

End Class
