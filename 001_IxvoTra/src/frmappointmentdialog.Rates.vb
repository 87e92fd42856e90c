' Works out bill and cost rates, minimum hours and tax rates for an appointment, rounds hour
' values up to a time increment, and measures an appointment's length from the dialog's date and
' time controls. The rate routine fills three tables in the form's f_dsCombos dataset (the
' activity, the matching fee schedule rows and the employee). It writes its results into form
' fields such as fs_BillRate and fs_CostRate rather than returning them, so callers read those
' fields after it runs. Before choosing a rate path it also refreshes the shared default leave
' activity codes and the ignore-overtime flag in gDeclartion.
#Region " imports "
Imports System.Data.OleDb
Imports System.Math
#End Region

Partial Public Class frmappointmentdialog
    Inherits System.Windows.Forms.Form

#Region " Variables to be used within the form "

#End Region

#Region " Function to calculate the Billrates and costrates "
    ''' <summary>
    ''' OT is treated as -1 for overtime and 0 for regular time; any other value sets no rate on the
    ''' no-fee-schedule path and takes the regular branch on the fee schedule path. Paths that
    ''' assign nothing leave fs_BillRate and fs_CostRate at whatever they held before the call. If
    ''' the activity is not found, nothing at all is changed.
    ''' </summary>
    Private Sub fp_FeeSchedCheck(ByRef empID As String, ByRef ProjID As String, ByRef AC As String, ByRef FS As String, ByRef OT As Short, ByRef AC_RateSwitch As Boolean)
        Dim fs_FSBillRate As String
        Dim fs_TempCostRate As String
        Dim fs_FSMulti As String
        Dim fs_DirectMulti As String
        Dim fs_FSMarkUp As String
        Dim fs_OTMulti As String
        Dim fs_checkbillrate As String
        Dim fs_OTRate As String
        Dim fs_FeeSched As String
        Dim fs_DefaultACVAC As String
        Dim fs_DefaultACSICK As String
        Dim fs_DefaultACHOL As String
        Dim fs_DefaultACCOMP As String

        '----------------------------------------------------------------
        'Added -9/20/04
        Dim fs_DefaultACVar As String
        '-----------------------------------------------------------------

        Dim ef_dbAccess As Object
        Dim fs_sql As String
        Dim fo_dataadapter As OleDbDataAdapter, fo_dataadapterLocal As OleDbDataAdapter
        Dim fo_dataadapter1 As OleDbDataAdapter, cmd As New OleDb.OleDbCommand
        Dim fs_result As String

        Try


            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            fs_sql = "SELECT * FROM ACTIVITY WHERE ActivityID = ?"
            fo_dataadapter = New OleDbDataAdapter(fs_sql, cnGlobal)
            ' Appending "" turns a Nothing argument into an empty string, so the parameter always
            ' has a value.
            fo_dataadapter.SelectCommand.Parameters.AddWithValue("@ActivityID", AC & "")
            ' Fill appends rows to an existing table, so the table is cleared first and Rows(0)
            ' below is the current activity.
            If Not f_dsCombos.Tables("ActivityCheck") Is Nothing Then f_dsCombos.Tables("ActivityCheck").Clear()
            fo_dataadapter.Fill(f_dsCombos, "ActivityCheck")
            fo_dataadapter.Dispose()

            ' When the activity does not exist, minimum hours, taxes and rates all keep their
            ' earlier values.
            If f_dsCombos.Tables("Activitycheck").Rows.Count > 0 Then

                With f_dsCombos.Tables("Activitycheck")

                    ' A null or "0" minimum leaves fd_AC_MinHours unchanged rather than clearing
                    ' it.
                    If Not IsDBNull(.Rows(0)("AC_MinHours")) AndAlso .Rows(0)("AC_MinHours") <> "0" Then
                        fd_AC_MinHours = .Rows(0)("AC_MinHours")
                    End If

                    ' Each missing tax rate becomes "0", so later tax arithmetic always has a
                    ' number.
                    If Not IsDBNull(.Rows(0)("Tax1_Rate")) Then
                        fd_Tax1_Rate = .Rows(0)("Tax1_Rate")
                    Else
                        fd_Tax1_Rate = "0"
                    End If
                    If Not IsDBNull(.Rows(0)("Tax2_Rate")) Then
                        fd_Tax2_Rate = .Rows(0)("Tax2_Rate")
                    Else
                        fd_Tax2_Rate = "0"
                    End If
                    If Not IsDBNull(.Rows(0)("Tax3_Rate")) Then
                        fd_Tax3_Rate = .Rows(0)("Tax3_Rate")
                    Else
                        fd_Tax3_Rate = "0"
                    End If
                    ' if activty is selected bill and coast are filled from Front End (From Activity Rate table)
                    If AC_RateSwitch = True Then

                        ' These activity rates are only a starting point; the fee schedule or
                        ' employee logic below may overwrite either one.
                        fs_BillRate = .Rows(0)("AC_BillRate") & ""
                        fs_CostRate = .Rows(0)("AC_CostRate") & ""
                    End If
                End With


                ' Finds fee schedule detail rows for schedule FS whose activity matches AC either
                ' directly or through its activity group, and whose employee matches empID either
                ' directly or through its employee group. Employee_1 is the employee named on the
                ' detail row itself, and Employee is a member of its employee group.
                fs_sql = "SELECT fsd.FSID, fsd.ActivityID, fsd.FSBillRate, fsd.FSCostRate, fsd.FSOTMulti, "
                fs_sql = fs_sql & "fsd.EmployeeID, fsd.FSDirectMulti, fsd.EGID, fsd.AGID, fsd.FSBRMarkup, fsd.FSMinHours, "
                fs_sql = fs_sql & "ActivityGroupDetail.ActivityID , EmployeeGroupDetail.EmployeeID, "
                fs_sql = fs_sql & "Employee.EmpBillRate, Employee.EmpCostRate, Employee.EmpOTCostRate, "
                fs_sql = fs_sql & "Employee.EmpOTBillRate, Employee_1.EmpBillRate, Employee_1.EmpOTCostRate "
                fs_sql = fs_sql & " FROM Employee RIGHT JOIN (((FeeScheduleDetail AS fsd LEFT JOIN ActivityGroupDetail "
                fs_sql = fs_sql & "ON fsd.AGID = ActivityGroupDetail.AGID) LEFT JOIN EmployeeGroupDetail ON "
                fs_sql = fs_sql & "fsd.EGID = EmployeeGroupDetail.EGID) LEFT JOIN Employee AS Employee_1 ON "
                fs_sql = fs_sql & "fsd.EmployeeID = Employee_1.EmployeeID) ON "
                fs_sql = fs_sql & "Employee.EmployeeID = EmployeeGroupDetail.EmployeeID "

                ' Added the following code on 9/24/04
                fs_sql = fs_sql & " WHERE ((FSID = ?) "
                fs_sql = fs_sql & " AND ((fsd.ActivityID = ? OR "
                fs_sql = fs_sql & "ActivityGroupDetail.ActivityID = ?) AND "
                fs_sql = fs_sql & "(fsd.EmployeeID = ? OR "
                fs_sql = fs_sql & "EmployeeGroupDetail.EmployeeID = ?)));"

                fo_dataadapter1 = New OleDbDataAdapter(fs_sql, cnGlobal)
                ' OleDb binds ? placeholders by position, not by name, so these five values must
                ' be added in the same order as the placeholders in the WHERE clause.
                fo_dataadapter1.SelectCommand.Parameters.AddWithValue("@FSID", FS & "")
                ' Activity and employee IDs are trimmed for this query, while the activity lookup
                ' above uses AC untrimmed.
                fo_dataadapter1.SelectCommand.Parameters.AddWithValue("@ActivityID1", Trim(AC) & "")
                fo_dataadapter1.SelectCommand.Parameters.AddWithValue("@ActivityID2", Trim(AC) & "")
                fo_dataadapter1.SelectCommand.Parameters.AddWithValue("@EmployeeID1", Trim(empID) & "")
                fo_dataadapter1.SelectCommand.Parameters.AddWithValue("@EmployeeID2", Trim(empID) & "")
                If Not f_dsCombos.Tables("FS") Is Nothing Then f_dsCombos.Tables("FS").Clear()
                fo_dataadapter1.Fill(f_dsCombos, "FS")
                fo_dataadapter1.Dispose()

                ' The employee's own rates are the fallback whenever the fee schedule gives an
                ' empty or zero rate.
                fo_dataadapterLocal = New OleDbDataAdapter("SELECT EmpBillRate, EmpCostRate FROM EMPLOYEE WHERE EmployeeID = ?", cnGlobal)
                fo_dataadapterLocal.SelectCommand.Parameters.AddWithValue("@EmployeeID", empID & "")
                If Not f_dsCombos.Tables("EmployeeCheck") Is Nothing Then f_dsCombos.Tables("EmployeeCheck").Clear()
                fo_dataadapterLocal.Fill(f_dsCombos, "EmployeeCheck")
                fo_dataadapterLocal.Dispose()
                'If there is no entry in the FS with the AC and the employee ID then the following code is executed

                '-----------------------------------------------------------------------------------
                'Added -9/20/04
                fs_DefaultACVar = gf_GetSettings("ACTIVITY", "VAC")
                ' Each leave activity code comes from the ACTIVITY settings, and the built-in code
                ' is used when the setting is empty.
                If fs_DefaultACVar <> "" Then
                    gs_DefaultGENVAC = fs_DefaultACVar
                Else
                    gs_DefaultGENVAC = "GEN:VAC"
                End If
                fs_DefaultACVar = gf_GetSettings("ACTIVITY", "SICK")
                If fs_DefaultACVar <> "" Then
                    gs_DefaultGENSICK = fs_DefaultACVar
                Else
                    gs_DefaultGENSICK = "GEN:SICK"
                End If
                fs_DefaultACVar = gf_GetSettings("ACTIVITY", "HOL")
                If fs_DefaultACVar <> "" Then
                    gs_DefaultGENHOL = fs_DefaultACVar
                Else
                    gs_DefaultGENHOL = "GEN:HOL"
                End If
                fs_DefaultACVar = gf_GetSettings("ACTIVITY", "COMP")
                If fs_DefaultACVar <> "" Then
                    gs_DefaultGENCOMP = fs_DefaultACVar
                Else
                    gs_DefaultGENCOMP = "GEN:COMP"
                End If


                ' The raw setting is read here and then narrowed below, so the flag never keeps
                ' the plain setting value.
                IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = gf_GetSettings("FRMTIMECARD", "IGNORE_OT")

                '-----------------------------------------------------------------------------------------------------------------
                'The OT rates are ignored for Comp/Vac/Sick/Holiday only when the OT flag is set
                'and the Ignore OT setting is on.

                If (AC = gDeclartion.gs_DefaultGENVAC Or AC = gDeclartion.gs_DefaultGENSICK _
                    Or AC = gDeclartion.gs_DefaultGENHOL Or _
                    AC = gDeclartion.gs_DefaultGENCOMP) And OT = -1 And gDeclartion.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = True Then


                    ' The flag stays true only for an overtime entry on one of the four leave
                    ' activities while the setting is on. For example, an overtime entry on
                    ' GEN:VAC with the setting on keeps it true, while the same entry on any other
                    ' activity clears it.
                    gDeclartion.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = True

                Else
                    ' Every other combination clears the shared flag, so the branches below treat
                    ' the entry as ordinary overtime or regular time.
                    gDeclartion.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = False
                End If

                ' With no matching fee schedule row, the rates come from the employee record and,
                ' optionally, from the activity.
                If f_dsCombos.Tables("FS").Rows.Count = 0 Then

                    ' If the employee does not exist either, both rates keep their current values.
                    If f_dsCombos.Tables("EmployeeCheck").Rows.Count > 0 Then
                        'Changes on 05/14/2008 for OT Activity/Employee Setting
                        'Store the OT Rates
                        If OT = -1 And gDeclartion.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = False Then
                            ' Quotes in the ID are doubled so they stay inside the SQL literal.
                            ' For overtime the bill rate falls back from the OT bill rate to the
                            ' regular bill rate, and then to 0.
                            fs_checkbillrate = "SELECT EmpOTBillRate FROM Employee WHERE EmployeeID = '" & Replace(empID, "'", "''") & "';"
                            fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                            If fs_OTRate <> "" Then
                                '----------------------------------------------------------------
                                'Added -9/20/04
                                'Take the .VAR version of the number, so it rounds it correctly
                                fs_BillRate = CDec(fs_OTRate)
                            Else
                                'The employee Billrate doesn't default to the AC Billrate if the Employee's OT billrate is null - 05/02/2017
                                fs_checkbillrate = "SELECT EmpBillRate FROM Employee WHERE EmployeeID = '" & Replace(empID, "'", "''") & "';"
                                fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                                If fs_OTRate <> "" Then
                                    fs_BillRate = CDec(fs_OTRate)
                                Else
                                    fs_BillRate = 0
                                End If
                            End If

                            'OTCostRate
                            fs_checkbillrate = "SELECT EmpOTCostRate FROM Employee WHERE EmployeeID = '" & Replace(empID, "'", "''") & "';"
                            fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)

                            ' The cost rate follows the same chain: OT cost rate, then regular
                            ' cost rate, then 0.
                            If fs_OTRate <> "" Then
                                '----------------------------------------------------------------
                                'Added -9/20/04
                                'Take the .VAR version of the number, so it rounds it correctly
                                fs_CostRate = CDec(fs_OTRate)
                            Else
                                'The employee Costrate doesn't default to the AC Costrate if the Employee's costrate is null - 05/02/2017
                                fs_checkbillrate = "SELECT EmpCostRate FROM Employee WHERE EmployeeID = '" & Replace(empID, "'", "''") & "';"
                                fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                                If fs_OTRate <> "" Then
                                    fs_CostRate = CDec(fs_OTRate)
                                Else
                                    fs_CostRate = 0
                                End If

                            End If

                        ElseIf (OT = -1 And gDeclartion.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = True Or OT = 0) Then

                            'Get Employee/AC bill rate
                            fs_checkbillrate = "SELECT EmpBillRate FROM Employee WHERE EmployeeID = '" & Replace(empID, "'", "''") & "';"
                            ' And binds tighter than Or, so this branch covers regular time and
                            ' overtime that is ignored on leave activities.
                            fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                            '----------------------------------------------------------------
                            'Added -9/20/04
                            If fs_OTRate <> "" Then
                                '----------------------------------------------------------------
                                'Added -9/20/04
                                'Take the .VAR version of the number, so it rounds it correctly
                                fs_BillRate = CDec(fs_OTRate)
                            Else
                                fs_BillRate = 0 '5/13/03
                            End If
                            'END OF BILLRATE
                            '-------------------------------------------------------------------
                            '----------------------------------------------------------------
                            fs_checkbillrate = "SELECT ACRateSwitch FROM Project WHERE ProjectID = '" & Replace(ProjID, "'", "''") & "';"
                            fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                            ' An empty or "0" project switch keeps the employee bill rate.
                            ' Otherwise a non-empty, non-zero activity bill rate replaces it.
                            If fs_OTRate = "" Or fs_OTRate = "0" Then
                            Else
                                '----------------------------------------------------------------
                                'Added -9/20/04
                                fs_checkbillrate = "SELECT AC_BillRate FROM Activity WHERE ActivityID = '" & Replace(AC, "'", "''") & "';"
                                fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                                If Not fs_OTRate = "" And fs_OTRate <> "0" Then
                                    '----------------------------------------------------------------
                                    fs_BillRate = CDec(fs_OTRate)
                                End If
                            End If

                            'Get Employee/AC cost rate
                            'CostRate
                            fs_checkbillrate = "SELECT EmpCostRate FROM Employee WHERE EmployeeID = '" & Replace(empID, "'", "''") & "';"
                            fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                            '----------------------------------------------------------------
                            'Added -9/20/04
                            If fs_OTRate <> "" Then
                                '----------------------------------------------------------------
                                'Added -9/20/04
                                'Take the .VAR version of the number, so it rounds it correctly
                                fs_CostRate = CDec(fs_OTRate)
                            Else
                                fs_CostRate = 0 '5/13/03
                            End If
                            '----------------------------------------------------------------
                            fs_checkbillrate = "SELECT ACRateSwitch FROM Project WHERE ProjectID = '" & Replace(ProjID, "'", "''") & "';"
                            ' The project switch is queried again and gates the activity cost rate
                            ' in the same way it gated the bill rate.
                            fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                            If fs_OTRate = "" Or fs_OTRate = "0" Then

                            Else
                                '----------------------------------------------------------------
                                'Added -9/20/04
                                fs_checkbillrate = "SELECT AC_CostRate FROM Activity WHERE ActivityID = '" & Replace(AC, "'", "''") & "';"
                                fs_OTRate = gf_ExecuteQueryScalar(fs_checkbillrate)
                                If Not fs_OTRate = "" And fs_OTRate <> "0" Then
                                    '----------------------------------------------------------------
                                    fs_CostRate = CDec(fs_OTRate)
                                End If
                            End If
                        End If
                    End If

                Else

                    ' Only the first matching fee schedule row is used, even when the direct and
                    ' group conditions both match. The query has no ORDER BY, so the database
                    ' decides which row comes first.
                    With f_dsCombos.Tables("FS")
                        fs_FSBillRate = .Rows(0)("FSBillRate") & ""
                        fs_FSMulti = .Rows(0)("FSCostRate") & ""
                        fs_OTMulti = .Rows(0)("FSOTMulti") & ""
                        fs_DirectMulti = .Rows(0)("FSDirectMulti") & ""
                        fs_FSMarkUp = .Rows(0)("FSBRMarkup") & ""

                        ' A fee schedule bill rate is present, so it takes part in both the
                        ' overtime and the regular calculation.
                        If fs_FSBillRate <> "" Then
                            Select Case OT
                                Case -1
                                    ' The overtime multiplier applies only when it is non-empty
                                    ' and non-zero; otherwise the flat fee schedule rates are
                                    ' used.
                                    If fs_OTMulti <> "" And fs_OTMulti <> "0" Then
                                        'Based on the Flags in Activity or Employee table we would branch out to value in OTrate

                                        fs_checkbillrate = .Rows(0)("FSBillRate") & ""
                                        If fs_checkbillrate = "" Or fs_checkbillrate = "0" Then
                                            ' A "0" fee schedule bill rate falls back to the rate
                                            ' of the employee named on the detail row. The column
                                            ' is addressed by its qualified name because the query
                                            ' selects EmpBillRate from both Employee aliases.
                                            fs_checkbillrate = .Rows(0)("Employee_1.EmpBillRate")
                                        End If

                                        ' For example, a bill rate of 50 with FSOTMulti 1.5 gives
                                        ' an overtime bill rate of 75.
                                        fs_BillRate = CDbl(fs_checkbillrate) * CDbl(.Rows(0)("FSOTMulti"))
                                        fs_TempCostRate = .Rows(0)("FSCostRate") & ""
                                        If fs_TempCostRate = "" Or fs_TempCostRate = "0" Then
                                            fs_TempCostRate = .Rows(0)("Employee_1.EmpOTCostRate") & ""
                                        End If
                                        fs_TempCostRate = Trim(fs_TempCostRate) & "" '3/17/03
                                        ' When both the fee schedule cost and the employee OT cost
                                        ' are empty or zero, fs_CostRate is left unchanged.
                                        If fs_TempCostRate = "" Or fs_TempCostRate = "0" Then
                                        Else
                                            fs_CostRate = CDbl(fs_TempCostRate) * CDbl(.Rows(0)("FSOTMulti"))
                                        End If
                                    Else
                                        ' Without a multiplier, the fee schedule rates are copied
                                        ' as they are; a null cost rate leaves fs_CostRate
                                        ' untouched.
                                        fs_BillRate = .Rows(0)("FSBillRate")
                                        If Not IsDBNull(.Rows(0)("FSCostRate")) Then
                                            fs_CostRate = .Rows(0)("FSCostRate")
                                        End If
                                    End If
                                Case Else 'if not Overtime
                                    ' On regular time, a "0" fee schedule bill rate means the
                                    ' employee's own bill rate is used.
                                    If fs_FSBillRate = "" Or fs_FSBillRate = "0" Then
                                        fs_BillRate = f_dsCombos.Tables("EmployeeCheck").Rows(0)("EmpBillRate")
                                    Else
                                        fs_BillRate = fs_FSBillRate
                                    End If

                                    'Costrate
                                    fs_TempCostRate = .Rows(0)("FSCostRate") & ""
                                    If fs_TempCostRate = "" Or fs_TempCostRate = "0" Then
                                        fs_CostRate = f_dsCombos.Tables("EmployeeCHECK").Rows(0)("EmpCostRate")
                                    Else
                                        ' fs_FSMulti holds the FSCostRate column, not a
                                        ' multiplier, so this copies the fee schedule cost rate.
                                        fs_CostRate = fs_FSMulti
                                    End If
                            End Select
                        Else
                            ' With no fee schedule bill rate, overtime needs only a non-empty
                            ' multiplier here. A "0" multiplier therefore yields a bill rate of 0.
                            If OT = -1 And fs_OTMulti <> "" Then
                                'Based on the Flags in Activity or Employee table we would branch out to value in OTrate
                                fs_checkbillrate = .Rows(0)("FSBillRate") & ""
                                If fs_checkbillrate = "" Or fs_checkbillrate = "0" Then

                                    ' Rows(0) requires the employee row to exist; if it is
                                    ' missing, the error reaches the Catch and is rethrown.
                                    fs_checkbillrate = f_dsCombos.Tables("EmployeeCheck").Rows(0)("EmpBillRate")

                                End If
                                fs_BillRate = CDbl(fs_checkbillrate) * CDbl(.Rows(0)("FSOTMulti"))
                                fs_TempCostRate = .Rows(0)("FSCostRate") & ""
                                If fs_TempCostRate = "" Or fs_TempCostRate = "0" Then
                                    fs_TempCostRate = .Rows(0)("Employee_1.EmpOTCostRate") & ""
                                End If

                                fs_TempCostRate = Trim(fs_TempCostRate) & "" '3/17/03
                                If fs_TempCostRate = "" Or fs_TempCostRate = "0" Then
                                Else
                                    fs_CostRate = CDbl(fs_TempCostRate) * CDbl(.Rows(0)("FSOTMulti"))
                                End If
                            Else
                                ' Markup takes precedence over the direct multiplier. For example,
                                ' an employee bill rate of 60 with FSBRMarkup 1.25 gives 75.
                                If fs_FSMarkUp <> "" Then
                                    fs_BillRate = CDbl(f_dsCombos.Tables("EmployeeCheck").Rows(0)("EmpBillRate")) * CDbl(.Rows(0)("FSBRMarkup"))
                                ElseIf fs_DirectMulti <> "" Then
                                    ' The direct multiplier works on the cost rate: a cost of 40
                                    ' with FSDirectMulti 2.5 gives a bill rate of 100.
                                    fs_BillRate = CDbl(f_dsCombos.Tables("EmployeeCheck").Rows(0)("EmpCostRate")) * CDbl(.Rows(0)("FSDirectMulti"))
                                End If
                                'Costrate on the FeeSchedule Details Screen is an Direct Override for the Costrate on the
                                'FeeSchedule Details Screen. Currently this field is disabled.
                                If Not IsDBNull(.Rows(0)("FSCostRate")) Then
                                    ' A non-null fee schedule cost rate overrides the cost rate on
                                    ' this path.
                                    fs_CostRate = .Rows(0)("FSCostRate")
                                End If

                            End If
                        End If
                    End With
                End If
            End If


        Catch exp As Exception
            ' The error is rethrown unchanged with its stack, so the caller handles it after the
            ' Finally block runs.
            Throw
        Finally
            ' Clearing these locals only drops references; no field or caller value is affected.
            ef_dbAccess = Nothing
            fs_sql = Nothing
            fs_FeeSched = Nothing
            fs_result = Nothing
            cmd = Nothing
            fs_TempCostRate = Nothing
            fs_DefaultACSICK = Nothing
            fs_DefaultACHOL = Nothing
            fs_DefaultACVAC = Nothing
            fs_FSBillRate = Nothing
            fs_FSMulti = Nothing
            fs_OTMulti = Nothing
            fs_DirectMulti = Nothing
            fs_FSMarkUp = Nothing
            fs_checkbillrate = Nothing
            fs_DefaultACCOMP = Nothing
        End Try

    End Sub
#End Region

#Region " Function to redo the hours to match with feeschedule increment "
    ''' <summary>
    ''' Rounds the fractional part of hours up to the next multiple of gDeclartion.fdbl_TimeIncr and
    ''' keeps the whole hours. Depending on the branch, the return value is either the input, a
    ''' formatted string or a number.
    ''' </summary>
    Private Function ff_RedoHours(ByVal hours) As Object
        ' Any failing statement, such as one hit by non-numeric input, is skipped, and execution
        ' continues with whatever values are already set.
        On Error Resume Next

        Dim Hoursdec As Object
        Dim modvalue As Double
        Dim Incrementvalue As Double
        Dim fs_data, numintervals, Value, Output As Object
        Dim div1 As Double
        ' An increment of 0 disables rounding, and the value is returned as it was given.
        If gDeclartion.fdbl_TimeIncr = 0 Then
            Output = hours
        ElseIf gDeclartion.fdbl_TimeIncr <= 0.01 Then
            ' Increments of a hundredth or smaller only trim the value to at most two decimals,
            ' returned as a string.
            Output = Format(hours, "#####.##")
        Else

            Hoursdec = Int(hours)
            ' Only the fraction is rounded; for example, 2.75 splits into 2 whole hours and 0.75.
            Value = hours - (Int(hours))
            ' The fraction is cut to two decimals here, so parts smaller than 0.01 play no part in
            ' the rounding.
            Value = Format(Value, "####0.00")

            ' Rounding to six places before Int keeps a quotient such as 0.3 / 0.1, which comes
            ' out slightly below 3 in floating point, from dropping to 2.
            numintervals = Int(Math.Round(Value / gDeclartion.fdbl_TimeIncr, 6))

            ' Str then implicit conversion gives the increment in hundredths; for example, 0.25
            ' becomes 25.
            div1 = Str(100 * gDeclartion.fdbl_TimeIncr)

            ' The remainder is computed in whole hundredths and shows whether the fraction already
            ' lies on an increment boundary.
            Incrementvalue = Int(Val((100 * Value))) Mod Int(Val((div1)))

            ' For example, 2.25 with increment 0.25: 25 mod 25 is 0, so the fraction stays 0.25.
            ' For 2.75 with increment 0.5: 75 mod 50 is 25, so it moves up to (1 + 1) × 0.5 = 1.0,
            ' giving 3.0.
            If Incrementvalue = 0 Then
                Value = numintervals * gDeclartion.fdbl_TimeIncr
            Else
                Value = (CInt(numintervals) + 1) * gDeclartion.fdbl_TimeIncr
            End If

            Output = Hoursdec + Value
        End If
        Return Output
    End Function
#End Region

#Region " Function to calculate the number of hours between two date times "
    '-----------------------------------------
    'Duration Calculation.
    '-----------------------------------------
    Private Function fp_duration_calc(Optional ByVal CheckforValidDate As Boolean = False, Optional ByRef Errorflag As Boolean = True) As Object
        ' Joins each date picker's date with its time combo text, optionally corrects an end that
        ' is before the start, and returns the length in hours. When parsing fails it sets
        ' Errorflag to False and returns Nothing.
        Dim actStartdate As Date
        Dim actEnddate As Date
        Try

            ' CDate parses the combined text using the current culture, so the combo text must be
            ' a time that culture accepts.
            actStartdate = CDate((dtpStartTime.Value.ToShortDateString & " " & cboStartTime.Text).ToString)
            actEnddate = CDate((dtpEndTime.Value.ToShortDateString & " " & cboEndTime.Text).ToString)


            If CheckforValidDate = True Then
                ' The order is checked only when the caller asks for it; otherwise a negative
                ' duration is returned as it is.
                If actEnddate < actStartdate Then
                    'Start date greater than End date.

                    MessageBox.Show("Sorry! End date/ time cannot be less than Start date/time:", "VelroVio Assistant 2009", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    ' The end is reset to the start's date plus a time 30 minutes after the start,
                    ' and the end is then parsed again from the controls.
                    dtpEndTime.Value = dtpStartTime.Value
                    cboEndTime.Text = actStartdate.AddMinutes(30).ToShortTimeString
                    actEnddate = CDate((dtpEndTime.Value.ToShortDateString & " " & cboEndTime.Text).ToString)

                End If
            End If

            ' Measuring in seconds keeps fractions of hours; for example, 09:00 to 10:30 is 5400
            ' seconds, or 1.5 hours.
            fp_duration_calc = DateDiff(DateInterval.Second, actStartdate, actEnddate) / 3600


            ' The Finally block still runs after Exit Function inside Try.
            Exit Function

        Catch ex As Exception
            ' Errorflag is only ever set to False here, so callers must set it to True before the
            ' call to detect a failure.
            Errorflag = False

            MessageBox.Show("Enter valid date/time", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            actStartdate = Nothing
            actEnddate = Nothing
        End Try
    End Function
#End Region

End Class
