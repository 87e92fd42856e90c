Imports IxvoTra

''' <summary>The program's data routines on a data file made from stubs/company.sql.</summary>
Public Class DataTests

    <Fact>
    Public Sub GetDataTableReadsOnePageOrAllRows()
        OpenCompanyFile()
        Dim page = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT EmployeeID FROM Employee ORDER BY EmployeeID", 1, 1, 0)
        Assert.Equal(1, page.Rows.Count)
        Assert.Equal("MJONES", page.Rows(0)("EmployeeID"))
        Dim all = GlobalModule.gf_GetDataTable(gDeclartion.cnGlobal, "SELECT EmployeeID FROM Employee", 0, 0, 100, True)
        Assert.Equal(3, all.Rows.Count)
        Assert.Equal("Example Engineering Ltd", GlobalModule.gf_ExecuteQueryScalar("SELECT CoName FROM Company"))
    End Sub

    <Fact>
    Public Sub UserLogAddsOneRowThroughTheCommandBuilderAndRemovesItAtLogOff()
        OpenCompanyFile()
        TimeLockRegLic.gs_ProdCode = "AS09E"
        TimeLockRegLic.gvi_NumOfPaidUsers = 5
        Assert.Equal(-1, GlobalModule.gf_UserLog("jsmith", "LOGON"))
        Assert.Equal(-1, GlobalModule.gf_UserLog("JSMITH", "LOGON"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM BQUsers WHERE EmployeeID = 'JSMITH' AND Misc1 = 'AS09E'"))
        Assert.Equal(Environment.MachineName, Scalar("SELECT Misc2 FROM BQUsers"))
        GlobalModule.gf_UserLog("JSMITH", "LOGOFF")
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM BQUsers"))
    End Sub

End Class
