''' <summary>frmPassword's log-on, at start and again from the main window: seat, password, the BQUsers row and the user's rights.</summary>
Public Class LogOnTests

    Private Sub NewFile(ByVal paidUsers As Integer)
        OpenCompanyFile()
        ' These set the product code and the seat count that log-on checks against.
        TimeLockRegLic.gs_ProdCode = "AS09E"
        TimeLockRegLic.gvi_NumOfPaidUsers = paidUsers
    End Sub

    ''' <summary>frmPassword's OK with the ID and password typed; again is the main window's Log on again.</summary>
    Private Function LogOn(ByVal userID As String, ByVal password As String, Optional ByVal again As Boolean = False) As Dialogs
        ' With again set, there is a main window with Applogin and LoginSucess starts True.
        ' Without it there is no main window and LoginSucess starts False.
        frm_MainApp = If(again, New frmMain With {.Applogin = True}, Nothing)
        LoginSucess = again
        frm_PassApp = New frmPassword
        frm_PassApp.txtid.Text = userID
        frm_PassApp.txtpw.Text = password
        ' The Dialogs instance is disposed on return, but its Messages stay readable to the
        ' caller.
        Using d As New Dialogs
            Run(frm_PassApp, "cmdok_Click", frm_PassApp, EventArgs.Empty)
            Return d
        End Using
    End Function

    <Fact>
    Public Sub RightPasswordLogsOnWithARowForThisComputerAndTheUsersRights()
        NewFile(5)
        ' The rights are cleared first, so the 1 at index 3 can only come from this log-on.
        Array.Clear(gi_TimeEntrySec, 0, gi_TimeEntrySec.Length)
        Assert.Empty(LogOn("JSMITH", "john").Messages)
        Assert.True(LoginSucess)
        Assert.Equal("JSMITH", gs_UserID)
        ' The BQUsers row records this computer's name in Misc2.
        Assert.Equal(Environment.MachineName, Scalar("SELECT Misc2 FROM BQUsers WHERE EmployeeID = 'JSMITH'"))
        Assert.Equal(CByte(1), gi_TimeEntrySec(3))
        ' Log-on also writes the user ID to tempDbuid in the registry.
        Assert.Equal("JSMITH", DeclareRegistry.gf_GetfromReg("software\BRINOMEX\AS100", "tempDbuid"))
    End Sub

    <Fact>
    Public Sub WrongPasswordOrNoSeatIsRefused()
        NewFile(5)
        Assert.True(LogOn("SUPERVISOR", "wrong").Shown("invalid User ID or"))
        Assert.False(LoginSucess)
        ' MJONES has no seat, so he is refused. Neither refusal may leave a BQUsers row.
        Assert.True(LogOn("MJONES", "").Shown("not marked as  VelroVio Assistant user"))
        Assert.False(LoginSucess)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM BQUsers"))
    End Sub

    <Fact>
    Public Sub CancelWhileLoggingOnAgainOnlyClosesTheWindow()
        OpenCompanyFile()
        ' A main window with Applogin marks this as a log-on from the main window. Cancel must
        ' dispose the form and leave gi_PassswordCancel at 0.
        frm_MainApp = New frmMain With {.Applogin = True}
        gi_PassswordCancel = 0
        Dim f As New frmPassword
        f.Show()
        Run(f, "cmdcancel_Click", f, EventArgs.Empty)
        Assert.True(f.IsDisposed)
        Assert.Equal(0, gi_PassswordCancel)
        frm_MainApp = Nothing
    End Sub

    ''' <summary>A key typed in the console's Assistant row and applied with Update, then the console closed.</summary>
    Private Sub RefuseKey(ByVal console As frmUserManagment)
        ' These repeat the console test's refused key, then close the console so the modal call
        ' returns.
        ConsoleTests.ClickCell(console.grdSummary, "Codes", "AS", "License Key")
        console.grdSummary.BeginEdit(True)
        console.grdSummary.EditingControl.Text = "ABCD-EFGH-IJKL-MNOP"
        ConsoleTests.ClickTool(console, "kSave")
        console.Close()
    End Sub

    <Fact>
    Public Sub LogOnAgainAfterAKeyRefusedInTheConsoleIsRefusedWithoutAWebUsersRowOrASeatAndTheUserStays()
        ' Two paid seats, with SUPERVISOR logged on and recorded in the user log.
        NewFile(2)
        gs_UserID = "SUPERVISOR"
        GlobalModule.gf_UserLog("SUPERVISOR", "LOGON")
        ' The fill runs inside a timer tick. BeginInvoke posts RefuseKey to run later from the
        ' console's own modal loop.
        Using d As New Dialogs(fill:=Sub(f) f.BeginInvoke(New Action(Sub() RefuseKey(CType(f, frmUserManagment)))))
            ' The Users link opens the console modally.
            Run(New frmMain, "Link_Clicked", New LinkLabel With {.Tag = "Users"}, Nothing)
            Assert.True(d.Shown("Invalid Licence Key"))
        End Using
        ' Even after a refused key, MJONES still has no seat. The log-on is refused and SUPERVISOR
        ' stays the user.
        Assert.True(LogOn("MJONES", "mjones", True).Shown("not marked as  VelroVio Assistant user"))
        Assert.Equal("SUPERVISOR", gs_UserID)
        ' Two other computers now hold both paid seats. JSMITH must be refused with the count, and
        ' SUPERVISOR's own row must stay.
        Scalar("INSERT INTO BQUsers (UserID, EmployeeID, Misc1, Misc2) VALUES ('u1', 'MJONES', 'AS09E', 'PC1'), ('u2', 'JSMITH', 'AS09E', 'PC2')")
        Assert.True(LogOn("JSMITH", "john", True).Shown("Number of purchased licenses = 2"))
        Assert.Equal("SUPERVISOR", gs_UserID)
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM BQUsers WHERE EmployeeID = 'SUPERVISOR'"))
        ' Freeing the other computers' seats lets JSMITH on. The only BQUsers row left is then
        ' his, with AS09E.
        Scalar("DELETE FROM BQUsers WHERE Misc2 LIKE 'PC%'")
        LogOn("JSMITH", "john", True)
        Assert.Equal("JSMITH", gs_UserID)
        Assert.Equal("JSMITH AS09E", Scalar("SELECT EmployeeID || ' ' || Misc1 FROM BQUsers"))
        frm_MainApp = Nothing
    End Sub

End Class
