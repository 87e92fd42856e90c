' Records one time entry from the appointment dialog for an employee, project and activity,
' returning an empty string on success or a message saying why nothing was saved. The project row
' is cached in the form's f_dsCombos table "Project1", and the employee's daily and weekly
' standard hours decide whether the duration becomes one normal row, one comp-time row, or a
' standard portion plus a comp/overtime portion. Each pass of the main loop gets rates through
' fp_FeeSchedCheck, updates the project's running cost and bill totals when its contract type is
' not Hourly, Marketing, Overhead or Recurring, and inserts one TimeEntry row. A split runs the
' loop twice. Afterwards the whole duration is added to the running total shown on the main form.
Imports BQVersionMgmt
Imports System.Drawing.Color
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System
Imports Infragistics.Win.UltraWinEditors
Imports BQCRWFunctions
Imports System.Windows.Forms
Imports Microsoft.Win32
Partial Public Class frmappointmentdialog
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Besides its arguments, the method reads form controls: txtduration gives the hours,
    ''' cmbEmployee.Text keys the employee and time-total lookups, and dtpStartTime picks the day
    ''' and week. strEmployeeID, strDesc and strDate are what get written to the row. IsBillable is
    ''' ByVal, so clearing it below affects only this call.
    ''' </summary>
    Private Function MakeTimeEntry(ByVal strEmployeeID As String, _
                                   ByVal strProjectID As String, _
                                ByVal strActivityID As Object, _
                                ByVal IsBillable As Boolean, _
                                ByVal isSub As Boolean, _
                                ByVal strDesc As String, _
                                ByVal strDate As String, _
                                ByVal ls_connectString As String) As String
        Dim intflag As Short
        Dim rsUpdate As OleDbDataReader
        Dim intIsTimeCard As Short
        Dim singStandardHours As Single
        Dim singWeekHours As Single
        Dim singDayHours As Single
        Dim blnAdd1 As Boolean
        Dim blnOT As Boolean
        Dim blnNormalEntry As Boolean
        Dim blnShowBudgetMsg As Boolean
        Dim dblBillAmt As Double
        Dim dblCost As Double
        Dim intValidFlag As Short
        Dim singTEHour_Grid As Single
        Dim singDayTotSoFar As Single
        Dim singOTHours As Single
        Dim singWeekTotSoFar As Single
        Dim singTEHours As Single
        Dim strACRetainerHourFlag As String
        Dim singCompHours As Single
        Dim intCompTime As Short
        Dim intOverTime As Short
        Dim intNormalTime As Short
        Dim intExtraWork As Short
        Dim intIsSub As Integer
        Dim strEntryType As String
        ' FirstDayOfWeek.Sunday converts to "1", which matches the default numbering of Weekday,
        ' where Sunday is 1.
        Dim strWeekStartDay As String = CStr(FirstDayOfWeek.Sunday)
        Dim day As Date
        Dim DayDiff As Short
        Dim singStandDayHours As Single
        Dim dblRetainBalance As Double
        Dim strFSID As String
        Dim strFSID2 As String
        Dim strUseFSID As String
        Dim strProjectStatus As String
        Dim strProjectConType As String
        Dim blnSkipTEEval As Boolean
        Dim strSQL As String
        Dim strUpdateSQL As String
        Dim strTEID As String
        Dim fd_ExtraWorkHrs As Double
        Dim intEEID As Short
        Dim AutoApproveTE As Boolean
        Dim strNotes As String
        Dim strTEMemo As Short
        Dim strExtraCheck As String
        Dim strArletTeNotes As String
        Dim strMsg As String
        Dim fd_TotalExtraLaborBillAmt As String
        Dim strProjectCost As String
        Dim fd_TotalExtraLaborCostAmt As String
        Dim fd_Amtbillable As String
        Dim strnonexumbursableexpence As String
        Dim fd_TotalLaborBillAmt As String
        Dim fd_TotalLaborBillAmtWOExtra As String
        Dim fd_TotalLaborCostAmtWOExtra As String
        Dim fd_TotalLaborCostAmt As String
        Dim fd_ProjectConAmt As String
        Dim dblActualHours As Double
        Dim fi_RowsUpdated As Integer
        Dim dblremainingbudgethours As Double
        Dim cmdProjectSave As OleDbCommand
        Dim dblAvailableHours As Double
        Dim strProjectName As String
        Dim cmd As OleDbCommand
        Dim it As Short
        Dim strExtWork As String
        Dim strMakeExtraWork As String
        Dim AutoOTCheck As Boolean
        Dim ldbl_HoursUsed As Double
        Dim rsActivity As OleDbDataAdapter
        Try
            strProjectConType = String.Empty
            ' Inferred as a String from Trim, so the zero checks below compare text, and assigning
            ' 0 later stores "0".
            Dim TimeEntryHours = Trim(txtduration.Text)
            cmd = New OleDbCommand
            ' The three keys are checked before any database work. The cursor is reset only on
            ' this early exit.
            If (strEmployeeID = "" Or strProjectID = "") Or strActivityID = "" Then
                MakeTimeEntry = gs_Employee_CusLabels(0) & ", " & gs_Project_CusLabels(0) & ", and AC are required fields."
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Exit Function
            End If

            ' Only these four spellings count as zero. Text such as "0.0" passes through as a
            ' numeric zero.
            If TimeEntryHours.ToString = "" _
               Or TimeEntryHours = "0" _
               Or TimeEntryHours = "0.00" _
               Or TimeEntryHours = "00.00" Then
                'chek zero hours entry is allowed or not from tabele BQSTable
                TimeEntryHours = 0
                ' A zero-hour entry goes ahead only when the BQSTable setting for this parameter
                ' is not 0. Otherwise the caller gets the refusal message.
                cmd.CommandText = "SELECT PARAMVALUE FROM BQSTable WHERE PARAMNAME='FRMTIMECARD_ALLOW_ZEROHOUR_ENTRY'"
                cmd.Connection = cnGlobal
                If cmd.ExecuteScalar = 0 Then
                    MakeTimeEntry = "Zero Hours Time Entry is not allowed."
                    Exit Function
                End If
            End If

            ' Holds the requested hours for the budget arithmetic further down, and may be reduced
            ' there to fit the contract. Text that CDbl cannot convert throws, and the outer
            ' handler reports it.
            Dim varTimeEntryHours As Object = CDbl(TimeEntryHours.ToString)
            ' The three tax rates are reset before the fee-schedule lookup. Every bill amount
            ' below multiplies by 1 + (sum of the three)/100, so rates of 0 give a factor of 1.
            fd_Tax1_Rate = 0
            fd_Tax2_Rate = 0
            fd_Tax3_Rate = 0
            rsActivity = New OleDbDataAdapter("SELECT Project.* FROM Project WHERE ProjectID = ?", cnGlobal)
            rsActivity.SelectCommand.Parameters.AddWithValue("@ProjectID", Trim(strProjectID))
            ' The table is cleared before filling so that Rows(0) is always this project and not a
            ' row left from an earlier call.
            If f_dsCombos.Tables("Project1") IsNot Nothing Then f_dsCombos.Tables("Project1").Clear()
            rsActivity.Fill(f_dsCombos, "Project1")
            rsActivity.Dispose()
            rsActivity = Nothing
            ' An unknown project leaves without assigning a message, so the caller receives
            ' Nothing rather than an empty string.
            If f_dsCombos.Tables("Project1").Rows.Count = 0 Then Exit Function
            If Not IsDBNull(f_dsCombos.Tables("Project1").Rows(0).Item("PreventTEEL")) Then
                fbPreventTEs = f_dsCombos.Tables("Project1").Rows(0).Item("PreventTEEL")
            Else
                fbPreventTEs = False
            End If
            ' A project with PreventTEEL set refuses all time. A null value is treated as False.
            If fbPreventTEs = True Then
                MakeTimeEntry = "You can not record time on this " & gs_Project_CusLabels(0)
                Exit Function
            End If

            ' fb_StopatLimit is used only in the over-budget refusal further down. A null value
            ' means no limit.
            If Not IsDBNull(f_dsCombos.Tables("Project1").Rows(0).Item("StopatLimit")) Then
                fb_StopatLimit = f_dsCombos.Tables("Project1").Rows(0).Item("StopatLimit")
            Else
                fb_StopatLimit = False
            End If

            strFSID = f_dsCombos.Tables("Project1").Rows(0).Item("FSID") & ""
            strFSID = f_dsCombos.Tables("Project1").Rows(0).Item("FSID") & ""
            strFSID2 = f_dsCombos.Tables("Project1").Rows(0).Item("FSID2") & ""
            ' FSID2 is chosen only when gp_CheckRetainer returns zero or less and FSID2 is not
            ' blank. Every other case uses FSID.
            If gp_CheckRetainer(strProjectID) <= 0 And Trim(strFSID2) <> "" Then
                strUseFSID = strFSID2
            Else
                strUseFSID = strFSID
            End If

            singDayHours = 0
            singTEHours = 0
            strArletTeNotes = String.Empty
            ' The two statements differ only in the parentheses around the table name. Both take
            ' the employee key as a positional parameter.
            If gs_DataProvider.ToUpper = "SQL" Then
                strSQL = "SELECT EMPLOYEE.StandardHours, EMPLOYEE.StandardDayHours, EMPLOYEE.AutoOTCheck "
                strSQL = strSQL & "FROM EMPLOYEE WHERE EMPLOYEE.EmployeeID=?;"
            Else
                strSQL = "SELECT EMPLOYEE.StandardHours, EMPLOYEE.StandardDayHours, EMPLOYEE.AutoOTCheck "
                strSQL = strSQL & "FROM (EMPLOYEE) WHERE EMPLOYEE.EmployeeID="
                strSQL = strSQL & "?;"
            End If

            ' Errors while reading the employee are swallowed, which leaves both standard hours at
            ' 0 and AutoOTCheck False, so the entry is treated as normal time. The Finally block
            ' closes the reader.
            Try
                With cmd
                    ' The timeout comes from the registry setting CommandTimeOut, defaulting to
                    ' "90" seconds.
                    .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                    .Connection = cnGlobal
                End With
                cmd.CommandText = strSQL
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@EmployeeID", cmbEmployee.Text.Trim)
                rsUpdate = cmd.ExecuteReader()
                ' Nulls become 0 or False. The weekly figure also seeds singWeekHours, and the
                ' daily figure seeds singDayHours.
                Do While rsUpdate.Read()
                    If Not IsDBNull(rsUpdate(0)) Then
                        singStandardHours = rsUpdate(0)
                        singWeekHours = singStandardHours
                    Else
                        singStandardHours = 0
                        singWeekHours = singStandardHours
                    End If
                    If Not IsDBNull(rsUpdate(1)) Then
                        singStandDayHours = rsUpdate(1)
                        singDayHours = singStandDayHours
                    Else
                        singStandDayHours = 0
                        singDayHours = singStandDayHours
                    End If
                    If Not IsDBNull(rsUpdate(2)) Then
                        AutoOTCheck = rsUpdate(2)
                    Else
                        AutoOTCheck = False
                    End If
                Loop
            Catch ex As Exception
            Finally
                rsUpdate.Close()
            End Try

            ' gi_duration is the requested duration that the daily and weekly split arithmetic
            ' works from.
            gi_duration = txtduration.Text.Trim()
            ' With no daily or weekly standard, the whole duration is one normal entry. Only the
            ' Else branch sets strEntryType, intflag and blnShowBudgetMsg, so on this path they
            ' keep their defaults (Nothing, 0, False), and the over-budget message box is not
            ' shown.
            If singStandardHours = 0 And singStandDayHours = 0 Then
                singTEHour_Grid = ff_RedoHours(gi_duration)
                intOverTime = 0
                blnAdd1 = False
                blnOT = False
                blnNormalEntry = True
                intCompTime = 0
            Else
                ' Sums the hours the employee already has on the entry date. The date is embedded
                ' as a quoted literal for the SQL provider and as a #date# literal otherwise.
                day = MakeUSDATE(dtpStartTime.Value)

                If gs_DataProvider.ToUpper = "SQL" Then
                    strSQL = "SELECT SUM(TimeEntry.aHours) FROM TimeEntry WHERE EmployeeID = ?"
                    strSQL = strSQL & " AND TimeEntry.TEDate = '" & MakeUSDATE(day) & "';"
                Else
                    strSQL = "SELECT SUM(TimeEntry.aHours) FROM TimeEntry WHERE EmployeeID = ?"
                    strSQL = strSQL & " AND TimeEntry.TEDate = #" & MakeUSDATE(day) & "#;"
                End If

                cmd.CommandText = strSQL
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@EmployeeID", cmbEmployee.Text)
                ' A day with no entries returns DBNull, so singTEHours keeps its initial 0.
                If Not (IsDBNull(cmd.ExecuteScalar)) Then
                    singTEHours = cmd.ExecuteScalar
                End If

                singDayTotSoFar = singTEHours
                strACRetainerHourFlag = String.Empty

                ' If the day is already at or past standard, the whole duration goes to comp time:
                ' blnAdd1 is set, and the grid hours equal the full duration.
                If singStandDayHours > 0 And singDayTotSoFar >= singStandDayHours Then
                    singCompHours = ff_RedoHours(gi_duration)
                    singTEHour_Grid = singCompHours
                    intOverTime = -1
                    blnAdd1 = True
                    blnOT = False
                    blnNormalEntry = False
                    intCompTime = -1
                    singOTHours = singStandDayHours
                Else
                    ' Here the entry crosses the daily standard and is split. For example, with a
                    ' standard of 8, 6 hours so far and a 3-hour entry, 2 hours go to the grid
                    ' portion and 1 hour to comp.
                    If singStandDayHours > 0 And singDayTotSoFar + gi_duration > singStandDayHours Then
                        singTEHour_Grid = ff_RedoHours(singStandDayHours - singDayTotSoFar)
                        ' In this branch singDayTotSoFar is below singStandDayHours, so the Abs
                        ' value is simply the hours left before the standard is reached.
                        singCompHours = ff_RedoHours(gi_duration - Math.Abs(singStandDayHours - singDayTotSoFar))
                        intOverTime = -1
                        blnAdd1 = False
                        blnOT = True
                        blnNormalEntry = False
                        intCompTime = -1
                        singOTHours = singStandDayHours
                    Else
                        singTEHour_Grid = ff_RedoHours(gi_duration)
                        intOverTime = 0
                        blnAdd1 = False
                        blnOT = False
                        blnNormalEntry = True
                        intCompTime = 0
                    End If
                End If

                'Start of Weekly Standard Hour check
                If singWeekHours > 0 Then
                    ' The week check runs after the daily one and can override its result with a
                    ' weekly comp or split classification.
                    day = MakeUSDATE(dtpStartTime.Value)

                    ' Moves back to the week's first day. For example, a Wednesday (Weekday 4)
                    ' gives DayDiff -3, which lands on Sunday. The +7 correction only matters for
                    ' a start day later than Sunday, because with Sunday DayDiff is never
                    ' positive.
                    If Weekday(day) <> CInt(strWeekStartDay) Then
                        DayDiff = -1 * (Weekday(day) - CInt(strWeekStartDay))
                        day = DateAdd(DateInterval.Day, DayDiff, day)
                        If DayDiff > 0 Then
                            day = DateAdd(DateInterval.Day, -7, day)
                        End If
                    End If
                    ' The week spans the start day plus six days, Sunday to Saturday inclusive,
                    ' and both ends are included by BETWEEN.
                    Dim dtEndOfWeek As Date = DateAdd("d", 6, day)
                    If gs_DataProvider.ToUpper = "SQL" Then
                        ' The dates pass through formatted text (general form for SQL, short date
                        ' otherwise) before MakeUSDATE embeds them in the literal.
                        day = FormatDateTime(day, DateFormat.GeneralDate)
                        dtEndOfWeek = FormatDateTime(dtEndOfWeek, DateFormat.GeneralDate)

                        strSQL = "SELECT SUM(TimeEntry.aHours) FROM TimeEntry WHERE EmployeeID = ?"
                        strSQL = strSQL & " AND TimeEntry.TEDate BETWEEN '" & MakeUSDATE(day) & "' AND '" & MakeUSDATE(dtEndOfWeek) & "';"

                    Else
                        day = FormatDateTime(day, DateFormat.ShortDate)
                        dtEndOfWeek = FormatDateTime(dtEndOfWeek, DateFormat.ShortDate)

                        strSQL = "SELECT SUM(TimeEntry.aHours) FROM TimeEntry WHERE EmployeeID = ?"
                        strSQL = strSQL & " AND TimeEntry.TEDate BETWEEN #" & MakeUSDATE(day) & "# AND #" & MakeUSDATE(dtEndOfWeek) & "#;"
                    End If

                    cmd.CommandText = strSQL
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@EmployeeID", cmbEmployee.Text)
                    If Not IsDBNull(cmd.ExecuteScalar) Then
                        singTEHours = cmd.ExecuteScalar
                    End If

                    singWeekTotSoFar = singTEHours
                    ' When the week is already at or past standard, the whole duration becomes
                    ' comp. singTEHour_Grid is not changed here; the blnAdd1 branch before the
                    ' insert copies singCompHours into it.
                    If singWeekTotSoFar >= singWeekHours Then
                        intCompTime = -1
                        intOverTime = -1
                        blnAdd1 = True
                        blnOT = False
                        blnNormalEntry = False
                        singCompHours = ff_RedoHours(gi_duration)
                        singOTHours = singWeekHours
                    ElseIf singWeekTotSoFar < singWeekHours Then
                        ' A weekly crossing is split like the daily one. For example, a standard
                        ' of 40, 38 so far and a 5-hour entry give 2 grid hours and 3 comp hours.
                        ' The comp part is derived from the already-rounded grid value.
                        If singWeekTotSoFar + gi_duration > singWeekHours Then
                            singTEHour_Grid = ff_RedoHours(singWeekHours - singWeekTotSoFar)
                            singCompHours = ff_RedoHours(gi_duration - singTEHour_Grid)
                            intOverTime = -1
                            blnAdd1 = False
                            blnOT = True
                            blnNormalEntry = False
                            intCompTime = -1
                            singOTHours = singWeekHours
                        End If
                    End If
                End If
                ' The loop starts in the normal state. intflag 0 marks its first pass, and
                ' blnShowBudgetMsg lets the over-budget warning appear at most once.
                strEntryType = "NormalEntry"
                intflag = 0
                blnShowBudgetMsg = True
            End If

            ' Each pass inserts one TimeEntry row. A split (blnOT) makes two passes, first the
            ' standard portion and then the comp/overtime portion, and every other case makes one
            ' pass.
            Do
                If blnOT Then
                    ' On the first pass of a split the standard portion is priced as normal time.
                    ' After that, strEntryType becomes "OverTimeEntry", so the second pass is
                    ' priced with intNormalTime -1.
                    If strEntryType = "NormalEntry" Then
                        intNormalTime = 0
                    Else
                        intNormalTime = -1
                    End If
                    Me.fp_FeeSchedCheck(strEmployeeID, strProjectID, strActivityID, _
                    strUseFSID, _
                    intNormalTime, f_dsCombos.Tables("project1").Rows(0)("ACRateSwitch") & "")
                    strEntryType = "OverTimeEntry"
                ElseIf blnAdd1 Then
                    ' For an all-comp entry, AutoOTCheck decides whether the row is also flagged
                    ' as overtime and which rate mode is passed to the fee-schedule lookup.
                    If Not AutoOTCheck Then
                        intOverTime = 0
                        intCompTime = -1
                        Me.fp_FeeSchedCheck(strEmployeeID, strProjectID, strActivityID, _
                        strUseFSID, _
                        "0", f_dsCombos.Tables("project1").Rows(0)("ACRateSwitch") & "")
                    Else
                        intCompTime = -1
                        intOverTime = -1
                        Me.fp_FeeSchedCheck(strEmployeeID, strProjectID, strActivityID, _
                        strUseFSID, _
                        "-1", f_dsCombos.Tables("project1").Rows(0)("ACRateSwitch") & "")
                    End If

                ElseIf blnNormalEntry Then
                    Me.fp_FeeSchedCheck(strEmployeeID, strProjectID, strActivityID, _
                    strUseFSID, _
                    "0", f_dsCombos.Tables("project1").Rows(0)("ACRateSwitch") & "")
                End If

                ' Blank rates become "0" so that the CDbl and CDec conversions below do not fail.
                If fs_CostRate = "" Then
                    fs_CostRate = "0"
                End If
                If fs_BillRate = "" Then
                    fs_BillRate = "0"
                End If
                strProjectName = f_dsCombos.Tables("Project1").Rows(0).Item("ProjectName") & ""
                strProjectStatus = f_dsCombos.Tables("Project1").Rows(0).Item("ProjectStatus") & ""

                ' SkipTEEval set on the project turns off the budget warning, the forced
                ' non-billable switch and the hour trimming below. The StopatLimit refusal is not
                ' affected.
                If Not IsDBNull(f_dsCombos.Tables("Project1").Rows(0).Item("SkipTEEval")) Then
                    blnSkipTEEval = f_dsCombos.Tables("Project1").Rows(0).Item("SkipTEEval")
                Else
                    blnSkipTEEval = False
                End If

                If strProjectStatus = "Completed" Or strProjectStatus = "Hold" Or strProjectStatus = "Inactive" Or strProjectStatus = "Main" Then
                End If
                ' A blank contract type counts as Hourly, so the budget block below is skipped for
                ' it.
                strProjectConType = f_dsCombos.Tables("Project1").Rows(0).Item("ProjectConType") & ""
                If Trim(strProjectConType) = "" Then
                    strProjectConType = "Hourly"
                End If
                ' Running totals are kept only for contract types other than these four. The
                ' comparison ignores case.
                If (UCase(strProjectConType) <> "HOURLY") And (UCase(strProjectConType) <> "MARKETING") _
                    And (UCase(strProjectConType) <> "OVERHEAD") And (UCase(strProjectConType) <> "RECURRING") Then
                    cmd = New OleDbCommand("SELECT Project.* FROM Project WHERE ProjectID = ?", cnGlobal)
                    cmd.Parameters.AddWithValue("@ProjectID", Trim(strProjectID))
                    Dim tempRecordSet As Object = cmd.ExecuteNonQuery()
                    cmd.Dispose()
                    If Not IsDBNull(tempRecordSet) Then
                        ' Starts each pass with no overflow hours. The calc_ totals come from the
                        ' Project1 row cached at the start and are not reloaded between passes,
                        ' while the actual hours below are summed fresh from TimeEntry.
                        fd_ExtraWorkHrs = 0
                        ' Every stored total is read as text, and a null or blank value becomes
                        ' "0" so that the later CDbl calls succeed.
                        fd_ProjectConAmt = f_dsCombos.Tables("Project1").Rows(0).Item("ProjectConAmt") & ""
                        If fd_ProjectConAmt = "" Then
                            fd_ProjectConAmt = "0"
                        End If
                        fd_TotalLaborCostAmtWOExtra = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotLaborCostWOExtra") & ""
                        If fd_TotalLaborCostAmtWOExtra = "" Then
                            fd_TotalLaborCostAmtWOExtra = "0"
                        End If
                        fd_TotalExtraLaborCostAmt = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotLaborCostExtra") & ""
                        If fd_TotalExtraLaborCostAmt = "" Then
                            fd_TotalExtraLaborCostAmt = "0"
                        End If
                        fd_TotalLaborCostAmt = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalLaborCostAmt") & ""
                        If fd_TotalLaborCostAmt = "" Then
                            fd_TotalLaborCostAmt = "0"
                        End If
                        strProjectCost = f_dsCombos.Tables("Project1").Rows(0).Item("ProjectCost") & ""
                        If strProjectCost = "" Then
                            strProjectCost = "0"
                        End If
                        fd_TotalLaborBillAmtWOExtra = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalLaborBillAmtWOExtra") & ""
                        If fd_TotalLaborBillAmtWOExtra = "" Then
                            fd_TotalLaborBillAmtWOExtra = "0"
                        End If
                        fd_TotalExtraLaborBillAmt = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalExtraLaborBillAmt") & ""
                        If fd_TotalExtraLaborBillAmt = "" Then
                            fd_TotalExtraLaborBillAmt = "0"
                        End If
                        fd_TotalLaborBillAmt = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalLaborBillAmt") & ""
                        If fd_TotalLaborBillAmt = "" Then
                            fd_TotalLaborBillAmt = "0"
                        End If
                        fd_Amtbillable = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalAmtBillable") & ""
                        If fd_Amtbillable = "" Then
                            fd_Amtbillable = "0"
                        End If
                        strnonexumbursableexpence = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotNonReimbExpCost") & ""
                        If strnonexumbursableexpence = "" Then
                            strnonexumbursableexpence = "0"
                        End If
                        dblRetainBalance = CDbl(fd_ProjectConAmt) - (CDbl(fd_TotalLaborBillAmtWOExtra) + CDbl(strnonexumbursableexpence))
                        ' Totals every hour already recorded on the project, across all employees.
                        ' No entries gives 0.
                        Dim rstActual As New OleDbCommand("SELECT Sum(Ahours)FROM Timeentry WHERE ProjectID = ?", cnGlobal)
                        rstActual.Parameters.AddWithValue("@ProjectID", Trim(strProjectID))
                        If Not IsDBNull(rstActual.ExecuteScalar) Then
                            dblActualHours = rstActual.ExecuteScalar
                        Else
                            dblActualHours = 0
                        End If
                        rstActual.Dispose()
                        rstActual = Nothing
                        ' With StopatLimit set, the entry is refused once the hours already
                        ' recorded, priced at the current bill rate, exceed the contract amount.
                        ' For example, a contract of 1000 with 12 hours at 100 (1200) is refused.
                        If CDbl(fd_ProjectConAmt) < (dblActualHours * CDbl(fs_BillRate)) And fb_StopatLimit = True Then
                            MakeTimeEntry = " Settings for this " & gs_Project_CusLabels(0) & " prevent time entries when over-budget"
                            Exit Function
                        End If
                        ' The warning fires when the existing hours plus this entry reach the
                        ' contract amount. Clearing blnShowBudgetMsg keeps a split's second pass
                        ' from repeating it.
                        If CDbl(fd_ProjectConAmt) <= ((dblActualHours + varTimeEntryHours) * fs_BillRate) And blnSkipTEEval = False Then
                            If blnShowBudgetMsg Then
                                strMakeExtraWork = "You have exceeded the contract amount. " & vbLf
                                strMakeExtraWork = strMakeExtraWork & "VelroVio Assistant will adjust the hours to fit within the contract " & vbLf _
                                    & "and a Non-Billable time entry will be added for the remaining time" & vbLf & vbLf
                                MessageBox.Show(strMakeExtraWork, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                blnShowBudgetMsg = False
                            End If
                        End If
                        ' If the project is already at or over its contract, this entry becomes
                        ' non-billable, which sets TEBill to 0 below.
                        If dblActualHours * CDbl(fs_BillRate) >= CDbl(fd_ProjectConAmt) And blnSkipTEEval = False Then
                            IsBillable = False
                        End If
                        ' Trims a billable entry to the money left in the contract and records the
                        ' remainder in fd_ExtraWorkHrs.
                        If intExtraWork = 0 And IsBillable = True And blnSkipTEEval = False Then
                            dblremainingbudgethours = (CDbl(fd_ProjectConAmt) - (dblActualHours * CDbl(fs_BillRate)))
                            dblCost = CDbl(varTimeEntryHours) * CDbl(fs_BillRate)
                            If dblCost > dblremainingbudgethours Then
                                ' For example, a contract of 1000, 8 hours at 100 already recorded
                                ' and a 3-hour entry leave 200 remaining against a cost of 300.
                                ' With zero tax, 2 hours remain available and 1 hour becomes
                                ' extra. The inserted row still takes its hours from
                                ' singTEHour_Grid; varTimeEntryHours feeds only these totals.
                                dblAvailableHours = dblremainingbudgethours / (CDbl(fs_BillRate) * CDbl(1.0 + ((fd_Tax1_Rate + fd_Tax2_Rate + fd_Tax3_Rate) / 100)))
                                fd_ExtraWorkHrs = CDbl(varTimeEntryHours) - dblAvailableHours
                                varTimeEntryHours = dblAvailableHours
                            End If
                            dblBillAmt = CDbl(varTimeEntryHours) * CDbl(fs_BillRate) * CDbl(1.0 + ((fd_Tax1_Rate + fd_Tax2_Rate + fd_Tax3_Rate) / 100))
                        Else
                            dblBillAmt = 0
                        End If
                        ' Cost always uses the possibly trimmed hours at the cost rate, whether
                        ' the entry is billable or not.
                        dblCost = CDbl(varTimeEntryHours) * CDbl(fs_CostRate)
                        ' When hours were trimmed, two passes add to the totals. Pass 0 adds the
                        ' cost and bill of the hours that fit, and pass 1 adds only the cost of
                        ' the overflow hours. Continuing the example with a cost rate of 50, that
                        ' adds 100 cost and 200 bill, then 50 cost.
                        If fd_ExtraWorkHrs > 0 And IsBillable And blnSkipTEEval = False Then
                            For it = 0 To 1
                                Select Case it
                                    Case 0
                                        dblBillAmt = CDbl(varTimeEntryHours) * CDbl(fs_BillRate) * CDbl(1.0 + ((fd_Tax1_Rate + fd_Tax2_Rate + fd_Tax3_Rate) / 100))
                                        dblCost = CDbl(varTimeEntryHours) * CDbl(fs_CostRate)
                                        fd_TotalLaborCostAmtWOExtra = CDbl(fd_TotalLaborCostAmtWOExtra) + dblCost
                                        fd_TotalLaborBillAmtWOExtra = CDbl(fd_TotalLaborBillAmtWOExtra) + dblBillAmt
                                    ' The overflow hours add cost but no bill amount, so
                                    ' calc_TotalLaborBillAmtWOExtra does not grow past the
                                    ' contract.
                                    Case 1
                                        dblBillAmt = CDbl(fd_ExtraWorkHrs) * CDbl(fs_BillRate) * CDbl(1.0 + ((fd_Tax1_Rate + fd_Tax2_Rate + fd_Tax3_Rate) / 100))
                                        dblCost = CDbl(fd_ExtraWorkHrs) * CDbl(fs_CostRate)
                                        fd_TotalLaborCostAmtWOExtra = CDbl(fd_TotalLaborCostAmtWOExtra) + dblCost
                                End Select

                                fd_TotalLaborCostAmtWOExtra = fd_TotalLaborCostAmtWOExtra
                                fd_TotalExtraLaborCostAmt = fd_TotalExtraLaborCostAmt
                                ' Derived totals are rebuilt after each change: labor cost is the
                                ' sum of both cost buckets, project cost adds
                                ' calc_TotalExpCostAmt, labor bill is the sum of both bill
                                ' buckets, and the billable amount adds calc_TotalExpBillAmt.
                                fd_TotalLaborCostAmt = CDbl(fd_TotalLaborCostAmtWOExtra) + CDbl(fd_TotalExtraLaborCostAmt)
                                strExtWork = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalExpCostAmt") & ""
                                If strExtWork = "" Then
                                    strExtWork = "0"
                                End If
                                strProjectCost = CDbl(fd_TotalLaborCostAmt) + CDbl(strExtWork)
                                fd_TotalLaborBillAmtWOExtra = fd_TotalLaborBillAmtWOExtra
                                fd_TotalExtraLaborBillAmt = fd_TotalExtraLaborBillAmt
                                fd_TotalLaborBillAmt = CDbl(fd_TotalLaborBillAmtWOExtra) + CDbl(fd_TotalExtraLaborBillAmt)
                                strExtWork = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalExpBillAmt") & ""
                                If strExtWork = "" Then
                                    strExtWork = "0"
                                End If
                                fd_Amtbillable = CDbl(fd_TotalLaborBillAmt) + CDbl(strExtWork)
                            Next
                        Else
                            ' Without overflow, a non-billable entry adds cost only, and a
                            ' billable one adds both cost and bill to the matching bucket.
                            If IsBillable = False Then
                                If intExtraWork = 1 Then
                                    fd_TotalExtraLaborCostAmt = CDbl(fd_TotalExtraLaborCostAmt) + dblCost
                                Else
                                    fd_TotalLaborCostAmtWOExtra = CDbl(fd_TotalLaborCostAmtWOExtra) + dblCost
                                End If

                            ElseIf IsBillable = True Then
                                If intExtraWork = 1 Then
                                    fd_TotalExtraLaborCostAmt = CDbl(fd_TotalExtraLaborCostAmt) + dblCost
                                    fd_TotalExtraLaborBillAmt = CDbl(fd_TotalExtraLaborBillAmt) + dblBillAmt
                                Else

                                    fd_TotalLaborCostAmtWOExtra = CDbl(fd_TotalLaborCostAmtWOExtra) + dblCost
                                    fd_TotalLaborBillAmtWOExtra = CDbl(fd_TotalLaborBillAmtWOExtra) + dblBillAmt
                                End If

                            End If
                            fd_TotalLaborCostAmtWOExtra = fd_TotalLaborCostAmtWOExtra
                            fd_TotalExtraLaborCostAmt = fd_TotalExtraLaborCostAmt
                            fd_TotalLaborCostAmt = CDbl(fd_TotalLaborCostAmtWOExtra) + CDbl(fd_TotalExtraLaborCostAmt)
                            strExtWork = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalExpCostAmt") & ""
                            If strExtWork = "" Then
                                strExtWork = "0"
                            End If
                            strProjectCost = CDbl(fd_TotalLaborCostAmt) + CDbl(strExtWork)
                            fd_TotalLaborBillAmtWOExtra = fd_TotalLaborBillAmtWOExtra
                            fd_TotalExtraLaborBillAmt = fd_TotalExtraLaborBillAmt
                            fd_TotalLaborBillAmt = CDbl(fd_TotalLaborBillAmtWOExtra) + CDbl(fd_TotalExtraLaborBillAmt)
                            strExtWork = f_dsCombos.Tables("Project1").Rows(0).Item("calc_TotalExpBillAmt") & ""
                            If strExtWork = "" Then
                                strExtWork = "0"
                            End If
                            fd_Amtbillable = CDbl(fd_TotalLaborBillAmt) + CDbl(strExtWork)
                        End If
                            strUpdateSQL = String.Empty
                            ' The totals are embedded as CDec text, and only the project key is a
                            ' parameter. The statement runs once per loop pass.
                            strUpdateSQL = "UPDATE Project SET calc_TotLaborCostWOExtra = " _
                                     & CDec(fd_TotalLaborCostAmtWOExtra) & " ,calc_TotLaborCostExtra = " & CDec(fd_TotalExtraLaborCostAmt) _
                                     & " ,calc_TotalLaborCostAmt = " & CDec(fd_TotalLaborCostAmt) & " ,ProjectCost = " & CDec(strProjectCost) _
                                      & " ,calc_TotalLaborBillAmtWOExtra = " & CDec(fd_TotalLaborBillAmtWOExtra) _
                                      & " ,calc_TotalExtraLaborBillAmt = " & CDec(fd_TotalExtraLaborBillAmt) _
                                       & " ,calc_TotalLaborBillAmt = " & CDec(fd_TotalLaborBillAmt) _
                                        & " ,calc_TotalAmtBillable = " & CDec(fd_Amtbillable) _
                                         & "  WHERE ProjectID = ?"
                            cmdProjectSave = New OleDbCommand(strUpdateSQL, cnGlobal)
                            cmdProjectSave.Parameters.AddWithValue("@ProjectID", Trim(strProjectID))
                            fi_RowsUpdated = cmdProjectSave.ExecuteNonQuery
                            cmdProjectSave.Dispose()

                            ' Anything other than exactly one updated row is reported, but the
                            ' time entry is still inserted.
                            If fi_RowsUpdated <> 1 Then
                                MsgBox("Update Failed.", MsgBoxStyle.Critical, "Update")
                            End If

                    End If

                End If
                ldbl_HoursUsed = ff_RedoHours(CDbl(varTimeEntryHours))
                ' AutoApproveTE on the project, or the approve check box, posts the entry as
                ' approved by the current user.
                If Not IsDBNull(f_dsCombos.Tables("Project1").Rows(0).Item("AutoApproveTE")) Then
                    AutoApproveTE = f_dsCombos.Tables("Project1").Rows(0).Item("AutoApproveTE")
                Else
                    AutoApproveTE = False
                End If
                Dim strApprovedBy As String
                ' The approved state writes -1 to TEPosted and 2 to ApprovalStatus. Otherwise both
                ' are 0 and ApprovedBy is blank.
                If (AutoApproveTE = True Or chkApprove.Checked = True) Then
                    intValidFlag = -1
                    strApprovedBy = gs_UserID
                    intEEID = 2

                Else
                    intValidFlag = 0
                    strApprovedBy = ""
                    intEEID = 0
                End If

                ' Marketing and Overhead projects are always non-billable, whatever the caller
                ' passed.
                If UCase(strProjectConType) = "MARKETING" Or UCase(strProjectConType) = "OVERHEAD" Then
                    IsBillable = False
                End If

                ' Boolean columns are written as -1 for true and 0 for false, following the Access
                ' convention.
                If IsBillable = False Then
                    intIsTimeCard = 0
                ElseIf IsBillable = True Then
                    intIsTimeCard = -1
                End If

                strNotes = txtDescription.Text.Trim
                ' The flag tests the untrimmed text, so a description made only of spaces still
                ' counts as a memo even though strNotes is blank.
                If txtDescription.Text <> "" Then
                    strTEMemo = -1
                Else
                    strTEMemo = 0
                End If
                ' strExtraCheck becomes "-1" or "0" and is written to TEXtraWork.
                Select Case intExtraWork
                    Case 1
                        strExtraCheck = -1
                    Case 0
                        strExtraCheck = 0
                End Select

                If isSub = False Then
                    intIsSub = 0
                ElseIf isSub = True Then
                    intIsSub = -1
                End If

                Dim t1, t2 As Integer

                ' t1 and t2 are start and stop times in minutes after midnight. Both are 0 for an
                ' all-day event or when the duration text no longer equals fs_txtDuration.
                If chkAllDayEvent.CheckState = CheckState.Checked Then
                    t1 = 0
                    t2 = 0
                Else
                    If fs_txtDuration <> txtduration.Text Then
                        t1 = 0
                        t2 = 0
                    Else
                        'for start time number
                        Dim StartCompareTime As DateTime = FormatDateTime(CDate("12:00 AM"), DateFormat.ShortTime)
                        ' Steps one minute at a time from midnight and records the minute count
                        ' where the combo time matches. For example, "9:30 AM" gives t1 = 570. A
                        ' time that never matches leaves the value at 0.
                        For count As Integer = 0 To 2400
                            If FormatDateTime(CDate(CDate(dtpStartTime.Value).ToShortDateString & " " & cboStartTime.Text), DateFormat.ShortTime) = StartCompareTime Then
                                t1 = count
                            End If
                            If FormatDateTime(CDate(CDate(dtpEndTime.Value).ToShortDateString & " " & cboEndTime.Text), DateFormat.ShortTime) = StartCompareTime Then
                                t2 = count
                            End If
                            StartCompareTime = DateAdd(DateInterval.Minute, 1, StartCompareTime)
                        Next
                    End If
                End If


                ' On a split's first pass (intflag 0) the row carries no comp or overtime flags.
                ' On the second pass the flags follow AutoOTCheck: comp only, or comp plus
                ' overtime.
                If blnOT = True Then
                    If intflag = 0 Then
                        intCompTime = 0
                        intOverTime = 0
                    ElseIf Not AutoOTCheck Then
                        intCompTime = -1
                        intOverTime = 0
                        strArletTeNotes = "CompTime"
                    Else
                        intCompTime = -1
                        intOverTime = -1
                        strArletTeNotes = "OverTime & CompTime"
                    End If
                    ' The first pass only marks that the standard portion has been written. The
                    ' second pass shows the split notice and clears blnOT, which ends the loop
                    ' after this insert.
                    If intflag = 0 Then
                        intflag = 1
                    Else
                        ' singOTHours holds whichever standard, daily or weekly, last set up the
                        ' split, even though the text says daily.
                        strMsg = "By recording this time you have exceeded the Daily Standard hours(" & singOTHours & "). A portion" & vbCrLf
                        strMsg = strMsg + "of this time entry qualifies for " & strArletTeNotes & ". VelroVio will" & vbCrLf
                        strMsg = strMsg + "automatically make that adjustment by spliting this time entry." & vbCrLf
                        MsgBox(strMsg, MsgBoxStyle.Information)
                        blnOT = False
                    End If
                ElseIf blnAdd1 = True Then
                    ' This is where an all-comp entry gets its hours, including the weekly case
                    ' that never set singTEHour_Grid.
                    singTEHour_Grid = singCompHours
                End If
                ' Each row gets a fresh GUID key, so the two rows of a split never collide.
                Dim tempTeId As Guid = Guid.NewGuid()
                strTEID = tempTeId.ToString()
                ' LastUpdated is stored in UTC, as MakeUSDATE of the UTC date followed by the UTC
                ' short time.
                Dim dtSentDate As Date = TimeZone.CurrentTimeZone.ToUniversalTime(Now())

                strSQL = "INSERT INTO TimeEntry(TEID,EmployeeID,ProjectID,ProjectName,ActivityID,TEHours,ahours,TEDescription,TEDate,TEBill,TEBillRate,TEcostRate,"
                strSQL = strSQL & "TETax1,TETax2,TETax3,TEMemo,TEMemoExists, TEPosted,TEXtraWork,StartTime,StopTime,TEOT,TEFlag1,TEFlag2,TEFlag3,TETaxFlag,isSub,TECompTime,LastUpdated,ApprovedBy,ApprovalStatus)"
                ' The same absolute hours go into both TEHours and ahours, so a negative value is
                ' stored as positive.
                strSQL = strSQL & " VALUES( " & PrepareStr(strTEID) & ",?,?,?,?," & CDbl(Math.Abs(singTEHour_Grid)) & "," & CDbl(Math.Abs(singTEHour_Grid)) & ","
                strSQL = strSQL & "?,?," & intIsTimeCard & "," & CDec(fs_BillRate) & "," & CDec(fs_CostRate) & ","
                strSQL = strSQL & fd_Tax1_Rate & "," & fd_Tax2_Rate & "," & fd_Tax3_Rate & ",?," & strTEMemo & "," & intValidFlag & "," & strExtraCheck & "," & t1 & "," & t2 & "," & intOverTime & ",0,0,0,0," & intIsSub & "," & intCompTime & ",'" & MakeUSDATE(dtSentDate) & " " & Now.ToUniversalTime().ToShortTimeString() & "',?," & intEEID & ");"
                cmd = New OleDbCommand(strSQL, cnGlobal)
                ' OleDb binds ? placeholders by position and ignores the names, so these calls
                ' must stay in the same order as the placeholders in the statement.
                cmd.Parameters.AddWithValue("@EmployeeID", strEmployeeID)
                cmd.Parameters.AddWithValue("@ProjectID", strProjectID)
                cmd.Parameters.AddWithValue("@ProjectName", strProjectName)
                cmd.Parameters.AddWithValue("@ActivityID", strActivityID)
                cmd.Parameters.AddWithValue("@TEDescription", strDesc)
                cmd.Parameters.AddWithValue("@TEDate", strDate)
                cmd.Parameters.AddWithValue("@TEMemo", txtDescription.Text)
                cmd.Parameters.AddWithValue("@ApprovedBy", strApprovedBy)
                Dim iRecordsAffected As Integer = cmd.ExecuteNonQuery
                cmd.Dispose()

                ' After a split's first insert, the second pass writes singCompHours as a plain
                ' overtime row. In every other case one row is enough, and the loop exits.
                If blnOT = True Then
                    blnAdd1 = False
                    blnNormalEntry = False
                    singTEHour_Grid = singCompHours
                Else
                    Exit Do
                End If

            Loop

            ' The running total adds the full text-box duration once, however many rows were
            ' written. It fails on text that cannot be added as a number.
            fd_TotalTime = fd_TotalTime + txtduration.Text
            If frm_MainApp Is Nothing Then
                frm_MainApp = My.Forms.frmMain
            End If
            frm_MainApp.lblTotHrs.Text = FormatNumber(fd_TotalTime, 2, TriState.False, TriState.True)
            ' An empty string is the success signal to the caller. Every refusal above returns
            ' non-empty text instead.
            MakeTimeEntry = ""

            System.Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("Recorded successfully!", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' Any error is shown to the user, and the function returns Nothing unless the success
            ' value was already set before the failure.
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
End Class
