' Code for the user management form that restores its saved layout, configures grid printing,
' drives the help links and tab toolbar, checks evaluation and licence keys, and assigns security
' settings to employees. The security path runs from the template combo cmbNSS: picking a row sets
' bEmpNSSChanged, and closing the list then calls fp_SecuritySave for the active row of
' grdDetails. fp_SecuritySave either writes per-module defaults through fp_AssignSecurityDefaults
' or copies the chosen template's module rows onto the employee. In both cases it then records the
' template name in the Employee table. The shared globals s_prodVersion and s_provider are set by
' ValidateLicKey and read by the licensing and time-lock calls.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports BQTimeLock100Net
Imports BQUserManagment100.TimeLockRegLic
Imports BQUserManagment100.mdlGProc
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl

Partial Public Class frmUserManagment
    Inherits System.Windows.Forms.Form
#Region "Global Variables"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Restores the window from saved settings. Position and size are read only when the saved
    ''' state is not Maximized, and Height and Width fall back to MinimumSize. The active-only flag
    ''' is False only when the stored value is exactly "0", and the default "1" leaves it checked.
    ''' </summary>
    Private Sub fp_GetReg()
        If gf_GetRegSetting(REGFOLDER, Name, "State", 0) <> Windows.Forms.FormWindowState.Maximized Then
            Left = gf_GetRegSetting(REGFOLDER, Name, "Left", 0)
            Top = gf_GetRegSetting(REGFOLDER, Name, "Top", 0)
            Height = gf_GetRegSetting(REGFOLDER, Name, "Height", MinimumSize.Height)
            Width = gf_GetRegSetting(REGFOLDER, Name, "Width", MinimumSize.Width)
        Else
            WindowState = FormWindowState.Maximized
        End If

        CType(TB.Tools("kAutoFit"), StateButtonTool).Checked = gf_GetRegSetting(Name, Name, "AFC", 1)
        ' Restores the grid's sort order and column preferences before the combo texts and hidden
        ' columns are reapplied.
        gp_SortFromRegistry(grdSummary, Name, "RECORDSOURCECL", "RECORDSORTCL", "")
        GetRegistrySettings.gp_GetPreferences(Name, grdSummary, grdSummary.DisplayLayout.Bands(0).Columns.Count, False, False)
        cmbViewBy.Text = gf_GetRegSetting(REGFOLDER, Name, "CMBVIEWBY", "Employee")
        cmbEmpfrom.Text = gf_GetRegSetting(REGFOLDER, Name, "CMBEMPFROM", "")
        cmbTo.Text = gf_GetRegSetting(REGFOLDER, Name, "CMBTO", "")
        fp_GetHiddenCols()
        chkActiveOnly.Checked = IIf(gf_GetRegSetting(REGFOLDER, Name, "chkActiveOnly", "1") = "0", False, True)
    End Sub
    ''' <summary>
    ''' Both print preview handlers use the same setup: a bold header carrying today's date, no
    ''' header or footer borders, landscape pages, zoom 1 and every column fitted to one page width.
    ''' Any failure is shown in a message box instead of stopping the preview.
    ''' </summary>
    Private Sub grdSummary_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles grdSummary.InitializePrintPreview
        Try
            ' Set the page header and footer to be printed when the document prints 
            e.DefaultLogicalPageLayoutInfo.PageHeader = "User Management Screen View. - Printed on:" & Today
            e.DefaultLogicalPageLayoutInfo.PageFooter = "Copyright 2003, 2004 Contoso Ltd."
            e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            'Set the location of the print preview window.  
            e.PrintPreviewSettings.DialogTop = 10
            e.PrintPreviewSettings.DialogLeft = 10
            e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = UIElementBorderStyle.None
            e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = UIElementBorderStyle.None
            'Set the initial zoom factor for the print preview window.  
            e.PrintPreviewSettings.Zoom = 1
            'Set the orientation to landscape. 
            e.PrintDocument.DefaultPageSettings.Landscape = True
            'Fit the width of all the columns to one page.
            e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    Private Sub grdDetails_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles grdDetails.InitializePrintPreview
        Try
            ' Set the page header and footer to be printed when the document prints 
            e.DefaultLogicalPageLayoutInfo.PageHeader = "User Management Screen View. - Printed on:" & Today
            e.DefaultLogicalPageLayoutInfo.PageFooter = "Copyright 2003, 2004 Contoso Ltd."
            e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            'Set the location of the print preview window.  
            e.PrintPreviewSettings.DialogTop = 10
            e.PrintPreviewSettings.DialogLeft = 10
            e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = UIElementBorderStyle.None
            e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = UIElementBorderStyle.None
            'Set the initial zoom factor for the print preview window.  
            e.PrintPreviewSettings.Zoom = 1
            'Set the orientation to landscape. 
            e.PrintDocument.DefaultPageSettings.Landscape = True
            'Fit the width of all the columns to one page.
            e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The combo KeyDown handlers all pass the key to the shared gp_ddkeyup routine. Only the
    ''' view-by handler discards any exception it raises.
    ''' </summary>
    Private Sub cmbTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbTo.KeyDown
        gp_ddkeyup(e, cmbTo, True)

    End Sub
    Private Sub cmbEmpfrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbEmpfrom.KeyDown
        gp_ddkeyup(e, cmbEmpfrom, True)

    End Sub

    Private Sub cmbViewBy_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbViewBy.KeyDown
        Try
            gp_ddkeyup(e, cmbViewBy, True)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when gf_CheckTimeLock answers 999 or 1000. Any other code, or an
    ''' exception, leaves the function at its default of False.
    ''' </summary>
    Private Function fp_checkEval(ByVal sProdCode As String) As Boolean

        Dim iCheck As Integer
        Try
            'Check the Timelock dates.
            iCheck = gf_CheckTimeLock(s_companyName, sProdCode & s_prodVersion, s_prodName, sProductAppendChar, "", "")
            If iCheck = 999 Or iCheck = 1000 Then
                'Eval check out.
                fp_checkEval = True
            Else
                fp_checkEval = False
            End If
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Two product codes open gsHelpFilePath directly as a process. All other codes show a topic
    ''' from a help file found next to the executable, with the topic chosen by the selected tab.
    ''' </summary>
    Private Sub cmdHelp()
        Try
            Dim sAppPath As String
            Dim sHFileName As String
            Dim sContext As String
            Dim sTimeContext As String

            ' If Velrovio Professional or WELLEZA Rep launch the new help.
            If s_ProductCode = "PM" Or s_ProductCode = "CE" Then
                Dim psi As New ProcessStartInfo(gsHelpFilePath)
                Process.Start(psi)
            Else
                ' Cuts the executable path at its last slash or backslash, dropping the separator:
                ' "C:\App\bin\x.exe" gives "C:\App\bin". gsHelpFilePath therefore has to start
                ' with a separator.
                sAppPath = Application.ExecutablePath.Substring _
                            (0, Application.ExecutablePath.LastIndexOfAny("\/".ToCharArray))
                sHFileName = sAppPath & gsHelpFilePath
                sContext = gsDwData
                ' sTimeContext is always empty here, so tab 1 always uses topic "425". Tab 0 uses
                ' gsDwData, or "424" when that is blank, and any other tab shows no help.
                sTimeContext = ""
                If sContext = "" Then sContext = "424"
                If sTimeContext = "" Then sTimeContext = "425"
                Select Case TBControl.SelectedTab.Index
                    Case 0
                        Help.ShowHelp(Me.ActiveControl, sHFileName, HelpNavigator.TopicId, sContext)
                    Case 1
                        Help.ShowHelp(Me.ActiveControl, sHFileName, HelpNavigator.TopicId, sTimeContext)
                End Select
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Tab 0 shows Save and hides Assign/UnAssign, and tab 1 does the reverse. Other tab indexes
    ''' leave the toolbar unchanged, and a missing tool key is silently ignored.
    ''' </summary>
    Private Sub fp_toggleTabVisible()
        Try
            Select Case TBControl.ActiveTab.Index
                Case 0
                    TB.Tools("kAssign").SharedProps.Visible = False
                    TB.Tools("kUnAssign").SharedProps.Visible = False
                    TB.Tools("kSave").SharedProps.Visible = True
                Case 1
                    TB.Tools("kAssign").SharedProps.Visible = True
                    TB.Tools("kUnAssign").SharedProps.Visible = True
                    TB.Tools("kSave").SharedProps.Visible = False
            End Select
        Catch ex As Exception
        End Try

    End Sub

#End Region


    Private Sub TBControl_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles TBControl.SelectedTabChanged
        fp_toggleTabVisible()
    End Sub

    ''' <summary>
    ''' Stores the version and provider in the shared globals before checking, because
    ''' gf_CheckLicensing reads them through the appended product code. On return code 0 it returns
    ''' "&lt;paid users&gt;|&lt;new key&gt;", for example "5|KEY"; any other code returns "-1".
    ''' </summary>
    Public Function ValidateLicKey(ByVal sLickKey As String, ByVal sAppCode As String, ByVal sAppName As String, ByVal sCompName As String, ByVal szPVersion As String, ByVal szProvider As String) As String
        Dim szNewKey As String
        Dim lReturnCode As Integer

        s_prodVersion = szPVersion
        s_provider = szProvider

        lReturnCode = gf_CheckLicensing(sCompName, sAppCode & s_prodVersion, sAppName, sProductAppendChar, sLickKey, szNewKey)
        If lReturnCode = 0 Then
            'Return the new key to the main app to store in the registry.....
            ValidateLicKey = gvi_NumOfPaidUsers.ToString _
                     & "|" & szNewKey
        Else
            ValidateLicKey = "-1"

        End If
    End Function

 
    Private Sub lnkHelp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnkHelp.MouseDown
        ' Opens the help context menu just below and right of the link's top-left corner, at
        ' offset (3, 15).
        cmHelp.Show(lnkHelp, New Point(3, 15))

    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        gp_ShowHelp(45, Me)
    End Sub

    ''' <summary>
    ''' Shows a numbered topic from the help file beside the executable, built the same way as in
    ''' cmdHelp. Errors go to gp_ErrHandler through the On Error jump.
    ''' </summary>
    Sub gp_ShowHelp(ByVal HelpIndex As Short, ByRef form As Form)
        On Error GoTo BQTLock_ERR

        Dim sAppPath As String
        Dim sHFileName As String

        sAppPath = Application.ExecutablePath.Substring _
        (0, Application.ExecutablePath.LastIndexOfAny("\/".ToCharArray))
        sHFileName = sAppPath & gsHelpFilePath

        Help.ShowHelp(Me.ActiveControl, sHFileName, HelpNavigator.TopicId, CStr(HelpIndex))
        Exit Sub
BQTLock_ERR:

        gp_ErrHandler(Err.Number, ErrorToString(Err.Number), "gp_ShowHelp()")
   
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        gp_ShowHelp(348, Me)
    End Sub

    Private Sub TBControl_ActiveTabChanged(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles TBControl.ActiveTabChanged
        ' Clears the first status bar panel so a message such as the security confirmation does
        ' not carry over to another tab.
        sbfrmMain.Items(0).Text = ""
    End Sub

    ''' <summary>
    ''' Clearing before adding keeps exactly one Status = "Active" condition, however often the box
    ''' is clicked. Unchecking removes the filter entirely.
    ''' </summary>
    Private Sub fp_ShowActiveOnly()
        If chkActiveOnly.Checked = True Then
            grdDetails.DisplayLayout.Bands(0).ColumnFilters("Status").ClearFilterConditions()

            grdDetails.DisplayLayout.Bands(0).ColumnFilters("Status").FilterConditions.
              Add(FilterComparisionOperator.Equals, "Active")
        Else
            grdDetails.DisplayLayout.Bands(0).ColumnFilters("Status").ClearFilterConditions()
        End If
    End Sub
    ''' <summary>
    ''' Setting Checked in code, as fp_GetReg does, raises no Click, so in the shown code the filter
    ''' is applied only through this handler.
    ''' </summary>
    Private Sub chkActiveOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActiveOnly.Click
        fp_ShowActiveOnly()
    End Sub


    ''' <summary>
    ''' Returns False only when applying a named template fails. The "Default" or blank path and a
    ''' successful template apply both return True after EmpNSS is updated.
    ''' </summary>
    Private Function fp_SecuritySave(ByVal explicitlyUpdate As Boolean, ByVal EmpID As String) As Boolean
        Dim sSql As String
        Dim oCmd As OleDbCommand
        Dim daSecurityTemplate As OleDbDataAdapter
        Dim dtTemplateSettings As DataTable
        Dim arrCurrentEmployeeSettings() As String
        Dim sCurrentEmployeeSettings As String
        Dim sDefaultEmpSettings As String
        Dim sNewTemplateEmployeeSettings As String
        Dim errorMessage As String
        Dim bSecurityDefaults As Boolean
        Dim i As Integer

        If cmbNSS.Text = "Default" OrElse cmbNSS.Text = "" Then
            Call fp_AssignSecurityDefaults(EmpID.Trim)
        Else

            sNewTemplateEmployeeSettings = String.Empty
            errorMessage = String.Empty

            oCmd = New OleDbCommand
            sCurrentEmployeeSettings = ""
            dtTemplateSettings = New DataTable
            Try
                bSecurityDefaults = True
                ' Prepares the shared connection cnGlobal, which both the scalar query and the
                ' adapter use.
                gp_cnGlobal(bSecurityDefaults)
                'Get the current employee setting
                sSql = "SELECT Settings FROM SecurityTable WHERE ModuleID=0 AND EmployeeID = ?"
                oCmd.CommandText = sSql
                oCmd.CommandType = CommandType.Text
                oCmd.Connection = cnGlobal
                oCmd.Parameters.AddWithValue("@EmployeeID", If(EmpID, String.Empty))
                'Using the command object directly for the scalar case is the most efficient
                sCurrentEmployeeSettings = oCmd.ExecuteScalar & ""
                'Seeding an employee means we want to set his security based on the template.
                'It's done when new employees are created and the don't have any security
                'associated with them.
                If sCurrentEmployeeSettings.Trim = "" Then ' Seed Mode only...
                    ' An employee with no module 0 row gets the encrypted employee ID as the
                    ' leading field. An existing row keeps only its first pipe-delimited field. In
                    ' both cases the prefix ends with "|".
                    sCurrentEmployeeSettings = DoEncrypt(EmpID) & "|"
                Else
                    arrCurrentEmployeeSettings = Split(sCurrentEmployeeSettings, "|")
                    sCurrentEmployeeSettings = arrCurrentEmployeeSettings(0) & "|"
                End If
                '******** END OF SEED CODE **************
                sSql = "SELECT ModuleID, Settings From EmpSecurityTemplate Where SettingName=?;"

                daSecurityTemplate = New OleDbDataAdapter(sSql, cnGlobal)
                daSecurityTemplate.SelectCommand.Parameters.AddWithValue("@SettingName", cmbNSS.Text)
                daSecurityTemplate.Fill(dtTemplateSettings)
                ' assign the employee settings for each module.

                For i = 0 To dtTemplateSettings.Rows.Count - 1
                    ' The module 0 template row has its own leading field swapped for the
                    ' employee's prefix: employee "X|a|b" and template "T|c|d" give "X|c|d". A
                    ' template value with no "|" makes IndexOf return -1, so Substring(0) keeps
                    ' the whole value, giving "X|" plus that value. Rows for other modules are
                    ' copied unchanged.
                    If CShort(dtTemplateSettings.Rows(i).Item(0)) = 0 Then
                        sDefaultEmpSettings = dtTemplateSettings.Rows(i).Item(1) & ""

                        sDefaultEmpSettings = sDefaultEmpSettings.Substring(sDefaultEmpSettings.IndexOf("|") + 1)
                        sNewTemplateEmployeeSettings = sCurrentEmployeeSettings & sDefaultEmpSettings & ""
                    Else
                        sNewTemplateEmployeeSettings = dtTemplateSettings.Rows(i).Item(1) & ""

                    End If
                    ' A nonzero result throws, which stops the loop. Modules written before the
                    ' failure keep their new settings.
                    If gf_setSecuritySettings(CInt(dtTemplateSettings.Rows(i).Item(0)), EmpID, sNewTemplateEmployeeSettings, errorMessage) <> 0 Then Throw New ApplicationException(errorMessage)
                Next

            Catch ex As Exception
                MessageBox.Show(ex.Message)
                ' Returning here skips the EmpNSS update below. Finally still runs first and
                ' disposes the adapter, which may be Nothing if the failure came before it was
                ' created.
                Return False
            Finally
                If daSecurityTemplate IsNot Nothing Then daSecurityTemplate.Dispose()
                daSecurityTemplate = Nothing
                dtTemplateSettings.Dispose()
                dtTemplateSettings = Nothing
                oCmd.Dispose()
                oCmd = Nothing

            End Try
        End If

        ' Runs for both branches after the Try, so EmpNSS is written only when the template was
        ' applied. Quotes are doubled so a name with an apostrophe stays inside the
        ' literal.
        gf_GenericNonQueryExecute("Update Employee set EmpNSS='" & Replace(cmbNSS.Text, "'", "''") & "' where EmployeeID='" & Replace(EmpID, "'", "''") & "'")
        Return True
    End Function
    ''' <summary>
    ''' The Do…Loop While runs its body before testing, so modules 0 through 30 each get their
    ''' defaults, 31 calls in all. Each module's default string is built from the encrypted employee
    ''' ID and then stored by gf_setSecuritySettings.
    ''' </summary>
    Private Sub fp_AssignSecurityDefaults(ByVal ls_EmpID As String)

        Dim iModuleID As Integer
        Dim sDefaultTable As String
        Dim sErrorMessage As String

        sDefaultTable = String.Empty
        sErrorMessage = String.Empty
        iModuleID = 0

        Do
            ' Get the dafault  settings for the module.
            sDefaultTable = TimeLockRegLic.gf_getDefaultSecuritySettings(DoEncrypt(ls_EmpID), "H", iModuleID)
            gf_setSecuritySettings(iModuleID, ls_EmpID, sDefaultTable, sErrorMessage)
            iModuleID = iModuleID + 1
        Loop While iModuleID <= 30

    End Sub

    Private Sub fp_fillSecurityCombo()
        Try
            ' DISTINCT lists each template name once even though a template has one row per
            ' module.
            Dim sSQL As String = "SELECT DISTINCT SettingName FROM EmpSecurityTemplate"
            cmbNSS.DataSource = gf_genericQueryExecute(sSQL)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing happens for blank text. Text typed without a matching row is rejected. The save runs
    ''' only after RowSelected has set bEmpNSSChanged, and the employee comes from the
    ''' ProductsEmployees cell of grdDetails' active row.
    ''' </summary>
    Private Sub cmbNSS_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNSS.AfterCloseUp
        Dim sEmpID As String


        If cmbNSS.Text.Trim <> String.Empty Then
            If CType(sender, Infragistics.Win.UltraWinGrid.UltraCombo).SelectedRow Is Nothing Then
                MessageBox.Show(cmbNSS.Text & " security template does not exist", "VelroVio", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Update the Employee with the appropriate security values based on the template

            If bEmpNSSChanged Then

                Dim bIsSupervisor As Boolean = False
                sEmpID = CStr(grdDetails.ActiveRow.Cells("ProductsEmployees").Value)
                Try
                    ' A missing column, or a null or non-Boolean cell, leaves the flag False.
                    bIsSupervisor = CBool(grdDetails.ActiveRow.Cells("WELLEZA").Value)
                Catch ex As Exception

                End Try
                ' The status bar reports success only when fp_SecuritySave returns True. A failure
                ' has already been shown by its own message box.
                If fp_SecuritySave(True, sEmpID) Then sbfrmMain.Items(0).Text = "Security assigned successfully"
            End If

        End If

    End Sub

    Private Sub cmbNSS_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbNSS.InitializeLayout
        ' Columns are resized to fill the drop-down and headers are hidden, so the list shows only
        ' the template names.
        cmbNSS.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns

        e.Layout.Bands(0).ColHeadersVisible = False
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub
        
    Private Sub cmbNSS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbNSS.KeyDown
        ' Marks Delete as handled before passing the key to gp_ddkeyup.
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If

        gp_ddkeyup(e, cmbNSS, True)
    End Sub
    ''' <summary>
    ''' Suppresses every typed character except Tab (code 9), so a template can only be picked from
    ''' the list. For example 'a' (97) is handled and never reaches the text.
    ''' </summary>
    Private Sub cmbNSS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbNSS.KeyPress
        Dim iAscii As Short

        iAscii = Asc(e.KeyChar)
        If iAscii <> System.Windows.Forms.Keys.Tab Then
            iAscii = 0
        End If

        If iAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub cmbNSS_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbNSS.RowSelected
        bEmpNSSChanged = True
    End Sub
    ''' <summary>
    ''' With Resume Next, a failing line is skipped and the next one still runs. If cmbNSS has no
    ''' selected row, the deselect fails but the EmpNSS drop-down still opens, and any other key
    ''' error is ignored.
    ''' </summary>
    Private Sub grdDetails_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdDetails.KeyDown
        On Error Resume Next

        Select Case grdDetails.ActiveCell.Column.Key.ToUpper
            Case "EMPNSS".ToUpper
                If grdDetails.ActiveCell.DroppedDown = False Then
                    cmbNSS.SelectedRow.Selected = False
                    grdDetails.ActiveCell.DroppedDown = True
                End If

        End Select


    End Sub

    ''' <summary>
    ''' Replaces the letter o or O with the digit zero as it is typed, so "1o2" is entered as "102".
    ''' </summary>
    Private Sub grdSummary_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdSummary.KeyPress
        'UFIS-43
        If CStr(e.KeyChar) = "o" Or CStr(e.KeyChar) = "O" Then
            e.KeyChar = "0"c
        End If
    End Sub
End Class
