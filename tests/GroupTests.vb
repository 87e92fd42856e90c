''' <summary>003's groups: frmGrouping and frmGroupNew on a data file made from stubs/company.sql.</summary>
Public Class GroupTests

    Private Function OpenGroup(ByVal id As String) As frmGrouping
        ' frmGrouping.DefInstance gives the form's default instance, and the grouping type is set
        ' before it is shown. Typing the ID and running AfterCloseUp loads the group as picking it
        ' from the list does.
        Dim path = OpenCompanyFile()
        mdlGProc.cnGlobal = Nothing
        mdlGProc.strConnAC = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path
        mdlGProc.gs_GroupingType = "EMPLOYEE"
        Dim g = frmGrouping.DefInstance
        g.Show()
        g.cmbGroupID.Text = id
        Run(g, "cmbGroupID_AfterCloseUp", g, EventArgs.Empty)
        Return g
    End Function

    Private Function Members(ByVal id As String) As Long
        ' The group ID is joined into the SQL text.
        Return Scalar("SELECT COUNT(*) FROM EmployeeGroupDetail WHERE EGID = '" & id & "'")
    End Function

    <Fact>
    Public Sub MembersAreAddedAndRemovedAndTheGroupRenamed()
        Dim g = OpenGroup("ENG")
        ' ENG starts with one member and two people outside it.
        Assert.Equal(1, g.gridGrouped.Rows.Count)
        Assert.Equal(2, g.gridUnGrouped.Rows.Count)
        ' Tab on the last cell of the last row goes on to Add.
        Dim view As DataGridView = g.gridUnGrouped
        ' Row 1 is the last of the two ungrouped rows, and the column is the last visible one. Tab
        ' from that cell is expected to move focus to cmdAdd.
        view.CurrentCell = view.Rows(1).Cells(view.Columns.Cast(Of DataGridViewColumn)().Last(Function(c) c.Visible).Index)
        Run(g, "gridUnGrouped_KeyDown", view, New KeyEventArgs(Keys.Tab))
        Assert.Same(g.cmdAdd, g.ActiveControl)
        g.gridUnGrouped.Rows(0).Selected = True
        Run(g, "cmdAdd_Click", g, EventArgs.Empty)
        Assert.Equal(2L, Members("ENG"))
        g.gridGrouped.Rows(0).Selected = True
        Run(g, "cmdRemove_Click", g, EventArgs.Empty)
        Assert.Equal(1L, Members("ENG"))
        ' Yes answers Remove All's confirmation. The group must be left with no members.
        Using d As New Dialogs(DialogResult.Yes)
            Run(g, "cmdRemoveAll_Click", g, EventArgs.Empty)
        End Using
        Assert.Equal(0L, Members("ENG"))
        g.txtGroupName.Text = "Engineering"
        Using d As New Dialogs
            ' Run matches by argument count, so cmdUpdate_Click here must be the overload with no
            ' parameters.
            Run(g, "cmdUpdate_Click")
            Assert.True(d.Shown("Data saved successfully"))
        End Using
        Assert.Equal("Engineering", Scalar("SELECT EGName FROM EmployeeGroup WHERE EGID = 'ENG'"))
        g.Close()
    End Sub

    ''' <summary>
    ''' These are shared with FillNewGroup, because the fill callback only receives the form.
    ''' </summary>
    Private groupTyped As String()
    Private closedByOK As Boolean

    ''' <summary>A new group made in frmGroupNew from the groups window; True when its OK closed it.</summary>
    Private Function NewGroup(ByVal g As frmGrouping, ByVal id As String, ByVal name As String, ByVal basedOn As String) As Boolean
        groupTyped = New String() {id, name, basedOn}
        ' Yes answers any question the new-group window asks. FillNewGroup runs once, when that
        ' window shows modally.
        Using d As New Dialogs(DialogResult.Yes, AddressOf FillNewGroup)
            Run(g, "cmdNew_Click")
        End Using
        Return closedByOK
    End Function

    Private Sub FillNewGroup(ByVal f As Form)
        Dim n = CType(f, frmGroupNew)
        n.txtNewID.Text = groupTyped(0)
        n.txtNewName.Text = groupTyped(1)
        ' "Based on" is ticked only when a source group is named.
        n.chkBasedOn.Checked = groupTyped(2) <> ""
        n.cmbGroupBasedon.Text = groupTyped(2)
        Run(n, "cmdOK_Click")
        ' After OK, a hidden window counts as closed by OK. A still-visible one was held open, for
        ' example by a refusal.
        closedByOK = Not n.Visible
    End Sub

    <Fact>
    Public Sub NewGroupAlsoBasedOnAnotherIsListedAndCanBeDeletedButNotAll()
        Dim g = OpenGroup("ENG")
        Assert.True(NewGroup(g, "QA", "Quality", ""))
        Assert.Contains("QA", g.cmbGroupID.Items.Cast(Of String)())
        ' DES is based on ENG, which has one member at this point, so DES must start with one
        ' member.
        Assert.True(NewGroup(g, "DES", "Designers", "ENG"))
        Assert.Equal("Designers", Scalar("SELECT EGName FROM EmployeeGroup WHERE EGID = 'DES'"))
        Assert.Equal(1L, Members("DES"))
        Using d As New Dialogs(DialogResult.Yes)
            ' The first Delete is expected to remove DES, the group made last. The default group
            ' ALL must be refused with a message and kept.
            Run(g, "cmdDelete_Click")
            g.cmbGroupID.Text = "ALL"
            Run(g, "cmdDelete_Click")
            Assert.True(d.Shown("This is the default group, cannot be deleted."))
        End Using
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM EmployeeGroup WHERE EGID = 'DES'"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM EmployeeGroup WHERE EGID = 'ALL'"))
        g.Close()
    End Sub

    <Fact>
    Public Sub MembersAreExportedForExcelAndTheGroupPrinted()
        Dim g = OpenGroup("ENG")
        ' Export writes gridUnGrouped.xls to the temp folder. MJONES is outside ENG and JSMITH is
        ' in it.
        Run(g, "PopUpMenu_ToolClick", g, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(g.PopUpMenu.Tools("Export")))
        Dim text = IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetTempPath(), "gridUnGrouped.xls"))
        Assert.Contains(">MJONES<", text)
        Assert.DoesNotContain(">JSMITH<", text)
        Using d As New Dialogs
            Run(g, "cmdPrint_Click")
            Assert.True(d.Shown("Employee Groups"))
        End Using
        ' With the type switched to VENDOR, the printed title must still contain "Employee
        ' Groups".
        mdlGProc.gs_GroupingType = "VENDOR"
        Using d As New Dialogs
            Run(g, "cmdPrint_Click")
            Assert.True(d.Shown("Employee Groups"))
        End Using
        g.Close()
    End Sub

End Class
