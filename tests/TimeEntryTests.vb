Imports IxvoTra
Imports IxvoTra.BQTimeEntry

''' <summary>An appointment turned into a time entry: TimeEntry, its rates and its hours.</summary>
Public Class TimeEntryTests

    Private Function NewEntry(ByVal projectID As String, ByVal employeeID As String) As TimeEntry
        OpenCompanyFile()
        Dim te As New TimeEntry(gDeclartion.cnGlobal, DataBaseType.MSAccess)
        te.ProjectTable = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT * FROM Project WHERE ProjectID = '" & projectID & "'", 0, 0, 0, True)
        te.ActivityTable = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT * FROM Activity WHERE ActivityID = 'DESIGN'", 0, 0, 0, True)
        te.EmployeeTable = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT * FROM Employee WHERE EmployeeID = '" & employeeID & "'", 0, 0, 0, True)
        te.StartTime = #12/15/2026 9:00:00 AM#
        te.StopTime = #12/15/2026 10:30:00 AM#
        te.TEDate = te.StartTime
        te.TEHours = 1.5
        te.aHours = 1.5
        te.Billable = True
        te.Description = "Design review"
        Return te
    End Function

    <Fact>
    Public Sub AppointmentOfAnHourAndAHalfGivesOneRowAtTheActivitysRate()
        Dim te = NewEntry("P-100", "JSMITH")
        Assert.True(te.InsertTimeEntry(), te.ErrorMessage)
        Dim row = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT * FROM TimeEntry", 0, 0, 0, True).Rows(0)
        Assert.Equal(1.5, row("TEHours"))
        Assert.Equal(120.0, row("TEBillRate"))
        Assert.Equal(540L, row("StartTime"))
        Assert.Equal("JSMITH", row("EmployeeID"))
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
