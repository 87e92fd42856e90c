' Fills the project, activity and employee drop-down grids of the appointment dialog from OLE DB
' queries, and reloads a tab-separated hot list file into module arrays. The two control-list
' functions turn ControlID rows into a ready WHERE clause, which FillWithEmployeecontrol splices
' into its activity and project queries. FillCombos loads the unrestricted lists and hands off to
' FillWithProjectcontrol when a project is already entered. All three lists live as tables in the
' shared DataSet f_dsCombos, and every load clears its table before filling so a refill does not
' add to the old rows. The check-box handlers switch between the restricted and full lists and
' show or hide the entry controls.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmappointmentdialog
	Inherits System.Windows.Forms.Form
	'LOCAL VARIABLES
	
    Private Sub chkProjControl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProjControl.CheckedChanged
        ' When checked, the project combo's close-up handler is run with no sender or arguments
        ' for the current project; when unchecked, FillCombos reloads the lists without control
        ' restrictions.
        If Me.chkProjControl.CheckState = CheckState.Checked Then
            Me.cmbProject_AfterCloseUp(Nothing, Nothing)
        Else
            FillCombos()
        End If

        ' Rebinding loses the grid selection, so the row whose first cell matches the combo text
        ' is reselected, ignoring case (text "p100" matches cell "P100"); only the first match is
        ' taken.
        For Each _row As UltraGridRow In Me.cmbProject.Rows.GetRowEnumerator(GridRowType.DataRow, Nothing, Nothing)
            If _row.Cells(0).Text.ToUpper = Me.cmbProject.Text.ToUpper Then
                _row.Activated = True
                _row.Selected = True
                Exit For
            End If
        Next

        ' Same reselection for the employee grid; if no row matches, no row is activated.
        For Each _row As UltraGridRow In Me.cmbEmployee.Rows.GetRowEnumerator(GridRowType.DataRow, Nothing, Nothing)
            If _row.Cells(0).Text.ToUpper = Me.cmbEmployee.Text.ToUpper Then
                _row.Activated = True
                _row.Selected = True
                Exit For
            End If
        Next

        For Each _row As UltraGridRow In Me.cmbActivity.Rows.GetRowEnumerator(GridRowType.DataRow, Nothing, Nothing)
            If _row.Cells(0).Text.ToUpper = Me.cmbActivity.Text.ToUpper Then
                _row.Activated = True
                _row.Selected = True
                Exit For
            End If
        Next

        ' These are by-value parameters, so clearing them touches only this handler's copies.
        sender = Nothing
        e = Nothing
    End Sub
    ''' <summary>
    ''' Captions use the first entry of each custom-label array, so if gs_Project_CusLabels(0) is
    ''' "Job" the label reads "Job ID:" and the check box "Apply Job Control".
    ''' </summary>
    Private Sub gp_FillCustomLabels()
        Me.lblProject.Text = gDeclartion.gs_Project_CusLabels(0) & " ID:"
        Me.lblActivity.Text = gDeclartion.gs_ActivityCode_CusLabels(0) & " ID:"
        Me.lblEmployee.Text = gDeclartion.gs_Employee_CusLabels(0) & " ID:"
        Me.chkProjControl.Text = "Apply " & gDeclartion.gs_Project_CusLabels(0) & " Control"
        Me.chkEmpControl.Text = "Skip " & gDeclartion.gs_Employee_CusLabels(0) & " Control"

    End Sub
    ''' <summary>
    ''' Loads HotList.dat from the executable's folder into aProjectID, aActivityID, aEmployeeID,
    ''' aSubject and aLocation, filling them from index 0 upward.
    ''' </summary>
    Private Sub LoadMemData()
        Dim eFileName As String
        Dim projPath As String
        Dim mySR As System.IO.StreamReader
        Dim i As Integer
        Dim y As Integer
        Dim x As String
        Dim mySW As System.IO.StreamWriter
        Dim iData() As String
        Try
            'WRITE EL ESPACIO RESERVADO        
            projPath = System.Windows.Forms.Application.ExecutablePath
            ' Cuts the path at its last slash or backslash to keep only the folder, e.g.
            ' "C:\App\x.exe" becomes "C:\App".
            projPath = projPath.Substring(0, projPath.LastIndexOfAny("\/".ToCharArray))
            eFileName = projPath & "\HotList.dat"


            ' Opening in append mode and closing at once creates an empty file when none exists,
            ' so the reader below can open it; existing contents are left as they are.
            mySW = New IO.StreamWriter(eFileName, True, System.Text.Encoding.Default)
            mySW.Close()


            mySR = New System.IO.StreamReader(eFileName, System.Text.Encoding.Default)
            x = mySR.ReadToEnd()

            ' An empty or whitespace-only file leaves the arrays untouched and returns.
            If x.Trim <> "" Then
                iData = Split(x, vbTab)

            Else
                mySR.Close()
                Exit Sub
            End If


            mySR.Close()
            y = 0
            ' Records are nine tab-separated fields; only fields 1 to 5 of each record are read.
            ' The second record starts at i = 9, so its project ID is iData(10).
            For i = 0 To UBound(iData) Step 9
                ' If the text ends with a tab, Split yields one extra empty element: two full
                ' records give 19 elements, UBound 18, and the loop stops when i reaches 18.
                If i = UBound(iData) Then
                    Exit For
                End If
                aProjectID(y) = iData(i + 1).Trim & ""
                aActivityID(y) = iData(i + 2).Trim & ""
                aEmployeeID(y) = iData(i + 3).Trim & ""
                aSubject(y) = iData(i + 4).Trim & ""
                aLocation(y) = iData(i + 5).Trim & ""
                y += 1

                ' The record starting at index 1800 is the last one stored, so at most 201 records
                ' are loaded (y ends at 201).
                If i > 1799 Then Exit For

            Next
        Catch ex As Exception
            ' Errors whose message contains "Index was out", such as a short last record or
            ' running past the array size, are dropped silently; any other error is shown in a
            ' message box.
            If ex.Message.IndexOf("Index was out") = -1 Then
                MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            eFileName = Nothing
            mySW = Nothing
            mySR = Nothing
            projPath = Nothing
            x = Nothing
            iData = Nothing
            i = Nothing
            y = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Unchecking hides the three combos, the add button, their labels and the duration field;
    ''' checking calls fp_duration_calc(False, True) first and then shows them again.
    ''' </summary>
    Private Sub chksendtoBQ_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chksendtoBQ.CheckedChanged
        If chksendtoBQ.CheckState = CheckState.Unchecked Then
            cmbEmployee.Visible = False
            cmbProject.Visible = False
            cmbActivity.Visible = False
            cmdadd.Visible = False

            Me.lblActivity.Visible = False
            Me.lblEmployee.Visible = False
            Me.lblProject.Visible = False
            lblduration.Visible = False
            txtduration.Visible = False
        Else
            fp_duration_calc(False, True)

            cmbEmployee.Visible = True
            cmbProject.Visible = True
            cmbActivity.Visible = True
            cmdadd.Visible = True

            Me.lblActivity.Visible = True
            Me.lblEmployee.Visible = True
            Me.lblProject.Visible = True
            txtduration.Visible = True
            lblduration.Visible = True
        End If
        e = Nothing
        sender = Nothing
    End Sub
    ''' <summary>
    ''' Returns a WHERE clause listing the control IDs held for an employee and control type, or ""
    ''' when there are none. Rows "A1" and "O'B" with type 2 give " WHERE ActivityID
    ''' IN('A1','O''B')"; a type other than 1, 2 or 3 returns the bare quoted list.
    ''' </summary>
    Public Function gf_GetEmployeeCtrlItems(ByVal CtrlType As Short, ByVal EmpID As String) As String
        ' use with    ' 1=Project,3=Expense
        On Error GoTo L1
        Dim sqlstring As String = ""
        ' Called before the command below uses cnGlobal.
        gp_cnGlobal(True)

        Dim xcmd As OleDb.OleDbCommand
        Dim xRead As OleDb.OleDbDataReader
        ' The OLE DB provider binds ? markers by position, so the single EmpID value fills the
        ' only marker.
        sqlstring = "SELECT ControlID FROM EmployeeControl WHERE ControlType= " & CtrlType & " AND EmployeeID=?"
        xcmd = New OleDb.OleDbCommand(sqlstring, cnGlobal)
        xcmd.Parameters.AddWithValue("EmployeeID", EmpID & "")
        xRead = xcmd.ExecuteReader

        sqlstring = ""
        While xRead.Read
            If xRead("ControlID") & "" <> "" Then
                ' Null or blank IDs are skipped (null & "" is ""), and embedded quotes are doubled
                ' so each ID stays one SQL literal.
                sqlstring += "'" & (xRead("ControlID") & "").Replace("'", "''") + "',"
            End If
        End While

        If sqlstring.Trim <> "" Then
            ' Drops the trailing comma left after the last ID.
            sqlstring = Microsoft.VisualBasic.Left(sqlstring, sqlstring.Length - 1)
            Select Case CtrlType

                Case 1 'PROJECT
                    sqlstring = " WHERE ProjectID IN(" & sqlstring & ")"
                Case 2 'ACTIVITY
                    sqlstring = " WHERE ActivityID IN(" & sqlstring & ")"
                Case 3 'EXPENSES
                    sqlstring = " WHERE ExpID IN(" & sqlstring & ")"
            End Select
        End If
        xcmd.Dispose()
        xRead.Close()
        xcmd = Nothing

        xRead = Nothing
        Return sqlstring

' On an error the reader is closed if it was opened, and the unassigned function name is returned,
' which is Nothing; callers test it with Trim(...) <> "", which treats Nothing as empty.
L1:
        If xRead IsNot Nothing AndAlso Not xRead.IsClosed Then xRead.Close()
        xcmd = Nothing
        Return gf_GetEmployeeCtrlItems

    End Function
    ''' <summary>
    ''' Project counterpart of gf_GetEmployeeCtrlItems: reads ProjectControl for one project, where
    ''' type 1 filters EmployeeID. An exception is caught silently and the function then returns
    ''' Nothing.
    ''' </summary>
    Private Function gf_GetProjectCtrlItems(ByVal CtrlType As Short, ByVal ProjID As String) As String
        Dim sqlstring As String = ""

        Dim xRead As OleDb.OleDbDataReader
        Dim xcmd As OleDb.OleDbCommand
        Try
            gp_cnGlobal(True)

            sqlstring = "SELECT ControlID FROM ProjectControl WHERE ControlType= " & CtrlType & " AND ProjectID=?"
            xcmd = New OleDb.OleDbCommand(sqlstring, cnGlobal)
            xcmd.Parameters.AddWithValue("ProjectID", ProjID & "")
            xRead = xcmd.ExecuteReader

            sqlstring = ""
            While xRead.Read
                If xRead("ControlID") & "" <> "" Then
                    sqlstring += "'" & (xRead("ControlID") & "").Replace("'", "''") + "',"
                End If
            End While

            If sqlstring.Trim <> "" Then
                sqlstring = Microsoft.VisualBasic.Left(sqlstring, sqlstring.Length - 1)
                Select Case CtrlType

                    Case 1 'EMPLOYEE
                        sqlstring = " WHERE EmployeeID IN(" & sqlstring & ")"
                    Case 2 'ACTIVITY
                        sqlstring = " WHERE ActivityID IN(" & sqlstring & ")"
                    Case 3 'EXPENSES
                        sqlstring = " WHERE ExpID IN(" & sqlstring & ")"
                End Select

            End If
            xcmd.Dispose()
            xRead.Close()

            Return sqlstring
        Catch ex As Exception

        Finally
            If Not xRead.IsClosed Then xRead.Close()
            xcmd = Nothing
            xRead = Nothing
            ' Return has already taken its value, so clearing sqlstring here does not change what
            ' the caller receives.
            sqlstring = Nothing

        End Try

    End Function
    ''' <summary>
    ''' Reloads the activity, project and employee lists limited by the logged-in user's control
    ''' lists and by fiUDRIUrTEs, in that order, each into its own table of f_dsCombos.
    ''' </summary>
    Private Sub FillWithEmployeecontrol()
        Dim sqlstring As String
        Dim da2 As OleDb.OleDbDataAdapter
        Dim dr As DataRow


        Dim dacommand As New OleDb.OleDbCommand
        Try

            fs_Select(1) = "SELECT ActivityID, ActivityDescription, Billable As ActivityBillable "
            fs_From(1) = "FROM Activity "
            fs_Where(1) = "WHERE isInActive = 0 or isInActive Is NULL AND EmployeeID='" & gf_CleanString(gs_loggedUser) & "'"


            fs_Select(2) = "SELECT ProjectID, ProjectName, ClientID, AutoApproveTE "
            fs_From(2) = "FROM Project "

            da2 = New OleDb.OleDbDataAdapter
            With dacommand
                .CommandType = CommandType.Text
                .Connection = cnGlobal

            End With

            ' A type-2 control list replaces the whole activity WHERE clause, so when one exists
            ' it decides the rows by itself.
            sqlstring = gf_GetEmployeeCtrlItems(2, gf_CleanString(gs_loggedUser))

            If Trim(sqlstring) <> "" Then
                fs_Where(1) = sqlstring

                sqlstring = fs_Select(1) + fs_From(1) + fs_Where(1) & fs_Orderby(1) & ";"
            Else
                ' Without a control list, fs_WhereB(1) takes the place of the inactive filter when
                ' it holds text.
                fs_Where(1) = " WHERE isInActive = 0 or isInActive Is NULL "
                If fs_WhereB(1) & "".Trim <> "" Then

                    sqlstring = fs_Select(1) + fs_From(1) & " WHERE " & fs_WhereB(1) & fs_Orderby(1) & ";"
                Else
                    sqlstring = fs_Select(1) + fs_From(1) + fs_Where(1) + fs_Orderby(1) + ";"
                End If

            End If

            If Not f_dsCombos.Tables("Activity") Is Nothing Then
                f_dsCombos.Tables("Activity").Clear()
            End If
            ' An adapter built from a connection string opens its own connection for Fill and
            ' closes it again, apart from cnGlobal.
            da2 = New OleDb.OleDbDataAdapter(sqlstring, gs_ConnectString)

            da2.Fill(f_dsCombos, "Activity")
            dvActivity = New DataView(f_dsCombos.Tables("Activity"), DEFAULT_FILTERActivity, DEFAULT_SORTActivity, DataViewRowState.OriginalRows)


            da2 = Nothing

            ' Clearing DataSource before assigning the same table object again makes the combo
            ' rebind to the refilled rows.
            cmbActivity.DataSource = Nothing
            cmbActivity.DataSource = f_dsCombos.Tables("Activity")
            '****************************************************************************

            Dim da As OleDb.OleDbDataAdapter

            ' With -1 the project list follows the user's type-1 control list, else fs_WhereB(2),
            ' else status alone; any other value loads only the project whose ID is in
            ' cmbProject's text.
            If fiUDRIUrTEs = -1 Then ' if BQuser is a Users

                sqlstring = ""
                sqlstring = gf_GetEmployeeCtrlItems(1, gf_CleanString(gs_loggedUser))
                If Trim(sqlstring) <> "" Then

                    ' The control clause already begins with WHERE, so the status test is joined
                    ' to it with AND.
                    fs_Where(2) = sqlstring & " AND (ProjectStatus='Active' or ProjectStatus is Null)"

                    sqlstring = fs_Select(2) + fs_From(2) + fs_Where(2) & fs_Orderby(2) & ";"
                Else
                    'Reset Where 
                    fs_Where(2) = ""
                    If Trim(fs_WhereB(2)) <> "" Then

                        sqlstring = fs_Select(2) + fs_From(2) & " WHERE " & fs_WhereB(2) & " AND (ProjectStatus='Active' or ProjectStatus is null) " & fs_Orderby(2)

                    Else
                        sqlstring = fs_Select(2) + fs_From(2) & " WHERE (ProjectStatus='Active' or ProjectStatus is null);"
                    End If
                End If

            Else
                sqlstring = fs_Select(2) + fs_From(2) & " WHERE (ProjectStatus='Active' or ProjectStatus is null)  AND ProjectID=?"

            End If
            If Not f_dsCombos.Tables("Project") Is Nothing Then
                f_dsCombos.Tables("Project").Clear()
            End If
            da = New OleDb.OleDbDataAdapter(sqlstring, gs_ConnectString)
            ' Only the non -1 query has a ? marker, so the parameter is added only in that case.
            If fiUDRIUrTEs <> -1 Then
                da.SelectCommand.Parameters.AddWithValue("ProjectID", cmbProject.Text.Trim)
            End If

            da.Fill(f_dsCombos, "Project")
            dvProject = New DataView(f_dsCombos.Tables("Project"), DEFAULT_FILTERProject, DEFAULT_SORTProject, DataViewRowState.OriginalRows)


            cmbProject.DataSource = Nothing
            cmbProject.DataSource = f_dsCombos.Tables("Project")

            '***************************************************************************

            If fiUDRIUrTEs = -1 Then
                'If subsentry is = -1 then it is a Users table employee but it is not subs

                sqlstring = "SELECT EmployeeID, EmpLName, EmpFName,IsSub FROM Employee WHERE (Status='Active' or Status is null) ORDER BY EmployeeID"


            ElseIf fiUDRIUrTEs = 0 And gi_TimeEntrySec(18) = 1 Then 'if subsentry is 0 it means that this employeeid is not in the user's table but has managersubs is TRUE 

                ' Both markers get gs_UserID, so the list holds the user and the employees whose
                ' EmpManager is the user; the parameters below must be added in this order.
                sqlstring = "SELECT EmployeeID, EmpLName, EmpFName,IsSub FROM Employee WHERE (Status='Active' or Status is null) AND (EmployeeID=? OR EmpManager=?) ORDER BY EmployeeID"
            Else 'this means that subsent is good but this person might not be a manager subs 

                sqlstring = "SELECT EmployeeID, EmpLName, EmpFName,IsSub FROM Employee WHERE (Status='Active' or Status is null) AND EmployeeID=? ORDER BY EmployeeID"
            End If


            If Not f_dsCombos.Tables("Employee") Is Nothing Then
                f_dsCombos.Tables("Employee").Clear()

            End If

            da2 = New OleDb.OleDbDataAdapter(sqlstring, gs_ConnectString)
            ' -1 loads every active employee with no parameters; 0 with gi_TimeEntrySec(18) = 1
            ' binds two values; any other case binds only the user's ID.
            If fiUDRIUrTEs <> -1 Then
                da2.SelectCommand.Parameters.AddWithValue("EmployeeID", gs_UserID & "")
                If fiUDRIUrTEs = 0 And gi_TimeEntrySec(18) = 1 Then
                    da2.SelectCommand.Parameters.AddWithValue("EmpManager", gs_UserID & "")
                End If
            End If

            da2.Fill(f_dsCombos, "Employee")


            cmbEmployee.DataSource = Nothing
            cmbEmployee.DataSource = f_dsCombos.Tables("Employee")

            da.Dispose()
            da2.Dispose()

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            sqlstring = Nothing
            da2 = Nothing
            dacommand = Nothing
            dr = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Loads the lists without control restrictions: all active projects first, then activities and
    ''' the employee list.
    ''' </summary>
    Private Sub FillCombos()

        Dim frm As frmappointmentdialog
        Dim da As OleDb.OleDbDataAdapter
        Dim dr As DataRow
        Dim dacommand As New OleDb.OleDbCommand
        Dim sqlstring As String
        Try
            da = New OleDb.OleDbDataAdapter
            With dacommand
                .CommandType = CommandType.Text
                .Connection = cnGlobal

            End With


            sqlstring = "SELECT ProjectID,ProjectName,ClientID, AutoApproveTE FROM Project WHERE ProjectStatus = 'Active' or ProjectStatus Is NULL ORDER BY ProjectID "

            dacommand.CommandText = sqlstring
            da.SelectCommand = dacommand

            If Not f_dsCombos.Tables("Project") Is Nothing Then
                f_dsCombos.Tables("Project").Clear()
            End If
            da.Fill(f_dsCombos, "Project")

            dvProject = New DataView(f_dsCombos.Tables("Project"), DEFAULT_FILTERProject, DEFAULT_SORTProject, DataViewRowState.OriginalRows)


            cmbProject.DataSource = Nothing
            cmbProject.DataSource = f_dsCombos.Tables("Project")

            ' When a project is already entered, FillWithProjectcontrol takes over and this method
            ' returns before loading activities and employees; the Finally block still disposes
            ' the adapter and command.
            If cmbProject.Text <> "" Then

                FillWithProjectcontrol()
                Exit Sub

            End If

            ' Only the inactive test limits activities here; no control list is applied.
            sqlstring = "SELECT ActivityID,ActivityDescription ,ActivityBillable FROM Activity  " & _
                "WHERE isInActive = 0 OR isInActive Is NULL ORDER BY ActivityID "

            dacommand.CommandText = sqlstring
            da.SelectCommand = dacommand

            If Not f_dsCombos.Tables("Activity") Is Nothing Then
                f_dsCombos.Tables("Activity").Clear()
            End If

            da.Fill(f_dsCombos, "Activity")
            dvActivity = New DataView(f_dsCombos.Tables("Activity"), DEFAULT_FILTERActivity, DEFAULT_SORTActivity, DataViewRowState.OriginalRows)

            cmbActivity.DataSource = Nothing
            cmbActivity.DataSource = f_dsCombos.Tables("Activity")


            ' -1 loads every active employee; any other value limits the list to the current user.
            If fiUDRIUrTEs = -1 Then
                'If subsentry is = -1 then it is a Users table employee but it is not subs

                sqlstring = "SELECT EmployeeID, EmpLName, EmpFName, IsSub FROM Employee WHERE (Status='Active' or Status is null) ORDER BY EmployeeID"

            Else
                sqlstring = "SELECT EmployeeID, EmpLName, EmpFName, IsSub FROM Employee WHERE (Status='Active' or Status is null) AND EmployeeID=? ORDER BY EmployeeID"
                ' This is the only parameter added to the shared command, so the earlier project
                ' and activity queries ran without one.
                dacommand.Parameters.AddWithValue("EmployeeID", gs_UserID & "")
            End If
            dacommand.CommandText = sqlstring
            da.SelectCommand = dacommand

            If Not f_dsCombos.Tables("Employee") Is Nothing Then
                f_dsCombos.Tables("Employee").Clear()
            End If
            da.Fill(f_dsCombos, "Employee")
            dvEmployees = New DataView(f_dsCombos.Tables("Employee"), DEFAULT_FILTER, DEFAULT_SORT, DataViewRowState.OriginalRows)
            cmbEmployee.DataSource = Nothing
            cmbEmployee.DataSource = f_dsCombos.Tables("Employee")

            ' Lets pending window messages run so the rebound combos repaint before the caller
            ' continues.
            Application.DoEvents()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            da.Dispose()
            dacommand.Dispose()
            dacommand = Nothing
            sqlstring = Nothing
            da = Nothing
            frm = Nothing
            dr = Nothing
        End Try
    End Sub
End Class
