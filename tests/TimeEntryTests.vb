
''' <summary>An appointment turned into a time entry with the dialog's Add.</summary>
Public Class TimeEntryTests

    ''' <summary>
    ''' Set by Add: True when the dialog was hidden after its Add.
    ''' </summary>
    Private closedByAdd As Boolean
    ''' <summary>
    ''' Kept in a field because AddInDialog receives only the form.
    ''' </summary>
    Private before As Action

    ''' <summary>
    ''' JSMITH opens the appointment from the main window, as a double-click does, and adds it on
    ''' P-100/DESIGN with the dialog's Add; before runs first, once the dialog is open.
    ''' </summary>
    Private Function AddAppointment(ByVal start As Date, ByVal hours As Double, Optional ByVal before As Action = Nothing) As Dialogs
        OpenCompanyFile()
        ' The store holds the single appointment A1, running from start for the given hours. The
        ' static range is set to that day so the load picks it up.
        NewOutlookStore("EntryID: A1" & vbLf & "Subject: Design review" & vbLf & "Start: " & start.ToString("yyyy-MM-dd HH:mm") & vbLf & "End: " & start.AddHours(hours).ToString("yyyy-MM-dd HH:mm") & vbLf)
        ld_StaticStartDate = start.Date
        ld_staticEndDate = start.Date
        GlobalModule.gp_LoadOutlookAppointmentRecords("Calendar")
        gs_UserID = "JSMITH"
        gs_DataProvider = "JET"
        gb_frmAppLogin = True
        fd_TotalTime = 0
        frm_MainApp = New frmMain
        frm_MainApp.Show()
        frm_MainApp.chkActTEDesc.Checked = True
        Me.before = before
        ' No Using block here, because the Dialogs instance is returned. It is disposed before
        ' returning, and its Messages stay readable.
        Dim d As New Dialogs(fill:=AddressOf AddInDialog)
        ' Opens the dialog for row 0 modally, as a double-click does.
        Run(frm_MainApp, "grdAppointments_CellDoubleClick", frm_MainApp.grdAppointments, New DataGridViewCellEventArgs(0, 0))
        d.Dispose()
        Return d
    End Function

    Private Sub AddInDialog(ByVal f As Form)
        Dim dialog = CType(f, frmappointmentdialog)
        dialog.chksendtoBQ.Checked = True
        dialog.cmbEmployee.Value = "JSMITH"
        dialog.cmbProject.Value = "P-100"
        dialog.cmbActivity.Value = "DESIGN"
        ' before runs with the fields already filled and before Add.
        If before IsNot Nothing Then before()
        ' BeginInvoke makes Add run after this fill returns, from the dialog's own message loop.
        dialog.BeginInvoke(New Action(Sub() Add(dialog)))
    End Sub

    Private Sub Add(ByVal dialog As frmappointmentdialog)
        Run(dialog, "cmdadd_Click", dialog.cmdadd, EventArgs.Empty)
        closedByAdd = Not dialog.Visible
        ' A dialog still open after Add is closed here, so the double-click call can return.
        If Not closedByAdd Then dialog.Close()
    End Sub

    Private Function IsSent() As Boolean
        Dim view = CType(frm_MainApp.grdAppointments.DataSource, DataView)
        Return CBool(view(0)("IsInBQ"))
    End Function

    <Fact>
    Public Sub AppointmentOfAnHourAndAHalfGivesOneRowAtTheActivitysRateAndIsSent()
        ' Start 9:00 gives StartTime 9 × 60 = 540 minutes. The entry is 1.5 hours at the
        ' activity's rate of 120.
        AddAppointment(#12/15/2026 9:00:00 AM#, 1.5)
        Dim row = GlobalModule.gf_GetDataTable(cnGlobal, "SELECT * FROM TimeEntry", 0, 0, 0, True).Rows(0)
        Assert.Equal(1.5, row("TEHours"))
        Assert.Equal(120.0, row("TEBillRate"))
        Assert.Equal(540L, row("StartTime"))
        Assert.Equal("JSMITH", row("EmployeeID"))
        Assert.True(IsSent())
        Assert.True(closedByAdd)
        Assert.Equal("1.50", frm_MainApp.lblTotHrs.Text)
    End Sub

    <Fact>
    Public Sub HoursPastTheStandardDayGoOnASecondRowOfCompTimeAtTheOvertimeRateAndOvertimeOnlyWithAutoOTCheck()
        ' 0 and -1 are the false and true values AutoOTCheck is set to in turn.
        For Each autoOT In {0, -1}
            AddAppointment(#12/15/2026 4:00:00 PM#, 2, Sub()
                                                           ' An earlier 7-hour entry the same day means the 2
                                                           ' hours from 16:00 are expected as one regular hour
                                                           ' at 120 and one comp-time hour at 150. Only a
                                                           ' non-zero AutoOTCheck also sets TEOT.
                                                           Scalar("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEHours, ahours, TEDate) VALUES ('earlier', 'JSMITH', 'P-200', 'DESIGN', 7, 7, '2026-12-15 00:00:00')")
                                                           Scalar("UPDATE Employee SET AutoOTCheck = " & autoOT & " WHERE EmployeeID = 'JSMITH'")
                                                       End Sub)
            ' Sorting by rate puts the regular row first, at 120.
            Dim rows = GlobalModule.gf_GetDataTable(cnGlobal, "SELECT TEHours, TEOT, TECompTime, TEBillRate FROM TimeEntry WHERE TEID <> 'earlier' ORDER BY TEBillRate", 0, 0, 0, True).Rows
            Assert.Equal(2, rows.Count)
            Assert.Equal(New Object() {1.0, False, False, 120.0}, rows(0).ItemArray)
            Assert.Equal(New Object() {1.0, autoOT <> 0, True, 150.0}, rows(1).ItemArray)
        Next
    End Sub

    <Fact>
    Public Sub AZeroHourEntryOrAFailedWriteLeavesTheAppointmentUnsent()
        ' An appointment of zero hours must be refused with a message and stay unsent.
        Dim d = AddAppointment(#12/15/2026 9:00:00 AM#, 0)
        Assert.True(d.Shown("Zero Hours Time Entry is not allowed."))
        Assert.False(IsSent())
        ' A date 400 days ahead, with the right at index 12 cleared, must be refused.
        d = AddAppointment(Today.AddDays(400).AddHours(9), 1, Sub() gi_TimeEntrySec(12) = 0)
        Assert.True(d.Shown("You can not use a date more than 365 days ahead"))
        Assert.False(IsSent())
        ' A trigger makes the insert fail. Its message must be shown, the dialog must stay open
        ' until closed, and the total must stay 0.00.
        d = AddAppointment(#12/15/2026 9:00:00 AM#, 1, Sub() Scalar("CREATE TRIGGER blocked BEFORE INSERT ON TimeEntry BEGIN SELECT RAISE(ABORT, 'The data file is read-only.'); END"))
        Assert.True(d.Shown("The data file is read-only."))
        Assert.False(IsSent())
        Assert.False(closedByAdd)
        Assert.Equal("0.00", frm_MainApp.lblTotHrs.Text)
    End Sub

End Class
