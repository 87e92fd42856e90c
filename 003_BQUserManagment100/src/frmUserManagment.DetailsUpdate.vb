' Handles assigning and removing per-product user licences for employees, and also runs the view
' combo, column-visibility preferences and layout saving for the user management form. Both
' cmdGridDetailsUpdate overloads check the licence limit with ff_chknumOfUsers before assigning.
' For the BQ product they then set a flag on the Employee row; for any other product they insert
' or delete a WebUsers row keyed by employee and the licence table's AppCode. One overload takes
' the employee and product as arguments and reports through the status bar; the other reads them
' from grdDetails' active cell and writes the new state back to it. fp_GetHiddenCols restores
' column visibility from the registry keys that the Closed handler writes.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Shared
Partial Public Class frmUserManagment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once the assign or remove statement has run. It returns False when the licence
    ''' limit blocks an assignment, and also when any step throws, because the Catch shows the
    ''' message without setting the result. bAssgnUnAssign True means assign and False means remove,
    ''' and removal skips the limit check. Each single quote in sEmpID is doubled before it enters
    ''' the SQL literal, so O'Neil becomes 'O''Neil'.
    ''' </summary>
    Private Function cmdGridDetailsUpdate(ByVal bAssgnUnAssign As Boolean, ByVal sEmpID As String, ByVal sAppCode As String) As Boolean


        Dim iCurUsers As Integer
        Dim iMaxUsers As Integer
        Dim sprodflavour As String
        Try
            ' Looked up before the branch, although only the limit check on the assign path uses
            ' it.
            sprodflavour = gp_GetProductFlavorCodes(sAppCode)

            If bAssgnUnAssign Then
                ' Only the assign path is gated. When ff_chknumOfUsers returns False, nothing is
                ' written and the licence summary is shown instead.
                If ff_chknumOfUsers(sAppCode, iCurUsers, iMaxUsers, True, sprodflavour) Then
                    ' BQ membership is a flag on the Employee row (-1 assigned, 0 removed), while
                    ' every other product is a separate WebUsers row. Each assign path must
                    ' therefore stay paired with its matching remove path below.
                    If sAppCode = "BQ" Then
                        Dim SqlStr As String
                        SqlStr = "Update Employee Set BQUser=-1 where EmployeeID='" & Replace(sEmpID, "'", "''") & "';"
                        gf_GenericNonQueryExecute(SqlStr)
                        sbfrmMain.Items(0).Text = "User assigned successfully "
                    Else
                        Dim Strcode As String
                        Dim SqlStr As String
                        ' Misc1 stores the AppCode from the first row of the product's licence
                        ' table, not sAppCode itself. The delete below matches on the same value,
                        ' so both must read it the same way. An empty licence table makes Rows(0)
                        ' throw, and the Catch reports it.
                        Strcode = ff_GetLicTable(sAppCode).Rows(0)("AppCode")
                        SqlStr = "Insert INTO WebUsers (EmployeeID,Misc1) Values ('" & Replace(sEmpID, "'", "''") & "','" & Strcode & "');"
                        gf_GenericNonQueryExecute(SqlStr)
                        sbfrmMain.Items(0).Text = "User assigned successfully "
                    End If

                Else
                    Dim Msg As String
                    ' The counts shown are whatever iMaxUsers and iCurUsers hold after the
                    ' ff_chknumOfUsers call. The labels come from the first element of the
                    ' customised employee and vendor label arrays.
                    Msg = "Number of authorized users: " & iMaxUsers & vbLf
                    Msg = Msg & "Number of " & gs_Employee_CusLabels(0) & " and " & gs_Vendor_CusLabels(0) & " marked as users: " & iCurUsers & vbLf
                    Msg = Msg & vbLf
                    Msg = Msg & "If you would like to obtain additional user licenses, please " & vbLf
                    Msg = Msg & "contact Contoso Ltd. at 555-0100 or via " & vbLf
                    Msg = Msg & "email at sales@contoso.example" & vbLf
                    MessageBox.Show(Msg, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Exits early so the status bar keeps its previous text and the result is
                    ' False.
                    cmdGridDetailsUpdate = False
                    Exit Function
                End If

            Else

                If sAppCode = "BQ" Then
                    Dim SQlStr As String
                    SQlStr = "Update Employee Set BQUser=0 where EmployeeID='" & Replace(sEmpID, "'", "''") & "';"
                    gf_GenericNonQueryExecute(SQlStr)
                    sbfrmMain.Items(0).Text = "User removed successfully"
                Else
                    Dim strcode As String
                    Dim sqlstr As String
                    strcode = ff_GetLicTable(sAppCode).Rows(0)("AppCode")
                    ' Removes only this product's row and leaves the employee's WebUsers rows for
                    ' other products in place.
                    sqlstr = "Delete From  WebUsers where EmployeeID='" & Replace(sEmpID, "'", "''") & "' AND Misc1='" & strcode & "';"
                    gf_GenericNonQueryExecute(sqlstr)
                    sbfrmMain.Items(0).Text = "User removed successfully"
                End If


            End If

            cmdGridDetailsUpdate = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Grid-driven variant: the product code is the active cell's column key and the employee ID is
    ''' the active row's ProductsEmployees cell, so it must only run while grdDetails has an active
    ''' cell. On success the cell is set to True or False to mirror the database. When the licence
    ''' limit blocks an assignment, the cell value is left unchanged. Exceptions are shown in a
    ''' message box.
    ''' </summary>
    Private Sub cmdGridDetailsUpdate(ByVal bAssgnUnAssign As Boolean)
        Dim iCurUsers As Integer
        Dim iMaxUsers As Integer
        Dim sCaller As String
        Dim sprodflavour As String
        Dim strcode As String
        Dim sqlstr As String
        Try

            sCaller = grdDetails.ActiveCell.Column.Key
            sprodflavour = gp_GetProductFlavorCodes(sCaller)
            ' The ProductsEmployees column holds the employee ID rather than a product flag, so a
            ' call while that column is active changes nothing.
            If grdDetails.ActiveCell.Column.Key <> "ProductsEmployees" Then
                If bAssgnUnAssign Then
                    bAssgnUnAssign = False
                    If ff_chknumOfUsers(grdDetails.ActiveCell.Column.Key, iCurUsers, iMaxUsers, True, sprodflavour) Then
                        If grdDetails.ActiveCell.Column.Key = "BQ" Then
                            ' Appending an empty string turns a Nothing cell value into an empty
                            ' string before Replace doubles its single quotes.
                            sqlstr = "Update Employee Set BQUser=-1 where EmployeeID='" & Replace(grdDetails.ActiveRow.Cells("ProductsEmployees").Value & "", "'", "''") & "';"
                            gf_GenericNonQueryExecute(sqlstr)
                            ' The cell is set only after the statement has run, so a write that
                            ' throws leaves the cell showing its old state.
                            grdDetails.ActiveCell.Value = True
                        Else

                            strcode = ff_GetLicTable(grdDetails.ActiveCell.Column.Key).Rows(0)("AppCode")
                            sqlstr = "Insert INTO WebUsers (EmployeeID,Misc1) Values ('" & Replace(grdDetails.ActiveRow.Cells("ProductsEmployees").Value & "", "'", "''") & "','" & strcode & "');"
                            gf_GenericNonQueryExecute(sqlstr)
                            grdDetails.ActiveCell.Value = True
                        End If


                    Else
                        Dim Msg As String
                        Msg = "Number of authorized users: " & iMaxUsers & vbLf
                        Msg = Msg & "Number of " & gs_Employee_CusLabels(0) & " and " & gs_Vendor_CusLabels(0) & " marked as users: " & iCurUsers & vbLf
                        Msg = Msg & vbLf
                        Msg = Msg & "If you would like to obtain additional user licenses, please " & vbLf
                        Msg = Msg & "contact Contoso Ltd. at 555-0100 or via " & vbLf
                        Msg = Msg & "email at sales@contoso.example" & vbLf
                        MessageBox.Show(Msg, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else

                    ' Removal does not consult the licence count, the same as in the
                    ' argument-driven overload.
                    If grdDetails.ActiveCell.Column.Key = "BQ" Then

                        sqlstr = "Update Employee Set BQUser=0 where EmployeeID='" & Replace(grdDetails.ActiveRow.Cells("ProductsEmployees").Value & "", "'", "''") & "';"
                        gf_GenericNonQueryExecute(sqlstr)
                    Else

                        strcode = ff_GetLicTable(grdDetails.ActiveCell.Column.Key).Rows(0)("AppCode")
                        sqlstr = "Delete From  WebUsers where EmployeeID='" & Replace(grdDetails.ActiveRow.Cells("ProductsEmployees").Value & "", "'", "''") & "' AND Misc1='" & strcode & "';"
                        gf_GenericNonQueryExecute(sqlstr)

                    End If

                    If grdDetails.ActiveCell.Column.Key <> "ProductsEmployees" Then
                        grdDetails.ActiveCell.Value = False
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds six view choices from the customised employee and vendor labels. For example, with
    ''' labels Employee and Vendor the first entry reads "All Employees and Vendors". The array is
    ''' bound to cmbViewBy, whose first column is sized to the combo's width and headed View By.
    ''' </summary>
    Private Sub fp_FillCombos()
        Dim vMnu() As String = {"All " & gs_Employee_CusLabels(0) & "s and " & gs_Vendor_CusLabels(0) & "s", gs_Employee_CusLabels(0) & "s Only", gs_Vendor_CusLabels(0) & "s Only", gs_Employee_CusLabels(0) & " Groups", gs_Vendor_CusLabels(0) & " Groups", "All assigned " & gs_Employee_CusLabels(0) & "s and " & gs_Vendor_CusLabels(0) & "s"}
        With cmbViewBy
            .DataSource = vMnu
            With .DisplayLayout.Bands(0).Columns(0)
                .Width = cmbViewBy.Width
                .Header.Caption = "View By"
            End With
        End With
    End Sub

    Private Sub cmbViewBy_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbViewBy.InitializeLayout
        Try
            ' Applies the shared grid layout and colour scheme to the drop-down. Any failure is
            ' ignored and the combo keeps whatever styling was already applied.
            gp_SetGridlayout(e)
            gp_SetColorScheme(sender, False, False, True, True, 10, 0)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmbViewBy_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbViewBy.RowSelected
        Try
            ' Picking a view calls ff_fillCombos, and any exception it raises is swallowed
            ' silently.
            ff_fillCombos()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both grids share the same column-chooser customisation.
    ''' </summary>
    Private Sub grdSummary_BeforeColumnChooserDisplayed(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeColumnChooserDisplayedEventArgs) Handles grdSummary.BeforeColumnChooserDisplayed
        gp_CustomizeColChooserDialog(e)
    End Sub

    Private Sub grdDetails_BeforeColumnChooserDisplayed(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeColumnChooserDisplayedEventArgs) Handles grdDetails.BeforeColumnChooserDisplayed
        gp_CustomizeColChooserDialog(e)
    End Sub
    ''' <summary>
    ''' Restores the visibility of seven product columns from saved preferences. TRUE or FALSE in
    ''' any letter case sets Hidden, while an empty or other value leaves the column as it is. The
    ''' Closed handler writes these keys from each column's Hidden flag. An exception, such as a
    ''' missing column key, skips the remaining columns and is ignored.
    ''' </summary>
    Private Sub fp_GetHiddenCols()
        Try
            Dim nRet As String

            ' Appending an empty string makes a Nothing result compare equal to an empty string.
            nRet = GetRegistrySettings.gf_GetRegistryPrefs("FRMUSERMANAGMENT", "AG") & ""
            If nRet <> "" Then
                Select Case nRet.ToUpper
                    Case "TRUE"
                        grdDetails.DisplayLayout.Bands(0).Columns("AG").Hidden = True
                    Case "FALSE"
                        grdDetails.DisplayLayout.Bands(0).Columns("AG").Hidden = False
                End Select
            End If
            nRet = GetRegistrySettings.gf_GetRegistryPrefs("FRMUSERMANAGMENT", "AS") & ""
            If nRet <> "" Then
                Select Case nRet.ToUpper
                    Case "TRUE"
                        grdDetails.DisplayLayout.Bands(0).Columns("AS").Hidden = True
                    Case "FALSE"
                        grdDetails.DisplayLayout.Bands(0).Columns("AS").Hidden = False
                End Select
            End If
            nRet = GetRegistrySettings.gf_GetRegistryPrefs("FRMUSERMANAGMENT", "BQ") & ""
            If nRet <> "" Then
                Select Case nRet.ToUpper
                    Case "TRUE"
                        grdDetails.DisplayLayout.Bands(0).Columns("BQ").Hidden = True
                    Case "FALSE"
                        grdDetails.DisplayLayout.Bands(0).Columns("BQ").Hidden = False
                End Select
            End If
            nRet = GetRegistrySettings.gf_GetRegistryPrefs("FRMUSERMANAGMENT", "CE") & ""
            If nRet <> "" Then
                Select Case nRet.ToUpper
                    Case "TRUE"
                        grdDetails.DisplayLayout.Bands(0).Columns("CE").Hidden = True
                    Case "FALSE"
                        grdDetails.DisplayLayout.Bands(0).Columns("CE").Hidden = False
                End Select
            End If
            nRet = GetRegistrySettings.gf_GetRegistryPrefs("FRMUSERMANAGMENT", "ET") & ""
            If nRet <> "" Then
                Select Case nRet.ToUpper
                    Case "TRUE"
                        grdDetails.DisplayLayout.Bands(0).Columns("ET").Hidden = True
                    Case "FALSE"
                        grdDetails.DisplayLayout.Bands(0).Columns("ET").Hidden = False
                End Select
            End If
            nRet = GetRegistrySettings.gf_GetRegistryPrefs("FRMUSERMANAGMENT", "PM") & ""
            If nRet <> "" Then
                Select Case nRet.ToUpper
                    Case "TRUE"
                        grdDetails.DisplayLayout.Bands(0).Columns("PM").Hidden = True
                    Case "FALSE"
                        grdDetails.DisplayLayout.Bands(0).Columns("PM").Hidden = False
                End Select
            End If
            nRet = GetRegistrySettings.gf_GetRegistryPrefs("FRMUSERMANAGMENT", "WS") & ""
            If nRet <> "" Then
                Select Case nRet.ToUpper
                    Case "TRUE"
                        grdDetails.DisplayLayout.Bands(0).Columns("WS").Hidden = True
                    Case "FALSE"
                        grdDetails.DisplayLayout.Bands(0).Columns("WS").Hidden = False
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves window geometry, toolbar state, grid layout, combo selections and the active-only
    ''' filter to the registry under this form's name. Everything runs in one Try, so an exception
    ''' skips all later saves without a message.
    ''' </summary>
    Private Sub frmUserManagment_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' A minimized window reports placeholder coordinates, so it is restored first so that
            ' the normal bounds are saved.
            If WindowState = FormWindowState.Minimized Then
                WindowState = FormWindowState.Normal
            End If
            If WindowState <> FormWindowState.Maximized Then
                gf_SaveRegSetting(REGFOLDER, Me.Name, "Top", Me.Top)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "Height", Me.Height)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "Width", Me.Width)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "Left", Me.Left)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "State", "0")
            ElseIf WindowState = FormWindowState.Maximized Then
                gf_SaveRegSetting(REGFOLDER, Me.Name, "State", "2")
            End If
            With TB
                ' The autofit state is saved here as AFC and again below as AFCGRDDETAILS, both
                ' read from the same kAutofit tool.
                gf_SaveRegSetting(REGFOLDER, Me.Name, "AFC", CType(.Tools("kAutofit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "DockedPosition", .Toolbars(0).DockedPosition)
            End With
            With grdDetails.DisplayLayout.Bands(0)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "BQ", .Columns("BQ").Hidden)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "WS", .Columns("WS").Hidden)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "ET", .Columns("ET").Hidden)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "AG", .Columns("AG").Hidden)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "CE", .Columns("CE").Hidden)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "PM", .Columns("PM").Hidden)
                gf_SaveRegSetting(REGFOLDER, Me.Name, "AS", .Columns("AS").Hidden)
            End With
            ' Widths, row heights and column positions are saved for both grids, each using its
            ' band's current column count.
            GetRegistrySettings.gp_RegistrySetColWidths(Me, Me.grdDetails, grdDetails.DisplayLayout.Bands(0).Columns.Count)
            gp_RegistrySetRowHeight(Me, Me.grdDetails)
            gp_RegistrySetColPos(Me, Me.grdDetails, Me.grdDetails.DisplayLayout.Bands(0).Columns.Count)

            GetRegistrySettings.gp_RegistrySetColWidths(Me, Me.grdSummary, grdSummary.DisplayLayout.Bands(0).Columns.Count)
            gp_RegistrySetRowHeight(Me, Me.grdSummary)
            gp_RegistrySetColPos(Me, Me.grdSummary, Me.grdSummary.DisplayLayout.Bands(0).Columns.Count)

            ' Blank combo text is not written, so the previously saved selection survives.
            If Me.cmbViewBy.Text.Trim <> "" Then gf_SaveRegSetting(REGFOLDER, Me.Name, "CMBVIEWBY", CStr(Me.cmbViewBy.Text.Trim))
            If Me.cmbEmpfrom.Text.Trim <> "" Then gf_SaveRegSetting(REGFOLDER, Me.Name, "CMBEMPFROM", CStr(Me.cmbEmpfrom.Text.Trim))
            If Me.cmbTo.Text.Trim <> "" Then gf_SaveRegSetting(REGFOLDER, Me.Name, "CMBTO", CStr(Me.cmbTo.Text.Trim))

            gp_SaveComboSort(cmbEmpfrom, Name)
            gp_SaveComboSort(cmbTo, Name)

            gf_SaveRegSetting(REGFOLDER, Me.Name, "AFCGRDDETAILS", CType(TB.Tools("kAutofit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked)
            ' The checkbox is stored as the string 1 or 0 rather than as a Boolean.
            If Me.chkActiveOnly.Checked Then
                gf_SaveRegSetting(REGFOLDER, Me.Name, "chkActiveOnly", "1")
            Else
                gf_SaveRegSetting(REGFOLDER, Me.Name, "chkActiveOnly", "0")
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
