' Manages product licence keys and per-product user seats for the form, and fills the employee and
' group pickers. A licence key edited in the summary grid is first validated by gf_CheckLicensing.
' BQLicense rows are then rewritten, and the cached dtBQLicense is reloaded. Ticking a product
' cell in grdDetails first asks ff_chknumOfUsers whether a seat is free. BQ assignments are then
' stored as the Employee.BQUser flag and other products as WebUsers rows keyed by Misc1, after
' which fp_fillSummaryGrid refreshes the counts. Values placed inside SQL literals pass through
' fp_SqlQuote, and grdSummaryActiveRow, bSetActiveColumn and the first status bar item are form
' state shared across these steps.
Option Strict Off
Option Explicit On

Imports TimeLockRegLic
Imports System.Data.OleDb


Partial Public Class frmUserManagment
    Inherits System.Windows.Forms.Form

    'BQ Universe related declarations
    'in the grid.

    Private Sub cmdUpdateGrdSummary()
        ' Updating the grdSummary implementation.
        Dim lsLicKey As String
        Dim sBQProdVersion As String
        Dim sSql As String
        Dim ls_GotCode As String

        Try
            Cursor.Current = Cursors.WaitCursor
            ' A return of 0 from gf_CheckLicensing is the accepted case. ls_GotCode is passed to
            ' that call and afterwards used as the product code written to BQLicense, so both
            ' branches rely on it.
            If gf_CheckLicensing(s_companyName, grdSummaryActiveRow.Cells("codes").Value & s_prodVersion, CStr(grdSummaryActiveRow.Cells("Products").Value), sProductAppendChar, CStr(grdSummaryActiveRow.Cells("License Key").Value).Trim, ls_GotCode) = 0 Then
                ' BQ keeps one row per flavour letter, so its rows are not deleted. The key and
                ' user count are blanked on the E, P, B and L rows first, and only then written
                ' onto the ls_GotCode row; reversing the order would blank the new key whenever
                ' ls_GotCode is one of those four codes.
                If (grdSummaryActiveRow.Cells("codes").Value = "BQ") Then
                    'Insert the code and the license key into the License table
                    sSql = "Update BQLicense set Lickey='', NumofUsers='' where ProductCode ='" & "BQ" & s_prodVersion & "E';"
                    gf_GenericNonQueryExecute(sSql)

                    sSql = "Update BQLicense set Lickey='', NumofUsers='' where ProductCode ='" & "BQ" & s_prodVersion & "P';"
                    gf_GenericNonQueryExecute(sSql)


                    sSql = "Update BQLicense set Lickey='', NumofUsers='' where ProductCode ='" & "BQ" & s_prodVersion & "B';"
                    gf_GenericNonQueryExecute(sSql)

                    sSql = "Update BQLicense set Lickey='', NumofUsers='' where ProductCode ='" & "BQ" & s_prodVersion & "L';"
                    gf_GenericNonQueryExecute(sSql)

                    ' NumofUsers goes in unquoted as a number here, whereas the INSERT in the
                    ' other branch passes it inside quotes.
                    sSql = "Update BQLicense set LicKey='" & fp_SqlQuote(CStr(grdSummaryActiveRow.Cells("License Key").Value).Trim) & "', NumofUsers=" & gvi_NumOfPaidUsers & " where ProductCode ='" & ls_GotCode & "';"
                    gf_GenericNonQueryExecute(sSql)
                    ' Available is paid seats minus assigned. For example, 10 paid with 3 assigned
                    ' shows 7, and an empty or null Assigned cell counts as 0 through
                    ' ff_NullToZero.
                    grdSummary.Rows(grdSummaryActiveRow.Index).Cells("Available").Value = gvi_NumOfPaidUsers - ff_NullToZero(grdSummary.Rows(grdSummaryActiveRow.Index).Cells("Assigned").Value)
                    ' The flag is cleared on both the saved path and the invalid-key path.
                    bSetActiveColumn = False
                Else
                    ' Other products replace their rows instead. The E, B and P rows built from
                    ' the grid code plus s_prodVersion are deleted, then one row for ls_GotCode is
                    ' inserted, stamped with the current time as LastUpdated.
                    sSql = "Delete from BQLicense where ProductCode ='" & fp_SqlQuote(grdSummaryActiveRow.Cells("codes").Value) & s_prodVersion & "E';"
                    gf_GenericNonQueryExecute(sSql)

                    sSql = "Delete from BQLicense where ProductCode ='" & fp_SqlQuote(grdSummaryActiveRow.Cells("codes").Value) & s_prodVersion & "B';"
                    gf_GenericNonQueryExecute(sSql)

                    sSql = "Delete from BQLicense where ProductCode ='" & fp_SqlQuote(grdSummaryActiveRow.Cells("codes").Value) & s_prodVersion & "P';"
                    gf_GenericNonQueryExecute(sSql)

                    sSql = "INSERT INTO BQLicense (ProductCode, LicKey,NumofUsers,LastUpdated) " _
                    & "VALUES ('" & ls_GotCode & "','" _
                    & fp_SqlQuote(CStr(grdSummaryActiveRow.Cells("License Key").Value).Trim) & "','" _
                    & gvi_NumOfPaidUsers & "','" _
                    & Now.ToString & "');"
                    gf_GenericNonQueryExecute(sSql)
                    'update the grid
                    grdSummary.Rows(grdSummaryActiveRow.Index).Cells("Users").Value = gvi_NumOfPaidUsers
                    grdSummary.Rows(grdSummaryActiveRow.Index).Cells("Available").Value = gvi_NumOfPaidUsers - ff_NullToZero(grdSummary.Rows(grdSummaryActiveRow.Index).Cells("Assigned").Value)
                    bSetActiveColumn = False
                End If

                'update the bqAccess products
                sSql = "Select ProductCode,LicKey,NumofUsers from  BQLicense;"
                ' Reloading dtBQLicense makes later reads of the cached table see the key and user
                ' count just written.
                dtBQLicense = gf_genericQueryExecute(sSql)
                sbfrmMain.Items(0).Text = "Data saved successfully "
                ' Exit Sub inside the Try still runs the Finally block, so the wait cursor is
                ' always reset.
                Exit Sub
            Else

                MessageBox.Show("Invalid Licence Key", "VelroVio", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bSetActiveColumn = False 'reset the flag
                Exit Sub
            End If
        Catch ex As Exception
            ' Any database or conversion error is shown only as its message text, and nothing is
            ' rolled back.
            MessageBox.Show(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Nothing and DBNull become an empty string. Any other value is converted to text with each
    ''' single quote doubled, so it can sit inside a '...' SQL literal; for example, it's becomes
    ''' it''s.
    ''' </summary>
    Private Function fp_SqlQuote(ByVal value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return String.Empty
        End If
        Return CStr(value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Returns a Double. DBNull gives 0.0, and so do "" and Nothing, because CStr(Nothing) compares
    ''' equal to "". Numeric text such as "12" gives 12.0, while text CDbl cannot convert is caught
    ''' and the function then returns Nothing.
    ''' </summary>
    Private Function ff_NullToZero(ByVal ob As Object) As Object
        Try

            If ob Is DBNull.Value Then
                Return 0.0
            End If
            'check for the empty string
            If CStr(ob) = "" Then
                Return 0.0
            Else
                Return CDbl(ob)
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' DBNull and "" come back as String.Empty and anything else as its CStr text. Text that CStr
    ''' cannot produce is caught, and the function then returns Nothing.
    ''' </summary>
    Private Function ff_NullToEmpty(ByVal ob As Object) As Object
        Try

            If ob Is DBNull.Value Then
                Return String.Empty
            End If
            'check for the empty string
            If CStr(ob) = "" Then
                Return String.Empty
            Else
                Return CStr(ob)
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Runs before a checkbox cell in grdDetails changes, whose column key is the product code. The
    ''' cell's Value still holds the state before the click, so False means the employee is being
    ''' assigned and True means removed.
    ''' </summary>
    Private Sub grdDetails_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles grdDetails.BeforeCellUpdate
        Dim lNumOfUsers As Integer
        Dim lNumOfAssignedUsers As Integer
        Dim ls_AppCode As String
        Dim ls_ErrMsg As String
        Dim sql As String
        Dim ls_ProdFlav As String
        Dim Misc1 As String
        Try
            bGrdDetailsActiceCell = False
            If grdDetails.ActiveCell.Value = False Then
                ls_AppCode = grdDetails.ActiveCell.Column.Key
                ' The flavour letter from gp_GetProductFlavorCodes decides which WebUsers rows
                ' ff_chknumOfUsers counts, since it matches Misc1 against code plus s_prodVersion
                ' plus flavour.
                ls_ProdFlav = gp_GetProductFlavorCodes(ls_AppCode)

                ' The assigned count and the seat limit come back ByRef and are reused in the
                ' refusal message below.
                If ff_chknumOfUsers(grdDetails.ActiveCell.Column.Key, lNumOfAssignedUsers, lNumOfUsers, True, ls_ProdFlav) Then
                    'insert the query
                    If grdDetails.ActiveCell.Column.Key = "BQ" Then
                        ' A BQ seat is a flag on the Employee row, -1 when assigned and 0 when
                        ' removed, rather than a WebUsers row.
                        sql = "Update Employee Set BQUser=-1 where EmployeeID='" & fp_SqlQuote(grdDetails.ActiveRow.Cells("ProductsEmployees").Value) & "';"
                        gf_GenericNonQueryExecute(sql)
                        sbfrmMain.Items(0).Text = "User assigned successfully "
                    Else
                        ' Other products store a WebUsers row whose Misc1 is the AppCode from the
                        ' first row of that product's licence table. Removal deletes by the same
                        ' EmployeeID and Misc1 pair.
                        Misc1 = ff_GetLicTable(grdDetails.ActiveCell.Column.Key).Rows(0)("AppCode")
                        sql = "Insert INTO WebUsers (EmployeeID,Misc1) Values ('" & fp_SqlQuote(grdDetails.ActiveRow.Cells("ProductsEmployees").Value) & "','" & fp_SqlQuote(Misc1) & "');"
                        gf_GenericNonQueryExecute(sql)
                        sbfrmMain.Items(0).Text = "User assigned successfully "
                    End If
                    fp_fillSummaryGrid()
                Else
                    ls_ErrMsg = "Number of authorized users: " & lNumOfUsers & Chr(10)
                    'add the number of maximum users and vendors isSub=-1 that are assigned as users
                    ls_ErrMsg = ls_ErrMsg & "Number of " & gs_Employee_CusLabels(0) & " and " & gs_Vendor_CusLabels(0) & " marked as users: " & lNumOfAssignedUsers & Chr(10)
                    ls_ErrMsg = ls_ErrMsg & Chr(10)
                    ls_ErrMsg = ls_ErrMsg & "If you would like to obtain additional user licenses, please " & Chr(10)
                    ls_ErrMsg = ls_ErrMsg & "contact Contoso Ltd. at 555-0100 or via " & Chr(10)
                    ls_ErrMsg = ls_ErrMsg & "email at sales@contoso.example" & Chr(10)
                    MessageBox.Show(ls_ErrMsg, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Cancelling the update keeps the checkbox unticked when no seat is free, so
                    ' the grid still matches the database, which was not changed.
                    e.Cancel = True
                    Exit Sub
                End If


            Else
                If grdDetails.ActiveCell.Column.Key = "BQ" Then
                    sql = "Update Employee Set BQUser=0 where EmployeeID='" & fp_SqlQuote(grdDetails.ActiveRow.Cells("ProductsEmployees").Value) & "';"
                    gf_GenericNonQueryExecute(sql)
                    sbfrmMain.Items(0).Text = "User removed successfully "
                Else
                    Misc1 = ff_GetLicTable(grdDetails.ActiveCell.Column.Key).Rows(0)("AppCode")
                    sql = "Delete From  WebUsers where EmployeeID='" & fp_SqlQuote(grdDetails.ActiveRow.Cells("ProductsEmployees").Value) & "' AND Misc1='" & fp_SqlQuote(Misc1) & "';"
                    gf_GenericNonQueryExecute(sql)
                    sbfrmMain.Items(0).Text = "User removed successfully "
                End If
                fp_fillSummaryGrid()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Counts the seats already used for a product and the allowed total, returns both ByRef, and
    ''' returns True only when at least one more seat is free.
    ''' </summary>
    Private Function ff_chknumOfUsers(ByVal fs_AppCode As String, ByRef iNumOfAssignedUsers As Integer, ByRef iNumOfUsers As Integer, Optional ByVal bCallGetLicTable As Boolean = True, Optional ByVal pProdFlavor As String = "E") As Boolean
        Dim strNumOfUsers As String
        Dim numOfUsersStr As String
        Dim strSQL As String
        Dim obj As Object
        Dim dtWebUsers As DataTable
        Dim dtAssignedUsers As DataTable
        Dim foundrowsWebUsers() As DataRow
        Dim foundrowsAssignedUsers() As DataRow
        Dim dtLicTable As DataTable 'this is set from fs_appCode
        Dim arrColumnNames() As String
        Dim dr() As DataRow
        ' PM and CE count WebUsers rows whose Misc1 equals code plus s_prodVersion plus flavour,
        ' with a default limit of 1. BQ counts Employee rows with BQUser=-1, and any other code
        ' counts WebUsers rows like PM; both of these default to 5. With Option Strict Off, the
        ' numbers convert to strings.
        If fs_AppCode = "PM" Or fs_AppCode = "CE" Then
            dtWebUsers = New DataTable
            strSQL = "select * from WebUsers;"
            dtWebUsers = gf_genericQueryExecute(strSQL)
            foundrowsWebUsers = dtWebUsers.Select("Misc1 = '" & fs_AppCode & s_prodVersion & pProdFlavor & "'")
            iNumOfAssignedUsers = foundrowsWebUsers.Length
            numOfUsersStr = 1
        ElseIf fs_AppCode = "BQ" Then
            strSQL = "SELECT COUNT(*) from Employee where BQUser=-1;"

            obj = gf_ExecuteQueryScalar(strSQL, Nothing)
            If Not obj Is Nothing Then
                iNumOfAssignedUsers = obj
            Else
                iNumOfAssignedUsers = 0
            End If
            numOfUsersStr = 5
        Else
            dtAssignedUsers = New DataTable
            strSQL = "SELECT * FROM WebUsers;"
            dtAssignedUsers = gf_genericQueryExecute(strSQL)
            foundrowsAssignedUsers = dtAssignedUsers.Select("Misc1 = '" & fs_AppCode & s_prodVersion & pProdFlavor & "'")
            iNumOfAssignedUsers = foundrowsAssignedUsers.Length
            numOfUsersStr = 5
        End If

        ' The licence table's NumofUsers replaces the default limit. If it is empty, the default
        ' survives only in eval mode; outside eval mode the limit becomes "" and therefore 0.
        If bCallGetLicTable Then
            strNumOfUsers = ff_GetLicTable(fs_AppCode).Rows(0)("NumofUsers")


            If strNumOfUsers = "" Then
                'test whether in eval mode or not
                ' it should be in eval mode 
                If fp_checkEval(fs_AppCode) Then
                    'no need to block the access of the product if the lickey is not entered
                    'in eval mode
                Else
                    numOfUsersStr = strNumOfUsers
                End If
            Else
                numOfUsersStr = strNumOfUsers
            End If
        End If


        If numOfUsersStr = "" Then
            iNumOfUsers = 0
        Else
            iNumOfUsers = numOfUsersStr
        End If
        ' A free seat needs limit minus 1 to be at least the assigned count. With a limit of 5, 4
        ' assigned gives 4 >= 4 and passes, while 5 assigned gives 4 >= 5 and fails; a limit of 0
        ' always fails, because the counts are never negative.
        If iNumOfUsers - 1 >= iNumOfAssignedUsers Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Applies the same seat test as ff_chknumOfUsers but without reading the licence table. The
    ''' limit is 5 for BQ or 1 for other codes only in eval mode and 0 otherwise, so outside eval
    ''' mode it returns False.
    ''' </summary>
    Private Function ff_chknumOfAssignedUsers(ByVal fs_AppCode As String, ByRef iNumOfAssignedUsers As Integer, ByRef iNumOfUsers As Integer, ByVal pProdFlavor As String) As Boolean
        Dim strSQL As String
        Dim numOfUsersStr As String = ""
        Dim obj As Object

        Dim dtAssignedUsers As DataTable
        Dim foundrowsAssignedUsers() As DataRow

        If fs_AppCode = "BQ" Then
            ' Counting BQUser under the BQUser=-1 filter gives the same total as COUNT(*), because
            ' every row that passes the filter has a non-null BQUser.
            strSQL = "select count(BQUser) from Employee where BQUser=-1;"
            obj = gf_ExecuteQueryScalar(strSQL, Nothing)
            If Not obj Is Nothing Then
                iNumOfAssignedUsers = obj
            Else
                iNumOfAssignedUsers = 0
            End If
            If fp_checkEval(fs_AppCode) Then

                numOfUsersStr = 5
            End If

        Else
            dtAssignedUsers = New DataTable
            strSQL = "select * from WebUsers;"

            dtAssignedUsers = gf_genericQueryExecute(strSQL)
            foundrowsAssignedUsers = dtAssignedUsers.Select("Misc1 = '" & fs_AppCode & s_prodVersion & pProdFlavor & "'")
            iNumOfAssignedUsers = foundrowsAssignedUsers.Length
            If fp_checkEval(fs_AppCode) Then

                numOfUsersStr = 1
            End If

        End If


        If numOfUsersStr = "" Then
            iNumOfUsers = 0
        Else
            iNumOfUsers = numOfUsersStr
        End If

        If iNumOfUsers - 1 >= iNumOfAssignedUsers Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Opens frmGroupNew modally, owned by this form. Show raises its load before it is hidden and
    ''' positioned. dialogTop is this form's vertical middle, and dialogLeft centres the dialog
    ''' horizontally: for example, Left 100, Width 800 and dialog Width 400 give 100 + 400 - 200 =
    ''' 300.
    ''' </summary>
    Private Sub cmdnew()
        Cursor.Current = Cursors.WaitCursor
        frmGroupNew.DefInstance.Show()
        Cursor.Current = Cursors.Default


        With frmGroupNew.DefInstance
            .Visible = False
            .dialogTop = Me.Top + Me.Height / 2
            .dialogLeft = Me.Left + Me.Width / 2 - .Width / 2
        End With

        frmGroupNew.DefInstance.ShowDialog(Me)
    End Sub
    Private Sub cmbEmp_Click(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub
    Private Sub tbrC_AfterToolCloseup(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolDropdownEventArgs)

    End Sub

    ''' <summary>
    ''' Fills the from and to pickers according to the cmbViewBy text. The case texts are built from
    ''' the custom employee and vendor labels, so they only match items built from the same strings.
    ''' </summary>
    Private Sub ff_fillCombos()
        Dim ds, dt As DataTable
        Dim dr As DataRow
        Dim strAll As String
        Dim strViewBy As String
        Dim sqlQuery As String
        Dim ls_extraQuery As String
        Try
            ds = New DataTable
            dt = New DataTable
            strViewBy = cmbViewBy.Text
            Select Case strViewBy
                ' isSub=0 selects employees and isSub=-1 vendors. The two group views read
                ' EmployeeGroup split by IsVendorGroup.
                Case "All " & gs_Employee_CusLabels(0) & "s and " & gs_Vendor_CusLabels(0) & "s"
                    sqlQuery = "SELECT EmployeeID,EmpLName,EmpFName, EmpMI FROM Employee ORDER BY EmployeeID;"
                    strAll = "All " & gs_Employee_CusLabels(0) & "s and " & gs_Vendor_CusLabels(0) & "s"
                Case gs_Employee_CusLabels(0) & "s Only"
                    sqlQuery = "SELECT EmployeeID,EmpLName,EmpFName, EmpMI FROM Employee WHERE isSub=0 ORDER BY EmployeeID;"
                    strAll = "All " & gs_Employee_CusLabels(0) & "s"
                Case gs_Vendor_CusLabels(0) & "s Only"
                    sqlQuery = "SELECT EmployeeID,EmpLName,EmpFName, EmpMI FROM Employee WHERE isSub=-1 ORDER BY EmployeeID;"
                    strAll = "All " & gs_Vendor_CusLabels(0) & "s"
                Case gs_Employee_CusLabels(0) & " Groups"
                    sqlQuery = "SELECT   EGID ,EGName  FROM EmployeeGroup  WHERE IsVendorGroup=0 ORDER BY EGID;"
                    strAll = "All " & gs_Employee_CusLabels(0) & " Groups"
                Case gs_Vendor_CusLabels(0) & " Groups"
                    sqlQuery = "SELECT   EGID ,EGName  FROM EmployeeGroup  WHERE IsVendorGroup=-1 ORDER BY EGID;"

                    strAll = "All " & gs_Vendor_CusLabels(0) & " Groups"
                ' Lists employees flagged as BQ users together with those holding any WebUsers
                ' row, with UNION dropping duplicates. The query text is also kept in
                ' strAssignedEmpQueries.
                Case ("All assigned " & gs_Employee_CusLabels(0) & "s and " & gs_Vendor_CusLabels(0) & "s")
                    sqlQuery = " Select  Employee.EmployeeID, Employee.EmpLName,  Employee.EmpFName,  Employee.EmpMI FROM Employee " _
                                & " where  Employee.BQUser=-1 " _
                                & " UNION (SELECT DISTINCT Employee.EmployeeID,  Employee.EmpLName, Employee.EmpFName, Employee.EmpMI " _
                                & " FROM Employee RIGHT JOIN WebUsers ON Employee.EmployeeID  = WebUsers.EmployeeID)" _
                                & "ORDER BY EmployeeID;"
                    strAssignedEmpQueries = sqlQuery
                    strAll = "All assigned " & gs_Employee_CusLabels(0) & "s and " & gs_Vendor_CusLabels(0) & "s"
                ' This case leaves strAll unset, so the caption row gets no label text.
                Case Else
                    sqlQuery = "SELECT EmployeeID,EmpLName,EmpFName, EmpMI " _
                            & " FROM Employee;"
            End Select

            ' A caption row holding strAll in the first column is inserted at index 0, so real
            ' records start at index 1.
            ds = gf_genericQueryExecute(sqlQuery)
            dr = ds.NewRow
            dr.Item(0) = strAll
            ds.Rows.InsertAt(dr, 0)

            If Not ds Is Nothing Then
                With cmbEmpfrom
                    .DataSource = ds
                    ' Both pickers share one table. The from picker selects the first real record
                    ' and the to picker the last, falling back to the first real record if
                    ' selecting the last throws.
                    If .Rows.Count > 1 Then
                        .Rows(1).Selected = True
                    End If
                End With

                With cmbTo
                    .DataSource = ds
                    If .Rows.Count > 1 Then
                        Try
                            .Rows(.Rows.Count - 1).Selected = True
                        Catch ex As Exception
                            .Rows(1).Selected = True
                        End Try
                    End If
                End With
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns every assigned user across products: employees with WebUsers rows plus BQ users.
    ''' Because of the RIGHT JOIN, a WebUsers row with no matching Employee comes back as a row of
    ''' nulls.
    ''' </summary>
    Private Function fp_getAllAssignedUserinCombo() As DataTable
        Dim strSQL As String
        Dim dtAssignedUsers As DataTable
        Dim foundrowsAssignedUsers() As DataRow
        Dim da As OleDbDataAdapter
        strSQL = "SELECT DISTINCT Employee.EmployeeID, " _
                & "Employee.EmpLName, " _
                & "Employee.EmpMI, " _
                & "Employee.EmpFName  FROM Employee RIGHT JOIN WebUsers ON Employee.EmployeeID " _
                & "= WebUsers.EmployeeID;"

        dtAssignedUsers = gf_genericQueryExecute(strSQL)


        ' This query selects the same four column names as the first, so Fill adds its rows under
        ' the existing columns instead of creating new ones.
        strSQL = "SELECT Employee.EmployeeID, Employee.EmpLName, Employee.EmpMI, " _
            & "Employee.EmpFName  FROM(Employee) WHERE (((Employee.BQUser)=-1));"

        ' Fill appends the BQ users to the web users already loaded. An employee who is in both
        ' is listed once, because the distinct rows are taken below.
        da = New OleDbDataAdapter(strSQL, cnGlobal)

        da.Fill(dtAssignedUsers)

        Try
            ' If ToTable throws, the merged table is returned with its duplicates still in it.
            dtAssignedUsers = dtAssignedUsers.DefaultView.ToTable(True)
        Catch ex As Exception

        End Try

        Return dtAssignedUsers


    End Function
    ''' <summary>
    ''' Styles the from picker and sets header captions by the cmbViewBy index. Indexes 0 to 2
    ''' caption the employee columns and 3 and 4 the group columns, while any other index gets no
    ''' caption change.
    ''' </summary>
    Private Sub cmbEmpfrom_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbEmpfrom.InitializeLayout
        Cursor.Current = Cursors.WaitCursor
        Try
            gp_SetGridlayout(e)
            gp_SetColorScheme(sender, False, False, True, True, 10, 0)
            gp_SetFirstRowStyle(CType(sender, Infragistics.Win.UltraWinGrid.UltraCombo))

            Select Case cmbViewBy.SelectedRow.Index
                Case 0
                    e.Layout.Bands(0).Columns("EmployeeID").Header.Caption = "ID"
                    e.Layout.Bands(0).Columns("EmpLName").Header.Caption = "Last Name"
                    e.Layout.Bands(0).Columns("EmpFName").Header.Caption = "First Name"
                    e.Layout.Bands(0).Columns("EmpMI").Header.Caption = "MI"

                Case 1
                    e.Layout.Bands(0).Columns("EmployeeID").Header.Caption = "ID"
                    e.Layout.Bands(0).Columns("EmpLName").Header.Caption = "Last Name"
                    e.Layout.Bands(0).Columns("EmpFName").Header.Caption = "First Name"
                    e.Layout.Bands(0).Columns("EmpMI").Header.Caption = "MI"
                Case 2
                    e.Layout.Bands(0).Columns("EmployeeID").Header.Caption = "ID"
                    e.Layout.Bands(0).Columns("EmpLName").Header.Caption = "Last Name"
                    e.Layout.Bands(0).Columns("EmpFName").Header.Caption = "First Name"
                    e.Layout.Bands(0).Columns("EmpMI").Header.Caption = "MI"
                Case 3
                    e.Layout.Bands(0).Columns("EGID").Header.Caption = "Group ID"
                    e.Layout.Bands(0).Columns("EGName").Header.Caption = "Group Name"
                Case 4
                    e.Layout.Bands(0).Columns("EGID").Header.Caption = "Group ID"
                    e.Layout.Bands(0).Columns("EGName").Header.Caption = "Group Name"
            End Select
            ' The first column is widened to the picker's full width.
            cmbEmpfrom.DisplayLayout.Bands(0).Columns(0).Width = cmbEmpfrom.Width
        Catch ex As Exception

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

End Class
