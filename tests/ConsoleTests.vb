Imports Infragistics.Win.UltraWinToolbars

''' <summary>003's licence and user management console on a data file made from stubs/company.sql.</summary>
Public Class ConsoleTests

    ''' <summary>
    ''' Each call makes a new data file, so no test sees another's rows. mdlGProc.cnGlobal is
    ''' cleared and the connection string, version, provider and product code are all set before
    ''' Show, so anything the form runs on showing already sees them.
    ''' </summary>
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

    ''' <summary>The cell in column of the row whose keyColumn holds key, made the current cell as a click does.</summary>
    Friend Shared Function ClickCell(ByVal grid As DataGridView, ByVal keyColumn As String, ByVal key As String, ByVal column As String) As DataGridViewCell
        ' First throws if no row's keyColumn value, read through CStr, equals key. Setting
        ' CurrentCell is what a user's click on the cell does.
        grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(keyColumn).Value) = key).Cells(column)
        Return grid.CurrentCell
    End Function

    Friend Shared Sub ClickTool(ByVal f As frmUserManagment, ByVal key As String)
        ' Raises the toolbar handler with the tool that has this key. Run matches TB_ToolClick by
        ' its two arguments.
        Run(f, "TB_ToolClick", f.TB, New ToolClickEventArgs(f.TB.Tools(key)))
    End Sub

    <Fact>
    Public Sub EvaluationSeatsStandAndAKeyAppliedWithUpdateIsRefused()
        ' The Assistant row shows five seats. A made-up key applied with Save must be refused, and
        ' the AS09E licence row must keep an empty key.
        Dim f = OpenConsole()
        Dim cell = ClickCell(f.grdSummary, "Codes", "AS", "License Key")
        Assert.Equal("5", f.grdSummary.ActiveRow.Cells("Users").Value)
        ' BeginEdit(True) opens the editor. The text goes into EditingControl, so the cell's Value
        ' is not committed when Save runs.
        f.grdSummary.BeginEdit(True)
        f.grdSummary.EditingControl.Text = "ABCD-EFGH-IJKL-MNOP"
        ' The Dialogs instance is opened before the tool click, so the refusal box gets answered
        ' and the click can return.
        Using d As New Dialogs
            ClickTool(f, "kSave")
            Assert.True(d.Shown("Invalid Licence Key"))
        End Using
        Assert.Equal("", Scalar("SELECT LicKey FROM BQLicense WHERE ProductCode = 'AS09E'"))
        f.Close()
    End Sub

    <Fact>
    Public Sub TickingAProductAssignsAndUnassignsTheUserWithinTheSeats()
        Dim f = OpenConsole()
        Dim cell = ClickCell(f.grdDetails, "ProductsEmployees", "MJONES", "AS")
        ' OnCellContentClick is the grid's protected raiser of CellContentClick. It is called with
        ' this cell's column and row indexes, as a click on the check box would.
        Dim click = Sub() Run(f.grdDetails, "OnCellContentClick", New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex))
        ' Counts MJONES's WebUsers rows tagged with the product code AS09E in Misc1.
        Dim count = Function() Scalar("SELECT COUNT(*) FROM WebUsers WHERE EmployeeID = 'MJONES' AND Misc1 = 'AS09E'")
        click()
        Assert.Equal(1L, count())
        ' A second click on the cell puts it in edit mode; the tools then set its value.
        f.grdDetails.BeginEdit(True)
        ' In edit mode kUnAssign must both delete the row and clear the check box. kAssign then
        ' must undo both.
        ClickTool(f, "kUnAssign")
        Assert.Equal(0L, count())
        Assert.False(CBool(cell.Value))
        f.grdDetails.BeginEdit(True)
        ClickTool(f, "kAssign")
        Assert.Equal(1L, count())
        Assert.True(CBool(cell.Value))
        ' A third click on the now-ticked cell unassigns MJONES, leaving no WebUsers row for him
        ' at all.
        click()
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM WebUsers WHERE EmployeeID = 'MJONES'"))
        ' Four other users now hold AS09E against the five seats shown in the summary. The test
        ' expects MJONES's click to be refused with the seat count, leaving him unassigned and the
        ' box clear.
        For Each id As String In New String() {"U1", "U2", "U3", "U4"}
            Scalar("INSERT INTO WebUsers (EmployeeID, Misc1) VALUES ('" & id & "', 'AS09E')")
        Next
        Using d As New Dialogs
            click()
            Assert.True(d.Shown("Number of authorized users: 5"))
        End Using
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM WebUsers WHERE EmployeeID = 'MJONES'"))
        Assert.False(CBool(cell.Value))
        f.Close()
    End Sub

    <Fact>
    Public Sub SecurityTemplatePickedInTheUsersGridIsWrittenToTheSecurityTable()
        Dim f = OpenConsole()
        ClickCell(f.grdDetails, "ProductsEmployees", "MJONES", "EmpNSS")
        ' Making the EmpNSS cell current is expected to host the cmbNSS combo inside the details
        ' grid.
        Assert.Same(f.grdDetails, f.cmbNSS.Parent)
        ' The combo is opened, picked and closed as a user does. The asserts right after the close
        ' expect the security row and the employee's EmpNSS to be written by then.
        f.cmbNSS.DroppedDown = True
        f.cmbNSS.SelectedIndex = f.cmbNSS.FindStringExact("Time Entry Only")
        f.cmbNSS.DroppedDown = False
        Dim settings = CStr(Scalar("SELECT Settings FROM SecurityTable WHERE ModuleID = 0 AND EmployeeID = 'MJONES'"))
        ' Only the tail of Settings is compared.
        Assert.EndsWith("|1|1|1|1|0|0|0|0|1|1|1|1|1|1|1|1|1|1|0|0|0|1|0|1|", settings)
        Assert.Equal("Time Entry Only", Scalar("SELECT EmpNSS FROM Employee WHERE EmployeeID = 'MJONES'"))
        f.Close()
    End Sub

    <Fact>
    Public Sub VendorGroupsViewWithoutARangeListsEveryone()
        Dim f = OpenConsole()
        ' The view name is the first vendor/customer label plus " Groups". An empty cmbEmpfrom
        ' means no range.
        f.cmbViewBy.Text = mdlGProc.gs_Vendor_CusLabels(0) & " Groups"
        f.cmbEmpfrom.Text = ""
        Using d As New Dialogs
            ' No message may appear, and all three people must be listed.
            Run(f, "fp_DetailsGrid")
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal(3, f.grdDetails.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub PrintToolShowsAPreview()
        Dim f = OpenConsole()
        Using d As New Dialogs
            ' Dialogs records the preview's title text and closes the preview.
            ClickTool(f, "kPrint")
            Assert.True(d.Shown("User Management Screen View. - Printed on"))
        End Using
        f.Close()
    End Sub

End Class
