''' <summary>The Outlook sync from its window into AssistantDB, and the main window's list.</summary>
Public Class SyncTests

    ''' <summary>
    ''' Holds the index of the next folder to pick, and ends as the number of folder prompts
    ''' answered.
    ''' </summary>
    Private picks As Integer

    ''' <summary>Picks the folders in the order the window asks for them, which is their order in the list.</summary>
    Private Sub PickNextFolder(ByVal f As Form)
        ' The prompt must have exactly one ListBox. Its AcceptButton confirms the pick.
        f.Controls.OfType(Of ListBox)().Single().SelectedIndex = picks
        picks += 1
        f.AcceptButton.PerformClick()
    End Sub

    Private Function Count(ByVal table As String) As Integer
        ' The OleDbConnection type is looked up by name in the program's assembly and used
        ' late-bound on AssistantDB.
        Dim conn As Object = Activator.CreateInstance(GetType(GlobalModule).Assembly.GetType("System.Data.OleDb.OleDbConnection"), AssistantDBConnString)
        conn.Open()
        Dim rows = GlobalModule.gf_GetDataTable(conn, "SELECT * FROM " & table, 0, 0, 100, True).Rows.Count
        conn.Close()
        Return rows
    End Function

    ''' <summary>The first sync picks the folders; the second, after a restart, asks for none and stores nothing twice.</summary>
    <Fact>
    Public Sub SyncStoresTheItemsInRangeOnceRemembersItsSettingsAndTheMainWindowListsThem()
        ' A1 and A2 fall in the range and A3 does not, and A2 is already marked ISInBQ. There are
        ' two contacts, and one task out of two is Completed.
        NewOutlookStore("EntryID: A1" & vbLf & "Subject: Design review" & vbLf & "Start: 2026-12-15 09:00" & vbLf & "End: 2026-12-15 10:30" & vbLf & vbLf &
            "EntryID: A2" & vbLf & "Subject: Client call" & vbLf & "Start: 2026-12-16 14:00" & vbLf & "End: 2026-12-16 15:00" & vbLf & "ISInBQ: Yes" & vbLf & vbLf &
            "EntryID: A3" & vbLf & "Subject: Old meeting" & vbLf & "Start: 2026-10-01 09:00" & vbLf & "End: 2026-10-01 10:00" & vbLf,
            "EntryID: C1" & vbLf & "FullName: Ann Lee" & vbLf & vbLf & "EntryID: C2" & vbLf & "FullName: Bob Ray" & vbLf,
            "EntryID: T1" & vbLf & "Subject: Send invoice" & vbLf & "Status: Completed" & vbLf & vbLf &
            "EntryID: T2" & vbLf & "Subject: Draft report" & vbLf & "Status: In Progress" & vbLf)
        ' The stored folder IDs are emptied, so the first sync has to ask for all three folders.
        For Each name As String In New String() {"AppFEID", "ContFEID", "TaskFEID"}
            DeclareRegistry.gp_WritetoReg("Software\BRINOMEX\AS100\Sync", name, "")
        Next
        frm_MainApp = New frmMain
        picks = 0
        Dim first As New frmSyncPrompt
        first.Show()
        first.ChkAppointments.Checked = True
        first.CHKCONTACTS.Checked = True
        first.chkTasks.Checked = True
        ' The status filter on Completed is why only one task is expected.
        first.RB_status.Checked = True
        first.cmbStatus.Text = "Completed"
        ' Remember is ticked so the second window opens with these settings, which the asserts
        ' below check.
        first.chk_remSyncSettings.Checked = True
        first.chkOutlookFolder.Checked = True
        first.dtp_startDate.Value = #12/15/2026#
        first.dtp_EndDate.Value = #12/16/2026#
        Using d As New Dialogs(fill:=AddressOf PickNextFolder)
            Run(first, "SyncButton_Click", first, EventArgs.Empty)
        End Using
        Dim second As New frmSyncPrompt
        second.Show()
        Assert.True(second.ChkAppointments.Checked)
        Assert.Equal(#12/15/2026#, second.dtp_startDate.Value)
        Assert.Equal(#12/16/2026#, second.dtp_EndDate.Value)
        Using d As New Dialogs(fill:=AddressOf PickNextFolder)
            Run(second, "SyncButton_Click", second, EventArgs.Empty)
        End Using
        ' Three picks in total: three from the first sync and none from the second.
        Assert.Equal(3, picks)
        ' After two syncs the counts are still 2, 2 and 1, so nothing was stored twice.
        Assert.Equal(2, Count("Appointments"))
        Assert.Equal(2, Count("Contacts"))
        Assert.Equal(1, Count("Tasks"))
        ' The main window's list must show the two appointments in range, A1 first. The second is
        ' already marked as sent.
        Dim view = CType(frm_MainApp.grdAppointments.DataSource, DataView)
        Assert.Equal(2, view.Count)
        Assert.Equal("A1", view(0)("DataKey"))
        Assert.True(CBool(view(1)("IsInBQ")))
        frm_MainApp = Nothing
    End Sub

End Class
