Imports IxvoTra

''' <summary>frmPassword's log-on: seat, password, the BQUsers row and the user's rights.</summary>
Public Class LogOnTests

    Private Function LogOn(ByVal userID As String, ByVal password As String, ByVal dialogs As Dialogs) As frmPassword
        OpenCompanyFile()
        TimeLockRegLic.gs_ProdCode = "AS09E"
        TimeLockRegLic.gvi_NumOfPaidUsers = 5
        gDeclartion.frm_MainApp = Nothing
        gDeclartion.LoginSucess = False
        Dim f As New frmPassword
        f.txtid.Text = userID
        f.txtpw.Text = password
        Run(f, "cmdok_Click", f, EventArgs.Empty)
        Return f
    End Function

    <Fact>
    Public Sub RightPasswordLogsOnWithARowForThisComputerAndTheUsersRights()
        Array.Clear(gDeclartion.gi_TimeEntrySec, 0, gDeclartion.gi_TimeEntrySec.Length)
        Using d As New Dialogs
            LogOn("JSMITH", "john", d)
            Assert.Empty(d.Messages)
        End Using
        Assert.True(gDeclartion.LoginSucess)
        Assert.Equal("JSMITH", gDeclartion.gs_UserID)
        Assert.Equal(Environment.MachineName, Scalar("SELECT Misc2 FROM BQUsers WHERE EmployeeID = 'JSMITH'"))
        Assert.Equal(CByte(1), gDeclartion.gi_TimeEntrySec(3))
        Assert.Equal("JSMITH", DeclareRegistry.gf_GetfromReg("software\BRINOMEX\AS100", "tempDbuid"))
    End Sub

    <Fact>
    Public Sub WrongPasswordOrNoSeatIsRefused()
        Using d As New Dialogs
            LogOn("SUPERVISOR", "wrong", d)
            Assert.True(d.Shown("invalid User ID or"))
        End Using
        Assert.False(gDeclartion.LoginSucess)
        Using d As New Dialogs
            LogOn("MJONES", "", d)
            Assert.True(d.Shown("not marked as  VelroVio Assistant user"))
        End Using
        Assert.False(gDeclartion.LoginSucess)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM BQUsers"))
    End Sub

    <Fact>
    Public Sub MoreUsersThanPaidSeatsAreRefusedByTheUserLog()
        OpenCompanyFile()
        TimeLockRegLic.gs_ProdCode = "AS09E"
        Scalar("INSERT INTO BQUsers (EmployeeID, Misc1, Misc2) VALUES ('MJONES', 'AS09E', 'PC1')")
        Scalar("INSERT INTO BQUsers (EmployeeID, Misc1, Misc2) VALUES ('SUPERVISOR', 'AS09E', 'PC2')")
        TimeLockRegLic.gvi_NumOfPaidUsers = 1
        Using d As New Dialogs
            Assert.Equal(0, GlobalModule.gf_UserLog("JSMITH", "LOGON"))
            Assert.True(d.Shown("Number of purchased licenses = 1"))
        End Using
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM BQUsers WHERE EmployeeID = 'JSMITH'"))
    End Sub

    <Fact>
    Public Sub CancelWhileLoggingOnAgainOnlyClosesTheWindow()
        OpenCompanyFile()
        Dim main As New frmMain With {.Applogin = True}
        gDeclartion.frm_MainApp = main
        gDeclartion.gi_PassswordCancel = 0
        Dim f As New frmPassword
        f.Show()
        Run(f, "cmdcancel_Click", f, EventArgs.Empty)
        Assert.True(f.IsDisposed)
        Assert.Equal(0, gDeclartion.gi_PassswordCancel)
        gDeclartion.frm_MainApp = Nothing
    End Sub

    <Fact>
    Public Sub LogOnAgainIsRefusedWithoutAWebUsersRowOrASeatAndTheUserStays()
        OpenCompanyFile()
        TimeLockRegLic.gs_ProdCode = "AS09E"
        TimeLockRegLic.gvi_NumOfPaidUsers = 2
        gDeclartion.gs_UserID = "SUPERVISOR"
        GlobalModule.gf_UserLog("SUPERVISOR", "LOGON")
        gDeclartion.frm_MainApp = New frmMain With {.Applogin = True}
        For Each attempt As String() In {New String() {"MJONES", "mjones", "not marked as  VelroVio Assistant user"}, New String() {"JSMITH", "john", "Number of purchased licenses = 2"}}
            If attempt(0) = "JSMITH" Then
                Scalar("INSERT INTO BQUsers (UserID, EmployeeID, Misc1, Misc2) VALUES ('u1', 'MJONES', 'AS09E', 'PC1'), ('u2', 'JSMITH', 'AS09E', 'PC2')")
            End If
            gDeclartion.frm_PassApp = New frmPassword
            gDeclartion.frm_PassApp.txtid.Text = attempt(0)
            gDeclartion.frm_PassApp.txtpw.Text = attempt(1)
            Using d As New Dialogs
                Run(gDeclartion.frm_PassApp, "cmdok_Click", gDeclartion.frm_PassApp, EventArgs.Empty)
                Assert.True(d.Shown(attempt(2)))
            End Using
            Assert.Equal("SUPERVISOR", gDeclartion.gs_UserID)
            Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM BQUsers WHERE EmployeeID = 'SUPERVISOR'"))
        Next
        Scalar("DELETE FROM BQUsers WHERE Misc2 LIKE 'PC%'")
        gDeclartion.frm_PassApp = New frmPassword
        gDeclartion.frm_PassApp.txtid.Text = "JSMITH"
        gDeclartion.frm_PassApp.txtpw.Text = "john"
        Run(gDeclartion.frm_PassApp, "cmdok_Click", gDeclartion.frm_PassApp, EventArgs.Empty)
        Assert.Equal("JSMITH", gDeclartion.gs_UserID)
        Assert.Equal("JSMITH", Scalar("SELECT EmployeeID FROM BQUsers"))
        gDeclartion.frm_MainApp = Nothing
    End Sub

End Class
