Imports IxvoTra

''' <summary>The Outlook sync: the three loaders into AssistantDB, and the main window's list.</summary>
Public Class SyncTests

    Private Sub NewStore()
        NewOutlookStore("EntryID: A1" & vbLf & "Subject: Design review" & vbLf & "Start: 2026-12-15 09:00" & vbLf & "End: 2026-12-15 10:30" & vbLf & vbLf &
            "EntryID: A2" & vbLf & "Subject: Client call" & vbLf & "Start: 2026-12-16 14:00" & vbLf & "End: 2026-12-16 15:00" & vbLf & "ISInBQ: Yes" & vbLf & vbLf &
            "EntryID: A3" & vbLf & "Subject: Old meeting" & vbLf & "Start: 2026-10-01 09:00" & vbLf & "End: 2026-10-01 10:00" & vbLf,
            "EntryID: C1" & vbLf & "FullName: Ann Lee" & vbLf & vbLf & "EntryID: C2" & vbLf & "FullName: Bob Ray" & vbLf,
            "EntryID: T1" & vbLf & "Subject: Send invoice" & vbLf & "Status: Completed" & vbLf & vbLf &
            "EntryID: T2" & vbLf & "Subject: Draft report" & vbLf & "Status: In Progress" & vbLf)
        gDeclartion.ld_StaticStartDate = #12/15/2026 8:00:00 AM#
        gDeclartion.ld_staticEndDate = #12/16/2026#
        gDeclartion.gs_Taskcriteria = "[Status]='Completed'"
    End Sub

    Private Function Count(ByVal table As String) As Integer
        Dim conn As Object = OpenConnection(gDeclartion.AssistantDBConnString.Substring(gDeclartion.AssistantDBConnString.IndexOf("=", 20) + 1))
        Dim rows = GlobalModule.gf_GetDataTable(conn, "SELECT * FROM " & table, 0, 0, 100, True).Rows.Count
        conn.Close()
        Return rows
    End Function

    <Fact>
    Public Sub SyncStoresTheItemsInRangeOnceAndTheMainWindowListsThem()
        NewStore()
        For i As Integer = 1 To 2
            Assert.True(GlobalModule.gp_LoadOutlookAppointmentRecords("Calendar"))
            Assert.True(GlobalModule.gp_LoadOutlookContactsRecords("Contacts"))
            Assert.True(GlobalModule.gp_LoadOutlookTaskRecords("Tasks"))
        Next
        Assert.Equal(2, Count("Appointments"))
        Assert.Equal(2, Count("Contacts"))
        Assert.Equal(1, Count("Tasks"))
        gDeclartion.frm_MainApp = New frmMain
        frmMain.gp_LoadAppointments("")
        Dim view = CType(gDeclartion.frm_MainApp.grdAppointments.DataSource, DataView)
        Assert.Equal(2, view.Count)
        Assert.Equal("A1", view(0)("DataKey"))
        Assert.True(CBool(view(1)("IsInBQ")))
        gDeclartion.frm_MainApp = Nothing
    End Sub

    <Fact>
    Public Sub TaskCriteriaChooseByStatusPriorityPercentAndDueDate()
        NewStore()
        Dim ns = CreateObject("Outlook.Application").GetNamespace("MAPI")
        Dim tasks = ns.GetFolderFromID("Tasks").Items
        Assert.True(GlobalModule.gf_TaskMatchesCriteria(tasks(1), "[Status]='In Progress'"))
        Assert.True(GlobalModule.gf_TaskMatchesCriteria(tasks(0), "[Status]='All'"))
        Assert.False(GlobalModule.gf_TaskMatchesCriteria(tasks(0), "[Priority]='High'"))
        Assert.False(GlobalModule.gf_TaskMatchesCriteria(tasks(0), "[% Complete]='50'"))
        Assert.False(GlobalModule.gf_TaskMatchesCriteria(tasks(0), "[DueDate]>='1/1/2026'"))
    End Sub

    <Fact>
    Public Sub RememberedSettingsAndThePickedFolderServeTheSyncAfterARestart()
        NewStore()
        DeclareRegistry.gp_WritetoReg("Software\BRINOMEX\AS100\Sync", "AppFEID", "")
        Dim picks As Integer = 0
        Dim first As New frmSyncPrompt
        first.Show()
        first.ChkAppointments.Checked = True
        first.CHKCONTACTS.Checked = False
        first.chkTasks.Checked = False
        first.chk_remSyncSettings.Checked = True
        first.chkOutlookFolder.Checked = True
        first.dtp_startDate.Value = #12/15/2026#
        first.dtp_EndDate.Value = #12/16/2026#
        Using d As New Dialogs(fill:=Sub(f)
                                         picks += 1
                                         f.AcceptButton.PerformClick()
                                     End Sub)
            Run(first, "SyncButton_Click", first, EventArgs.Empty)
        End Using
        Dim second As New frmSyncPrompt
        second.Show()
        Assert.True(second.ChkAppointments.Checked)
        Assert.Equal(#12/15/2026#, second.dtp_startDate.Value)
        Assert.Equal(#12/16/2026#, second.dtp_EndDate.Value)
        Using d As New Dialogs(fill:=Sub(f) picks += 1)
            Run(second, "SyncButton_Click", second, EventArgs.Empty)
        End Using
        Assert.Equal(1, picks)
        Assert.Equal(2, Count("Appointments"))
    End Sub

End Class
