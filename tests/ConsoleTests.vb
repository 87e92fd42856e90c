Imports BQUserManagment100.TimeLockRegLic

''' <summary>003's licence and user management console on a data file made from stubs/company.sql.</summary>
Public Class ConsoleTests

    Private Function OpenConsole() As frmUserManagment
        Dim path = OpenCompanyFile()
        mdlGProc.cnGlobal = Nothing
        Dim f As New frmUserManagment
        f.connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path
        f.gs_prodVersion = "09"
        f.gs_Provider = "Microsoft.Jet.OLEDB.4.0"
        f.gs_ProdCode = "AS"
        f.Show()
        Return f
    End Function

    Private Function SummaryRow(ByVal f As frmUserManagment, ByVal code As String) As Infragistics.Win.UltraWinGrid.UltraGridRow
        For i As Integer = 0 To f.grdSummary.Rows.Count - 1
            If f.grdSummary.Rows(i).Cells("Codes").Value = code Then Return f.grdSummary.Rows(i)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub EvaluationSeatsStandAndAKeyTypedInIsRefused()
        Dim f = OpenConsole()
        Dim row = SummaryRow(f, "AS")
        Assert.Equal("5", row.Cells("Users").Value)
        row.Cells("License Key").Value = "ABCD-EFGH-IJKL-MNOP"
        f.GetType().GetField("grdSummaryActiveRow", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, row)
        Using d As New Dialogs
            Run(f, "cmdUpdateGrdSummary")
            Assert.True(d.Shown("Invalid Licence Key"))
        End Using
        Assert.Equal("", Scalar("SELECT LicKey FROM BQLicense WHERE ProductCode = 'AS09E'"))
        f.Close()
    End Sub

    <Fact>
    Public Sub UsersAreAssignedAndUnassignedWithinTheSeats()
        Dim f = OpenConsole()
        Assert.True(Run(f, "cmdGridDetailsUpdate", True, "MJONES", "AS"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM WebUsers WHERE EmployeeID = 'MJONES' AND Misc1 = 'AS09E'"))
        Run(f, "cmdGridDetailsUpdate", False, "MJONES", "AS")
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM WebUsers WHERE EmployeeID = 'MJONES'"))
        For Each id As String In New String() {"U1", "U2", "U3", "U4"}
            Scalar("INSERT INTO WebUsers (EmployeeID, Misc1) VALUES ('" & id & "', 'AS09E')")
        Next
        Using d As New Dialogs
            Assert.False(Run(f, "cmdGridDetailsUpdate", True, "MJONES", "AS"))
            Assert.True(d.Shown("Number of authorized users: 5"))
        End Using
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM WebUsers WHERE EmployeeID = 'MJONES'"))
        f.Close()
    End Sub

    <Fact>
    Public Sub SecurityTemplateOfAUserIsWrittenToTheSecurityTable()
        Dim f = OpenConsole()
        f.cmbNSS.Text = "Time Entry Only"
        Run(f, "fp_SecuritySave", True, "MJONES")
        Dim settings = CStr(Scalar("SELECT Settings FROM SecurityTable WHERE ModuleID = 0 AND EmployeeID = 'MJONES'"))
        Assert.EndsWith("|1|1|1|1|0|0|0|0|1|1|1|1|1|1|1|1|1|1|0|0|0|1|0|1|", settings)
        Assert.Equal("Time Entry Only", Scalar("SELECT EmpNSS FROM Employee WHERE EmployeeID = 'MJONES'"))
        f.Close()
    End Sub

    <Fact>
    Public Sub GridPrintsToAPreview()
        Dim f = OpenConsole()
        Using d As New Dialogs
            f.grdSummary.PrintPreview()
            Assert.True(d.Shown("User Management Screen View. - Printed on"))
        End Using
        f.Close()
    End Sub

End Class
