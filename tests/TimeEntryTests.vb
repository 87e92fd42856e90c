Imports IxvoTra
Imports IxvoTra.BQTimeEntry

''' <summary>An appointment turned into a time entry: the dialog's Add, TimeEntry, its rates and its hours.</summary>
Public Class TimeEntryTests

    Private closedByAdd As Boolean

    ''' <summary>
    ''' JSMITH opens the appointment from the main window, as a double-click does, and adds it on
    ''' P-100/DESIGN with the dialog's Add; before runs first, once the dialog is open.
    ''' </summary>
    Private Function AddAppointment(ByVal start As Date, ByVal hours As Double, Optional ByVal before As Action = Nothing) As Dialogs
        OpenCompanyFile()
        NewOutlookStore("EntryID: A1" & vbLf & "Subject: Design review" & vbLf & "Start: " & start.ToString("yyyy-MM-dd HH:mm") & vbLf & "End: " & start.AddHours(hours).ToString("yyyy-MM-dd HH:mm") & vbLf)
        gDeclartion.ld_StaticStartDate = start.Date
        gDeclartion.ld_staticEndDate = start.Date
        GlobalModule.gp_LoadOutlookAppointmentRecords("Calendar")
        gDeclartion.gs_UserID = "JSMITH"
        gDeclartion.gs_DataProvider = "JET"
        gDeclartion.gb_frmAppLogin = True
        gDeclartion.fd_TotalTime = 0
        gDeclartion.frm_MainApp = New frmMain
        gDeclartion.frm_MainApp.Show()
        gDeclartion.frm_MainApp.chkActTEDesc.Checked = True
        Dim d As New Dialogs(fill:=Sub(f)
                                       Dim dialog = CType(f, frmappointmentdialog)
                                       dialog.chksendtoBQ.Checked = True
                                       dialog.cmbEmployee.Value = "JSMITH"
                                       dialog.cmbProject.Value = "P-100"
                                       dialog.cmbActivity.Value = "DESIGN"
                                       If before IsNot Nothing Then before()
                                       dialog.BeginInvoke(New Action(Sub()
                                                                         Run(dialog, "cmdadd_Click", dialog.cmdadd, EventArgs.Empty)
                                                                         closedByAdd = Not dialog.Visible
                                                                         If Not closedByAdd Then dialog.Close()
                                                                     End Sub))
                                   End Sub)
        Run(gDeclartion.frm_MainApp, "grdAppointments_CellDoubleClick", gDeclartion.frm_MainApp.grdAppointments, New DataGridViewCellEventArgs(0, 0))
        d.Dispose()
        Return d
    End Function

    Private Function IsSent() As Boolean
        Dim view = CType(gDeclartion.frm_MainApp.grdAppointments.DataSource, DataView)
        Return CBool(view(0)("IsInBQ"))
    End Function

    <Fact>
    Public Sub AppointmentOfAnHourAndAHalfGivesOneRowAtTheActivitysRateAndIsSent()
        AddAppointment(#12/15/2026 9:00:00 AM#, 1.5)
        Dim row = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT * FROM TimeEntry", 0, 0, 0, True).Rows(0)
        Assert.Equal(1.5, row("TEHours"))
        Assert.Equal(120.0, row("TEBillRate"))
        Assert.Equal(540L, row("StartTime"))
        Assert.Equal("JSMITH", row("EmployeeID"))
        Assert.True(IsSent())
        Assert.True(closedByAdd)
        Assert.Equal("1.50", gDeclartion.frm_MainApp.lblTotHrs.Text)
    End Sub

    <Fact>
    Public Sub HoursPastTheStandardDayGoOnASecondRowAtTheOvertimeRate()
        AddAppointment(#12/15/2026 4:00:00 PM#, 2, Sub() Scalar("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEHours, ahours, TEDate) VALUES ('earlier', 'JSMITH', 'P-200', 'DESIGN', 7, 7, '2026-12-15 00:00:00')"))
        Dim rows = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT TEHours, TEOT, TECompTime, TEBillRate FROM TimeEntry WHERE TEID <> 'earlier' ORDER BY TEOT", 0, 0, 0, True).Rows
        Assert.Equal(2, rows.Count)
        Assert.Equal(New Object() {1.0, True, True, 150.0}, rows(0).ItemArray)
        Assert.Equal(New Object() {1.0, False, False, 120.0}, rows(1).ItemArray)
    End Sub

    <Fact>
    Public Sub AZeroHourEntryOrAFailedWriteLeavesTheAppointmentUnsent()
        Dim d = AddAppointment(#12/15/2026 9:00:00 AM#, 0)
        Assert.True(d.Shown("Zero Hours Time Entry is not allowed."))
        Assert.False(IsSent())
        d = AddAppointment(#12/15/2026 9:00:00 AM#, 1, Sub() Scalar("CREATE TRIGGER blocked BEFORE INSERT ON TimeEntry BEGIN SELECT RAISE(ABORT, 'The data file is read-only.'); END"))
        Assert.True(d.Shown("The data file is read-only."))
        Assert.False(IsSent())
        Assert.False(closedByAdd)
        Assert.Equal("0.00", gDeclartion.frm_MainApp.lblTotHrs.Text)
    End Sub

    <Fact>
    Public Sub ProjectWithoutActivityRatesUsesTheEmployeesRatesWithOverhead()
        Dim te = NewEntry("P-200", "JSMITH")
        Dim bill, cost As Double
        Dim rates As New RatesForTimeEntry(gDeclartion.cnGlobal) With {.ProjectTable = te.ProjectTable, .ActivityTable = te.ActivityTable, .EmployeeTable = te.EmployeeTable}
        rates.GetRates(bill, cost)
        Assert.Equal(90.0, bill)
        Assert.Equal(50.0, cost)
        rates.IsOverTime = True
        rates.GetRates(bill, cost)
        Assert.Equal(120.0, bill)
    End Sub

    Private Function NewEntry(ByVal projectID As String, ByVal employeeID As String) As TimeEntry
        OpenCompanyFile()
        Dim te As New TimeEntry(gDeclartion.cnGlobal, DataBaseType.MSAccess)
        te.ProjectTable = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT * FROM Project WHERE ProjectID = '" & projectID & "'", 0, 0, 0, True)
        te.ActivityTable = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT * FROM Activity WHERE ActivityID = 'DESIGN'", 0, 0, 0, True)
        te.EmployeeTable = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT * FROM Employee WHERE EmployeeID = '" & employeeID & "'", 0, 0, 0, True)
        te.TEDate = #12/15/2026#
        te.TEHours = 1.5
        te.aHours = 1.5
        Return te
    End Function

    <Fact>
    Public Sub HoursAreRoundedUpToTheIncrementAndAMissingProjectWritesNothing()
        Assert.Equal(7.5D, GeneralTimeEntry.RedoHours(7.3, 0.25D))
        Assert.Equal(7.25D, GeneralTimeEntry.RedoHours(7.25, 0.25D))
        Dim te = NewEntry("NOPE", "JSMITH")
        Assert.False(te.InsertTimeEntry())
        Assert.Contains("project", te.ErrorMessage)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TimeEntry"))
    End Sub

End Class
