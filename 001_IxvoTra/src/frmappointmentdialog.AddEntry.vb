' Fills the activity and employee pickers for the chosen project, then turns the appointment shown
' in the dialog into a time entry. FillWithProjectcontrol checks the project text against the
' cached project table, builds SELECT text from the shared fs_Select, fs_From and fs_Where arrays,
' and refills the "Activity" and "Employee" tables of f_dsCombos that back the combos.
' cmdadd_Click checks duration, required fields, permissions and date limits, appends the entry to
' a tab-separated Hotlist.dat beside the executable, then fills a BQTimeEntry.TimeEntry and
' inserts it. Set_IsinBQ_Flag marks the Outlook item and its Appointments row only when the insert
' returns no error, and the dialog then closes.
Imports Outlook
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text
Imports System.Threading
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinExplorerBar
Imports System.Data.Common

Partial Public Class frmappointmentdialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the activity and employee combos for the project in cmbProject. It leaves both
    ''' combos as they are when the project text is blank, when the cached project table has no
    ''' rows, or when no cached row matches; in the last case it also blanks cmbProject. Errors are
    ''' shown in a message box and not rethrown.
    ''' </summary>
    Private Sub FillWithProjectcontrol()
        Dim da_Activity As OleDbDataAdapter, da_Employee As OleDbDataAdapter
        Dim rProject() As DataRow, rRow As DataRow, iCtr As Integer
        Dim cmdEmployee As New OleDbCommand
        Dim sEmployeeWhere As String
        Try
            'Activites
            fs_Select(1) = "SELECT ActivityID, ActivityDescription, Billable As ActivityBillable "
            ' Index 1 of the shared fs_* arrays holds the activity query parts and index 2 the
            ' employee parts; fs_Orderby and fs_WhereB are read here but set elsewhere.
            fs_From(1) = "FROM Activity "
            fs_Where(1) = "WHERE isInActive = 0 or isInActive Is NULL "

            'Employees
            fs_Select(2) = "SELECT EmployeeID, EmpLName, EmpFName,IsSub "
            fs_From(2) = "FROM Employee "

            da_Activity = New OleDbDataAdapter
            With cmdEmployee
                .CommandType = CommandType.Text
                .Connection = cnGlobal
            End With

            If Trim(cmbProject.Text) = "" Then Exit Sub

            If f_dsCombos.Tables("project").Rows.Count <= 0 Then Exit Sub

            ' The filter runs on the cached table in memory; only whether a row exists matters,
            ' and the array is dropped right after.
            rProject = f_dsCombos.Tables("project").Select("ProjectID='" & Trim(cmbProject.Text) & "'")
            Application.DoEvents()

            If rProject.Length < 1 Then
                cmbProject.Text = ""
                rProject = Nothing
                Exit Sub
            Else
                rProject = Nothing
            End If

            Cursor.Current = Cursors.WaitCursor

            ' With project control on, gf_GetProjectCtrlItems supplies the filter text: code 2 for
            ' activities here, code 1 for employees below. An empty result falls back to the
            ' default filters.
            If chkProjControl.CheckState = CheckState.Checked Then
                sEmployeeWhere = gf_GetProjectCtrlItems(2, cmbProject.Text.Trim)
            End If

            Application.DoEvents()
            'Activity
            If Trim(sEmployeeWhere) <> "" Then
                ' The returned text becomes the whole activity filter and is joined straight after
                ' FROM, so it must carry its own WHERE keyword; the inactive filter is not added
                ' to it.
                fs_Where(1) = sEmployeeWhere
                sEmployeeWhere = fs_Select(1) & fs_From(1) & fs_Where(1) & fs_Orderby(1) & ";"
            Else
                ' Without project control, any text in fs_WhereB(1) is used in place of the
                ' inactive filter.
                fs_Where(1) = " WHERE isInActive = 0 or isInActive Is NULL "
                If fs_WhereB(1) & "".Trim <> "" Then
                    sEmployeeWhere = fs_Select(1) & fs_From(1) & " WHERE " & fs_WhereB(1) & fs_Orderby(1) & ";"
                Else
                    sEmployeeWhere = fs_Select(1) & fs_From(1) & fs_Where(1) & fs_Orderby(1) & ";"
                End If
            End If
            Application.DoEvents()


            ' Clearing keeps the table and its columns, so Fill adds fresh rows into the same
            ' DataTable the combo is bound to.
            If Not (f_dsCombos.Tables("Activity") Is Nothing) Then
                f_dsCombos.Tables("Activity").Clear()
            End If
            da_Activity = New OleDbDataAdapter(sEmployeeWhere, gs_ConnectString)
            da_Activity.Fill(f_dsCombos, "Activity")

            dvActivity = New DataView(f_dsCombos.Tables("Activity"), DEFAULT_FILTERActivity, DEFAULT_SORTActivity, DataViewRowState.OriginalRows)
            da_Activity = Nothing
            ' Binding to Nothing first makes the combo rebind to the refilled table instead of
            ' keeping its old binding.
            Me.cmbActivity.DataSource = Nothing
            Me.cmbActivity.DataSource = f_dsCombos.Tables("Activity")

            ' When fiUDRIUrTEs is -1 the employee list follows project control and fs_WhereB(2);
            ' otherwise it holds only the row for gs_UserID, with single quotes doubled.
            If fiUDRIUrTEs = -1 Then
                'Employee
                sEmployeeWhere = ""
                If chkProjControl.CheckState = CheckState.Checked Then
                    sEmployeeWhere = gf_GetProjectCtrlItems(1, cmbProject.Text.Trim)
                End If
                If Trim(sEmployeeWhere) <> "" Then
                    ' Every branch adds the Status test, so only employees marked Active or with
                    ' no status are listed.
                    fs_Where(2) = sEmployeeWhere & " AND (Status='Active' or Status is Null)"
                    sEmployeeWhere = fs_Select(2) & fs_From(2) & fs_Where(2) & fs_Orderby(2) & ";"
                Else
                    fs_Where(2) = ""
                    If Trim(fs_WhereB(2)) <> "" Then
                        sEmployeeWhere = fs_Select(2) & fs_From(2) & " WHERE " & fs_WhereB(2) & " AND (Status='Active' or Status is null) " & fs_Orderby(2)
                    Else
                        sEmployeeWhere = fs_Select(2) & fs_From(2) & " WHERE (Status='Active' or Status is null);"
                    End If
                End If

            Else
                sEmployeeWhere = fs_Select(2) & fs_From(2) & " WHERE (Status='Active' or Status is null)  AND EmployeeID='" & Replace(gs_UserID, "'", "''") & "'"
            End If
            Application.DoEvents()

            If Not (f_dsCombos.Tables("Employee") Is Nothing) Then
                f_dsCombos.Tables("Employee").Clear()
            End If

            da_Employee = New OleDbDataAdapter(sEmployeeWhere, gs_ConnectString)
            da_Employee.Fill(f_dsCombos, "Employee")
            dvEmployees = New DataView(f_dsCombos.Tables("Employee"), DEFAULT_FILTER, DEFAULT_SORT, DataViewRowState.OriginalRows)

            Me.cmbEmployee.DataSource = Nothing

            Me.cmbEmployee.DataSource = f_dsCombos.Tables("Employee")

            Cursor.Current = Cursors.Default

        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            sEmployeeWhere = Nothing
            da_Activity = Nothing
            cmdEmployee = Nothing
            rRow = Nothing
            iCtr = Nothing
            rProject = Nothing
            da_Employee = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Validates the dialog, records the entry in the hotlist file and inserts a time entry. A
    ''' failed check before the hotlist step exits with nothing written; the dialog closes only when
    ''' the insert leaves no error text.
    ''' </summary>
    Private Sub cmdadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdadd.Click
        Dim TE As BQTimeEntry.TimeEntry
        Dim fs_WhereTE As String
        Dim strReturn As String
        Dim AutoItms As GlobalModule.MemData
        Dim sPath As String = String.Empty
        Dim sTextData As String
        Dim MyLine() As String
        Dim CtrlItems As String
        Dim strDescripData As String
        Dim i As Integer
        Dim iCtr As Integer
        Dim objStreamReader As StreamReader
        Dim objStreamWriter As StreamWriter
        Dim s_Description As String
        Dim bHasNoErr As Boolean = True
        Try
            ' The warning appears only when chkEnableApp_Task1 on the main form is unchecked and
            ' gb_AllowAddedAppt is False; answering No cancels the add.
            If frmMain.chkEnableApp_Task1.CheckState = CheckState.Unchecked And gb_AllowAddedAppt = False Then
                CtrlItems = "You have already recorded the selected task as a time entry " & vbCrLf
                CtrlItems &= "in your VelroVio company file. Click on Yes to record another time entry " & vbCrLf
                CtrlItems &= "from the selected task." & vbCrLf & vbCrLf
                CtrlItems &= "To ignore this message in future, select ""Appointment Filers"" tab " & vbCrLf
                CtrlItems &= "and check ""Allow adding recorded tasks "" "
                If MessageBox.Show(CtrlItems, "VelroVio Assistant 2009", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' fp_duration_calc signals failure by leaving bHasNoErr False, and that is checked
            ' before txtduration is used.
            fp_duration_calc(True, bHasNoErr)
            If bHasNoErr = False Then
                Exit Sub
            End If

            fs_txtDuration = txtduration.Text

            If cmbProject.Text.Trim = "" _
            Or cmbEmployee.Text.Trim = "" _
            Or cmbActivity.Text.Trim = "" _
            Then
                MessageBox.Show("Incomplete Time Entry! " & gs_Project_CusLabels(0) & ", " & gs_Employee_CusLabels(0) & " and " & gs_ActivityCode_CusLabels(0) & " ID are required fields.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                cmbEmployee.Focus()
                Exit Sub
            End If

            'Don't allow user to create a new time entry.
            If gi_TimeEntrySec(3) = 0 Then
                MessageBox.Show("You don't have permission to enter Time Entries .", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            'Security
            'TimeEntries
            If gi_TimeEntrySec(12) = 0 Then
                ' DateDiff is positive only for dates before today. With a limit of 30, a start
                ' date 31 days back is rejected; the end date is held to the forward limit.
                If DateDiff(DateInterval.Day, CDate(dtpStartTime.Text), Now) > fi_TEDateLimit Then
                    MessageBox.Show("You can not use a date older than " & fi_TEDateLimit & " days", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                'Time entry forward days limit
                If DateDiff(DateInterval.Day, Now, CDate(dtpEndTime.Text)) > fi_TEDateLimitForward Then
                    MessageBox.Show("You can not use a date more than " & fi_TEDateLimitForward & " days ahead", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            If (Trim(txtSubject.Text) = "") Then
                MessageBox.Show("Please enter the subject.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtSubject.Focus()
                Exit Sub
            End If
            ' sPath is the executable's folder: everything before the last backslash or slash, so
            ' C:\App\tool.exe gives C:\App.
            sPath = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOfAny("\/".ToCharArray))
            s_Description = sPath & "\" & "Hotlist.dat"
            ' Each record starts with a tab and holds nine fields (project, activity, employee,
            ' subject, location, start, end, all-day state, hours); subject and location are cut
            ' to 75 characters.
            MyDataTimecard = ""
            Try
                MyDataTimecard = MyDataTimecard & ControlChars.Tab & cmbProject.Text & ""
                MyDataTimecard = MyDataTimecard & ControlChars.Tab & cmbActivity.Text & ""
                MyDataTimecard = MyDataTimecard & ControlChars.Tab & cmbEmployee.Text & ""
                MyDataTimecard = MyDataTimecard & ControlChars.Tab & Trim(Strings.Left(Me.txtSubject.Text, 75)) & ""
                MyDataTimecard = MyDataTimecard & ControlChars.Tab & Trim(Strings.Left(Me.txtLocation.Text, 75))
                MyDataTimecard = MyDataTimecard + ControlChars.Tab & dtpStartTime.Text & " " & cboStartTime.Value
                MyDataTimecard = MyDataTimecard + ControlChars.Tab & dtpEndTime.Text & " " & cboEndTime.Value
                MyDataTimecard = MyDataTimecard + ControlChars.Tab & Me.chkAllDayEvent.CheckState
                MyDataTimecard = MyDataTimecard & ControlChars.Tab & CDbl(Me.txtduration.Text)

                ' A missing file makes the reader throw into the inner Catch, which shows the
                ' message; the time entry is still inserted below.
                objStreamReader = New StreamReader(s_Description, Encoding.Default)
                strDescripData = objStreamReader.ReadToEnd()
                objStreamReader.Close()

                objStreamWriter = New StreamWriter(s_Description, True, Encoding.Default)

                ' For an empty or blank file the record is written and Exit Try skips the scan and
                ' LoadMemData.
                If strDescripData.Trim <> "" Then
                    MyLine = Split(strDescripData, ControlChars.Tab)
                Else
                    objStreamWriter.Write(MyDataTimecard)
                    objStreamWriter.Close()
                    Exit Try
                End If

                Dim bFound As Boolean = False
                i = 0
                ' Splitting on tabs gives a leading empty element, so record k starts at 9k and
                ' its project sits at 9k+1. Two stored records give 19 elements (UBound 18): iCtr
                ' takes 0 and 9, and 18 stops the loop.
                For iCtr = 0 To UBound(MyLine) Step 9
                    ' At UBound only the last record's hours field remains, so no record starts
                    ' there.
                    If iCtr = UBound(MyLine) Then
                        Exit For
                    End If
                    ' i counts records into the shared a* arrays; a file with more records than
                    ' they hold throws an index error, which the Catch below drops silently.
                    aProjectID(i) = MyLine(iCtr + 1).Trim & ""
                    aActivityID(i) = MyLine(iCtr + 2).Trim & ""
                    aEmployeeID(i) = MyLine(iCtr + 3).Trim & ""
                    aSubject(i) = MyLine(iCtr + 4).Trim & ""
                    aLocation(i) = MyLine(iCtr + 5).Trim & ""
                    'Simple check, doesn't check for date listing
                    If Trim(Me.cmbProject.Text) = Trim(aProjectID(i)) And
                    Trim(Strings.Left(Me.txtLocation.Text, 75)) = Trim(aLocation(i)) And
                    Trim(Me.cmbActivity.Text) = Trim(aActivityID(i)) And
                    Trim(Me.cmbEmployee.Text) = Trim(aEmployeeID(i)) Then
                        ' A match on these four fields leaves the file unchanged; subject, times
                        ' and hours are not compared.
                        bFound = True
                        Exit For
                    End If
                    i += 1
                Next iCtr

                If Not bFound Then
                    objStreamWriter.Write(MyDataTimecard)
                End If
                objStreamWriter.Close()
                ' LoadMemData runs after every scan of a non-empty file, whether or not a record
                ' was appended.
                LoadMemData()
            Catch Excp As Exception
                If objStreamWriter IsNot Nothing Then objStreamWriter.Close()
                ' Index-out-of-range errors are dropped without a message and any other error is
                ' shown; either way the time entry is still inserted.
                If Excp.Message.IndexOf("Index was out") = -1 Then
                    MessageBox.Show(Excp.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Try

            ' A provider of "SQL" in any letter case selects SQL; every other value selects
            ' MSAccess.
            If gs_DataProvider.ToUpper = "SQL" Then
                TE = New BQTimeEntry.TimeEntry(cnGlobal, BQTimeEntry.DataBaseType.SQL)
            Else
                TE = New BQTimeEntry.TimeEntry(cnGlobal, BQTimeEntry.DataBaseType.MSAccess)
            End If

            TE.AllowOverTime = gi_TimeEntrySec(19)

            ' Each lookup table holds the row whose key equals the combo text, with single quotes
            ' doubled.
            TE.ProjectTable = gf_GetDataTable(cnGlobal, "Select Project.* from Project WHERE Project.ProjectID='" & Replace(cmbProject.Text, "'", "''") & "'", 0, 0, 0, True)
            TE.ActivityTable = gf_GetDataTable(cnGlobal, "Select Activity.* from Activity WHERE Activity.ActivityID='" & Replace(cmbActivity.Text, "'", "''") & "'", 0, 0, 0, True)
            TE.EmployeeTable = gf_GetDataTable(cnGlobal, "Select Employee.* from Employee WHERE Employee.EmployeeID='" & Replace(cmbEmployee.Text, "'", "''") & "'", 0, 0, 0, True)
            TE.Billable = chkbillable.Checked
            TE.IsApproved = chkApprove.Checked
            ' ApprovalStatus is set to 2 only when approved, yet ApprovedBy is always gs_UserID.
            If (chkApprove.Checked) Then
                TE.ApprovalStatus = 2
            End If
            TE.ApprovedBy = gs_UserID
            TE.Flag1 = frm_MainApp.chkFlag1.Checked
            TE.Flag2 = frm_MainApp.chkFlag2.Checked
            TE.Flag3 = frm_MainApp.chkFlag3.Checked
            ' A zero time increment falls back to 0.25.
            TE.MinimumTimeIncrement = IIf((fdbl_TimeIncr = 0), 0.25, fdbl_TimeIncr)
            TE.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = IGNORE_OTRatesFor_COMP_VAC_SICK_HOL

            'Time
            TE.StartTime = CDate(CDate(dtpStartTime.Value).ToShortDateString & " " & cboStartTime.Text)
            ' Start and stop join the picker's date part to the time combo's text and parse it
            ' back with CDate under the current culture; the hotlist used the combos' Value
            ' instead.
            TE.StopTime = CDate(CDate(dtpEndTime.Value).ToShortDateString & " " & cboEndTime.Text)

            Dim stractivity As String = String.Empty

            ' The main form's chkActTEDesc chooses the subject over the selected activity's
            ' ActivityDescription; an empty result becomes "Outlook Imported Appointment".
            If frm_MainApp.chkActTEDesc.Checked Then
                stractivity = Me.txtSubject.Text.Trim
            Else
                stractivity = cmbActivity.SelectedRow.Cells("ActivityDescription").Value
            End If
            TE.Description = IIf(stractivity.Length <= 0, "Outlook Imported Appointment", stractivity)
            TE.aHours = CDbl(Me.txtduration.Text.Trim)
            ' This check runs after the hotlist file has already been updated.
            If AllowZeroHourTE = False And TE.aHours = 0 Then
                MessageBox.Show("Zero Hours Time Entry is not allowed.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TE = Nothing
                Exit Sub
            End If
            TE.TEHours = TE.aHours

            TE.TEDate = CDate(dtpStartTime.Value)
            TE.Memo = txtDescription.Text
            If TE.InsertTimeEntry Then
                MessageBox.Show(TE.ReturnMessage, "VelroVio Assistant 2009", MessageBoxButtons.OK)
                ' Each success adds its hours to fd_TotalTime and the main form shows two
                ' decimals, so 7.5 plus 1.25 displays 8.75.
                fd_TotalTime = fd_TotalTime + TE.TEHours
                frm_MainApp.lblTotHrs.Text = FormatNumber(fd_TotalTime, 2, TriState.False, TriState.True)
            Else
                strReturn = TE.ErrorMessage
            End If
            TE = Nothing

            ' strReturn is set only on failure; an unset string equals "" in Visual Basic, so a
            ' successful insert flags the item and closes the dialog.
            If strReturn <> "" Then
                MessageBox.Show(strReturn, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Me.Set_IsinBQ_Flag(True)
                Me.Close()
            End If
        Catch ex As Exception
            ' Errors from any earlier step go to gp_ExceptionHandler under the given context name.
            gp_ExceptionHandler(ex, False, "cmdAddTimeEntryFromAppointmentDialog", True)
        Finally
            s_Description = Nothing
            sPath = Nothing
            AutoItms = Nothing
            iCtr = Nothing
            bHasNoErr = Nothing
            fs_WhereTE = Nothing
            sTextData = Nothing
            strDescripData = Nothing
            MyLine = Nothing
            objStreamWriter = Nothing
            objStreamReader = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Stores FlagValue in the Outlook item's ISInBQ property and saves the item, then sets IsInBQ
    ''' to -1 for the Appointments row whose DataKey equals the item's EntryID, and colours the
    ''' appointment bar green. The database always receives -1 whatever FlagValue is. A failure
    ''' shows a message and skips the remaining steps.
    ''' </summary>
    Private Sub Set_IsinBQ_Flag(ByRef FlagValue As Boolean)

        Dim conn As New OleDbConnection(AssistantDBConnString)
        Dim cmd As New OleDbCommand
        Try
            go_oLitem.UserProperties.Add("ISInBQ", OlUserPropertyType.olYesNo)
            go_oLitem.UserProperties.Item("ISInBQ").Value = FlagValue
            go_oLitem.Save()
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            ' OleDb binds parameters by position to each ?, so the order of Add calls matters and
            ' the name is ignored.
            cmd.CommandText = "UPDATE Appointments SET IsInBQ = -1 WHERE DataKey=?;"
            cmd.Parameters.AddWithValue("@DataKey", go_oLitem.EntryID)
            cmd.Connection = conn
            cmd.ExecuteNonQuery()
            Me.appointment.BarColor = Color.Green
        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            conn = Nothing
            cmd = Nothing
        End Try

    End Sub
End Class
