' Handles the toolbar and drop-down behaviour of a user-management form that has a summary grid
' and a details grid. In the details grid, each row is keyed by a "ProductsEmployees" value and
' the other columns are true/false feature flags. Assign and UnAssign take the selected columns or
' cells of grdDetails, call cmdGridDetailsUpdate once per affected cell, write the result back
' into the cell, and then call UpdateData, Refresh and fp_fillSummaryGrid so the summary grid
' reflects the change. The search tools go through txtIDSearch_Validating and fp_FindRow to
' mdlGProc.gp_FindRow. The grouping tool sets the shared gs_GroupingType, opens frmGrouping
' modally and reloads the combos when the dialog closes.
Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Shared
Imports System.Windows.Forms
Partial Public Class frmUserManagment
    Inherits System.Windows.Forms.Form

    'Flag to check if the cell is activated or not.


    Private Sub cmbTo_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbTo.InitializeLayout
        ''*********************************************************************************
        ''*********************************************************************************
        'Description:  Call the procs to update the form caption and fill the combo box
        '
        'Parameters:
        'Returns:
        ''*********************************************************************************
        ''*********************************************************************************
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Any error in this layout setup is swallowed by the empty Catch, and the Finally always
        ' puts the cursor back to the default even when the layout is left half applied.
        Try
            mdlGProc.gp_SetGridlayout(e)  '' Apply the grid layout
            mdlGProc.gp_SetColorScheme(sender, False, False, True, True, 10, 0) 'set the color scheme for grid and others
            mdlGProc.gp_SetFirstRowStyle(CType(sender, UltraCombo)) ' make bold the first record of ultra combo grid
            ' The row index selected in cmbViewBy decides which column set cmbTo is bound to.
            ' Indices 0 to 2 rename the employee columns and indices 3 and 4 rename the group
            ' columns. Any other index leaves the captions as gp_SetGridlayout set them.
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

                    ' These column keys must exist in the bound data. If one is missing, Columns()
                    ' throws and the Catch skips every remaining step, including the width setting
                    ' below.
                    e.Layout.Bands(0).Columns("EGID").Header.Caption = "Group ID"
                    e.Layout.Bands(0).Columns("EGName").Header.Caption = "Group Name"
                Case 4

                    e.Layout.Bands(0).Columns("EGID").Header.Caption = "Group ID"
                    e.Layout.Bands(0).Columns("EGName").Header.Caption = "Group Name"
            End Select

            ' Only the first column is widened, and it is set to the full width of the control, so
            ' that column alone fills the visible drop-down and any further columns sit beyond it.
            cmbTo.DisplayLayout.Bands(0).Columns(0).Width = cmbTo.Width

        Catch Excep As Exception

        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Does the same work as TB_ToolClick, but without its tab checks: print always previews
    ''' grdDetails, and refresh always calls fp_DetailsGrid. It has no Handles clause, so it runs
    ''' only for a toolbar that has been attached to it with AddHandler.
    ''' </summary>
    Private Sub TBGridSummary_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        Try
            Select Case e.Tool.Key
                Case "kHelp"

                Case "kPrint"
                    grdDetails.PrintPreview()
                Case "kSave"


                Case "kGroup"
                    ' gs_GroupingType is a module-level value in mdlGProc, so it must be set
                    ' before the dialog is shown for the dialog to see it.
                    mdlGProc.gs_GroupingType = "EMPLOYEE" ' Assign the value to decalre the Group Type

                    frmGrouping.DefInstance.MdiParent = f_main
                    frmGrouping.DefInstance.Text = gs_Employee_CusLabels(0) & " Group"
                    ' ShowDialog blocks until frmGrouping closes, so ff_fillCombos runs only after
                    ' any group changes made in the dialog are finished.
                    frmGrouping.DefInstance.ShowDialog()

                    ff_fillCombos()  ''to refresh the combo after save
                Case "kSearch"
                    txtIDSearch_Validating()


                Case "kAutofit"

                Case "kGo"
                    txtIDSearch_Validating()

                Case "kRefresh"
                    fp_DetailsGrid() '' Refresh all the fields based on the role

                Case "kSave"

                Case "kUnAssign"

                    Dim col As Integer
                    Dim cell As Infragistics.Win.UltraWinGrid.UltraGridCell
                    Dim bFlag As Boolean
                    Dim sTemp As String
                    Dim row As UltraGridRow

                    Try
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                        'if the columns are selected and the set exceptions is pressed.
                        For col = 0 To grdDetails.Selected.Columns.Count - 1
                            bFlag = True
                            ' The Key of each selected column is the feature column to clear. The
                            ' ProductsEmployees column is only the row key and is never treated as
                            ' a feature.
                            sTemp = grdDetails.Selected.Columns(col).Column.Key

                            If sTemp <> "ProductsEmployees" Then
                                ' Every row gets an unassign call with its own ProductsEmployees
                                ' value, and the cell is set to False whatever
                                ' cmdGridDetailsUpdate returns.
                                For Each row In grdDetails.Rows.All
                                    cmdGridDetailsUpdate(False, row.Cells("ProductsEmployees").Value, sTemp)
                                    row.Cells(sTemp).Value = False
                                Next
                            End If
                        Next
                        'if the cells are selected and set exceptions is pressed
                        If Not grdDetails.Selected Is Nothing Then
                            ' Only the first selected cell's column decides whether the cell
                            ' branch runs. If that cell lies in ProductsEmployees, the whole cell
                            ' selection is skipped. Otherwise each cell is updated using its own
                            ' column key and row. When no cells are selected, Cells(0) throws and
                            ' the outer Catch ends the work, but the Finally below still runs.
                            sTemp = grdDetails.Selected.Cells(0).Column.Key
                            bFlag = True
                            If sTemp <> "ProductsEmployees" Then
                                For col = 0 To grdDetails.Selected.Cells.Count - 1
                                    cmdGridDetailsUpdate(False, grdDetails.Rows(grdDetails.Selected.Cells(col).Row.Index).Cells("ProductsEmployees").Value, grdDetails.Selected.Cells(col).Column.Key)
                                    grdDetails.Selected.Cells(col).Value = False
                                Next
                            End If
                        End If

                    Catch Excep As Exception
                    Finally
                        ' This runs even after an exception, so any cells already changed are
                        ' committed and the summary grid is rebuilt from them.
                        grdDetails.UpdateData()
                        grdDetails.Refresh()
                        fp_fillSummaryGrid() ''to refresh the grid values
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    End Try


                Case "kAssign"
                    '' -------------------------------------------------------------------------------------------
                    ''  Assign the features checked.
                    '' -------------------------------------------------------------------------------------------
                    Dim col As Integer
                    Dim cell As Infragistics.Win.UltraWinGrid.UltraGridCell
                    Dim bFlag As Boolean
                    Dim sTemp As String
                    Dim row As UltraGridRow
                    Try
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                        ''if the columns are selected and the set exceptions is pressed.
                        For col = 0 To grdDetails.Selected.Columns.Count - 1
                            bFlag = True
                            sTemp = grdDetails.Selected.Columns(col).Column.Key
                            If sTemp <> "ProductsEmployees" Then
                                For Each row In grdDetails.Rows.All

                                    ' bFlag is reset to True for each selected column and then
                                    ' carries the last result from cmdGridDetailsUpdate. For
                                    ' example, with rows A, B and C where the update for B returns
                                    ' False: A is set True, B is set False, and C is neither sent
                                    ' nor changed.
                                    If bFlag Then
                                        bFlag = cmdGridDetailsUpdate(True, row.Cells("ProductsEmployees").Value, sTemp)
                                        row.Cells(sTemp).Value = bFlag
                                    End If
                                Next
                            End If
                        Next
                        'if the cells are selected and set exceptions is pressed
                        If Not grdDetails.Selected Is Nothing Then
                            ' Each selected cell's own column gives the feature and its row the
                            ' ProductsEmployees value.
                            sTemp = grdDetails.Selected.Cells(0).Column.Key
                            bFlag = True
                            If sTemp <> "ProductsEmployees" Then
                                For col = 0 To grdDetails.Selected.Cells.Count - 1
                                    'to avoid multiple updations
                                    If bFlag Then
                                        ' Unlike the column loop, bFlag is not reset between
                                        ' cells. The first failed update therefore stops every
                                        ' remaining selected cell, and those cells keep their old
                                        ' values.
                                        bFlag = cmdGridDetailsUpdate(True, grdDetails.Rows(grdDetails.Selected.Cells(col).Row.Index).Cells("ProductsEmployees").Value, grdDetails.Selected.Cells(col).Column.Key)
                                        grdDetails.Selected.Cells(col).Value = bFlag
                                    End If
                                Next
                            End If
                        End If
                    Catch Excep As Exception
                    Finally
                        grdDetails.UpdateData()
                        grdDetails.Refresh()
                        fp_fillSummaryGrid() ''to refresh the grid values
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    End Try
                Case Else


            End Select
        Catch ex As Exception
            'To Suppress error in case of null selection of cells.
        End Try

    End Sub
    ''' <summary>
    ''' Row 0 of the list is the first row, which gp_SetFirstRowStyle shows in bold. Choosing it is
    ''' turned into a full range: cmbEmpfrom moves to the row after the first, and cmbTo moves to
    ''' the last row. For example, with rows [first, E1, E2, E3], picking the first row gives From =
    ''' E1 and To = E3.
    ''' </summary>
    Private Sub cmbEmpfrom_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmpfrom.AfterCloseUp
        'Crect list dropwdown row based on constraint.

        Try
            If Not cmbEmpfrom.SelectedRow Is Nothing Then
                If cmbEmpfrom.SelectedRow.Index = 0 Then
                    cmbEmpfrom.SelectedRow = cmbEmpfrom.GetRow(ChildRow.First).GetSibling(SiblingRow.Next)
                    cmbTo.SelectedRow = cmbTo.GetRow(ChildRow.Last)
                End If
            End If
        Catch ex As Exception
            'to suppress error 

        End Try

    End Sub
    ''' <summary>
    ''' Applies the same full-range rule when the first row is chosen in cmbTo, so either combo
    ''' resets both ends of the range together.
    ''' </summary>
    Private Sub cmbTo_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTo.AfterCloseUp
        'Crect list dropwdown row based on constraint.

        Try
            If Not cmbTo.SelectedRow Is Nothing Then
                If cmbTo.SelectedRow.Index = 0 Then
                    cmbEmpfrom.SelectedRow = cmbEmpfrom.GetRow(ChildRow.First).GetSibling(SiblingRow.Next)
                    cmbTo.SelectedRow = cmbTo.GetRow(ChildRow.Last)
                End If
            End If
        Catch ex As Exception
            'to suppress error 
        End Try
    End Sub
    ''' <summary>
    ''' Gives the group combo fixed captions and widths: the name column is 150 wide and the ID
    ''' column is 80 wide. It has no Handles clause, so it applies only to a combo whose
    ''' InitializeLayout has been attached to it elsewhere.
    ''' </summary>
    Private Sub cmbEmpGroupTo_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)

        ''*********************************************************************************
        ''*********************************************************************************
        'Description:  Call the procs to update the form caption and fill the combo box
        '
        'Parameters:
        'Returns:
        ''*********************************************************************************
        ''*********************************************************************************
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            mdlGProc.gp_SetGridlayout(e)  '' Apply the grid layout
            mdlGProc.gp_SetColorScheme(sender, False, False, True, True, 10, 0) 'set the color scheme for grid and others
            mdlGProc.gp_SetFirstRowStyle(CType(sender, UltraCombo)) ' make bold the first record of ultra combo grid

            e.Layout.Bands(0).Columns("EGName").Header.Caption = "Name"
            e.Layout.Bands(0).Columns("EGName").Width = 150
            e.Layout.Bands(0).Columns("EGID").Header.Caption = "ID"
            e.Layout.Bands(0).Columns("EGID").Width = 80
        Catch Excep As Exception

        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        End Try

    End Sub
    ''' <summary>
    ''' Takes no arguments, so it is not tied to a Validating event here. The "kSearch" and "kGo"
    ''' tools call it directly. A message is shown only when fp_FindRow returns False, and DoEvents
    ''' lets the form repaint after the message box closes.
    ''' </summary>
    Public Sub txtIDSearch_Validating()

        Try

            If fp_FindRow() = False Then
                Dim sMsg As String


                sMsg = "That " & gs_Employee_CusLabels(0) & " doesn't seem to be on file. If you have" & vbNewLine
                sMsg = sMsg & "set the filters, you can turn off the filters and then" & vbNewLine
                sMsg = sMsg & "try again." & vbNewLine

                MessageBox.Show(sMsg, "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
                System.Windows.Forms.Application.DoEvents()


            End If

        Catch excep As Exception

            ' The VB runtime's Err.Number and ErrorToString are passed to gp_ErrHandler together
            ' with a fixed routine tag, so the handler reports the error that was just caught.
            gp_ErrHandler(Err.Number, ErrorToString(), "frmProject_txtIDSearch_Validate")

        Finally
            Windows.Forms.Cursor.Current = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Returns False when the search text box is empty, because the function result is never
    ''' assigned and a Boolean result defaults to False. An empty search therefore still shows the
    ''' "not on file" message.
    ''' </summary>
    Private Function fp_FindRow() As Boolean
        ''*********************************************************************************
        ''*********************************************************************************
        'Description:  This function will find the particular row based on the entered
        '              text field
        '
        'Parameters:
        'Returns:

        ''*********************************************************************************
        ''*********************************************************************************
        'Find row.

        If CType(TB.Tools("kSearch"), TextBoxTool).Text <> "" Then
            ' Looks up the text typed into the toolbar's kSearch text box in the ProductsEmployees
            ' column of grdDetails. The four empty strings are passed to gp_FindRow unchanged.
            fp_FindRow = mdlGProc.gp_FindRow(grdDetails, CType(TB.Tools("kSearch"), TextBoxTool), "ProductsEmployees", "", "", "", "")
        End If

    End Function

    ''' <summary>
    ''' Handles every tool on the TB toolbar. Several tools act on whichever tab is active: tab 0
    ''' holds grdSummary and tab 1 holds grdDetails.
    ''' </summary>
    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        ''*********************************************************************************
        '' Description: This procedure is used to handle the events on the Tool Elements like
        ''              Print, Print Previe, Assign etc.


        Select Case e.Tool.Key
            Case "kPrint"

                Try
                    ' Only tab indices 0 and 1 are handled, so print does nothing on any other
                    ' tab. A print failure is shown to the user instead of being swallowed.
                    If TBControl.ActiveTab.Index = 0 Then
                        grdSummary.PrintPreview()
                    ElseIf TBControl.ActiveTab.Index = 1 Then
                        grdDetails.PrintPreview()
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

            ' Uses the same assign rule as the other toolbar handler: a False result from
            ' cmdGridDetailsUpdate stops further updates in that column, and for the cell
            ' selection it stops every remaining selected cell.
            Case "kAssign"
                '' -------------------------------------------------------------------------------------------
                ''  Assign the features checked.
                '' -------------------------------------------------------------------------------------------
                Dim col As Integer
                Dim cell As Infragistics.Win.UltraWinGrid.UltraGridCell
                Dim bFlag As Boolean
                Dim sTemp As String
                Dim row As UltraGridRow
                Try
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    ''if the columns are selected and the set exceptions is pressed.
                    For col = 0 To grdDetails.Selected.Columns.Count - 1
                        bFlag = True
                        sTemp = grdDetails.Selected.Columns(col).Column.Key
                        If sTemp <> "ProductsEmployees" Then
                            For Each row In grdDetails.Rows.All

                                If bFlag Then
                                    bFlag = cmdGridDetailsUpdate(True, row.Cells("ProductsEmployees").Value, sTemp)
                                    row.Cells(sTemp).Value = bFlag
                                End If
                            Next
                        End If
                    Next
                    'if the cells are selected and set exceptions is pressed
                    If Not grdDetails.Selected Is Nothing Then
                        ' Each selected cell's own column gives the feature and its row the
                        ' ProductsEmployees value.
                        sTemp = grdDetails.Selected.Cells(0).Column.Key
                        bFlag = True
                        If sTemp <> "ProductsEmployees" Then
                            For col = 0 To grdDetails.Selected.Cells.Count - 1
                                'to avoid multiple updations
                                If bFlag Then
                                    bFlag = cmdGridDetailsUpdate(True, grdDetails.Rows(grdDetails.Selected.Cells(col).Row.Index).Cells("ProductsEmployees").Value, grdDetails.Selected.Cells(col).Column.Key)
                                    grdDetails.Selected.Cells(col).Value = bFlag
                                End If
                            Next
                        End If
                    End If
                Catch Excep As Exception
                Finally
                    grdDetails.UpdateData()
                    grdDetails.Refresh()
                    fp_fillSummaryGrid() ''to refresh the grid values
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                End Try

            Case "kSearch"
                txtIDSearch_Validating()


            Case "kAutofit"

                ' The toggle state of the StateButtonTool sets the auto-fit style for the grid on
                ' the active tab.
                If TBControl.ActiveTab.Index = 0 Then
                    If CType(TB.Tools("kAutoFit"), StateButtonTool).Checked = True Then
                        grdSummary.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
                    Else
                        grdSummary.DisplayLayout.AutoFitStyle = AutoFitStyle.None
                    End If
                ElseIf TBControl.ActiveTab.Index = 1 Then
                    If CType(TB.Tools("kAutoFit"), StateButtonTool).Checked = True Then
                        grdDetails.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
                    Else
                        grdDetails.DisplayLayout.AutoFitStyle = AutoFitStyle.None
                    End If

                End If

                ' This step runs on every tab, so grdSummary always follows the toggle. When tab 1
                ' is active, both grids change.
                If CType(TB.Tools("kAutoFit"), StateButtonTool).Checked = True Then
                    grdSummary.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
                Else
                    grdSummary.DisplayLayout.AutoFitStyle = AutoFitStyle.None
                End If

            Case "kGo"
                txtIDSearch_Validating()

            Case "kRefresh"
                ' The status text is shown while the grid is reloaded and cleared afterwards. Only
                ' tabs 0 and 1 trigger a reload.
                sbfrmMain.Items(0).Text = "Refreshing Data.. "
                If TBControl.ActiveTab.Index = 0 Then
                    fp_fillSummaryGrid()
                ElseIf TBControl.ActiveTab.Index = 1 Then
                    fp_DetailsGrid() '' Refresh all the fields based on the role
                End If
                sbfrmMain.Items(0).Text = ""

            ' Unlike assign, unassign never stops early. Every targeted cell is sent False and
            ' cleared, whatever the update call returns.
            Case "kUnAssign"
                '' -------------------------------------------------------------------------------------------
                ''  Un Assign the features checked.
                '' -------------------------------------------------------------------------------------------
                Dim col As Integer
                Dim cell As Infragistics.Win.UltraWinGrid.UltraGridCell
                Dim bFlag As Boolean
                Dim sTemp As String
                Dim row As UltraGridRow

                Try
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    'if the columns are selected and the set exceptions is pressed.
                    For col = 0 To grdDetails.Selected.Columns.Count - 1
                        bFlag = True
                        sTemp = grdDetails.Selected.Columns(col).Column.Key

                        If sTemp <> "ProductsEmployees" Then
                            For Each row In grdDetails.Rows.All
                                cmdGridDetailsUpdate(False, row.Cells("ProductsEmployees").Value, sTemp)
                                row.Cells(sTemp).Value = False
                            Next
                        End If
                    Next
                    'if the cells are selected and set exceptions is pressed
                    If Not grdDetails.Selected Is Nothing Then
                        sTemp = grdDetails.Selected.Cells(0).Column.Key
                        bFlag = True
                        If sTemp <> "ProductsEmployees" Then
                            For col = 0 To grdDetails.Selected.Cells.Count - 1
                                cmdGridDetailsUpdate(False, grdDetails.Rows(grdDetails.Selected.Cells(col).Row.Index).Cells("ProductsEmployees").Value, grdDetails.Selected.Cells(col).Column.Key)
                                grdDetails.Selected.Cells(col).Value = False
                            Next
                        End If
                    End If

                Catch Excep As Exception
                Finally
                    grdDetails.UpdateData()
                    grdDetails.Refresh()
                    fp_fillSummaryGrid() ''to refresh the grid values
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                End Try

            Case "kGroup"
                mdlGProc.gs_GroupingType = "EMPLOYEE" ' Assign the value to decalre the Group Type

                frmGrouping.DefInstance.MdiParent = f_main
                frmGrouping.DefInstance.Text = gs_Employee_CusLabels(0) & " Group"
                ' Besides the grouping type and caption, this handler also passes the help file
                ' path, the help map ID and the product code to frmGrouping before showing it. The
                ' other toolbar handler does not pass these values.
                frmGrouping.DefInstance.gsGroupHelpFilePath = gsHelpFilePath
                frmGrouping.DefInstance.sGroupHelpMapID = gs_GroupHelpMapID
                ''multiproduct
                frmGrouping.DefInstance.gs_GroupProductcode = gs_ProdCode
                frmGrouping.DefInstance.ShowDialog()
                ff_fillCombos()  ''to refresh the combo after save

            Case "kSave"
                ' If a cell is still being edited, leaving edit mode and committing the row pushes
                ' the pending value into the row before UpdateData writes the grid's changes to
                ' its data source.
                If grdSummary.ActiveCell Is Nothing = False Then
                    grdSummary.PerformAction(UltraGridAction.ExitEditMode)
                    grdSummary.PerformAction(UltraGridAction.CommitRow)
                End If

                grdSummary.UpdateData()
                grdSummary.Refresh()

            Case "kClose"
                Me.Close() ''Close the Form

            Case "kHelp"
                ' cmdHelp is called for this form only; what help it shows depends on code in
                ' cmdHelp.
                cmdHelp() ''Diaplays the Help for  the Form

            Case Else


        End Select

    End Sub

    ''' <summary>
    ''' Sets the form-level bGrdDetailsActiceCell flag before any details cell becomes active.
    ''' Nothing in this handler ever clears the flag back to False.
    ''' </summary>
    Private Sub grdDetails_BeforeCellActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles grdDetails.BeforeCellActivate
        bGrdDetailsActiceCell = True
    End Sub


End Class
