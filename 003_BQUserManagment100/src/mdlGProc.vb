Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System


''' <summary>
''' Shared global helpers for a Windows Forms application built on Infragistics grids, combos and
''' tab controls, plus the process-wide state they use: one OleDb connection, per-product flavor
''' codes and custom-label arrays. Most data helpers first call gp_cnGlobal(True), which creates
''' cnGlobal on demand and opens it from strConnAC, then run their SQL on it. The grid helpers
''' style, navigate, search and select rows, and save or restore sort, filter and column settings
''' through gf_SaveRegSetting, gf_GetRegSetting and HKEY_CURRENT_USER. gf_crypt is a reversible
''' string cipher, and DoEncrypt wraps it with a round-trip check.
''' </summary>
Module mdlGProc

#Region "Global Variables"
    Public Form_SelectionFormula As String
    Public gb_fromfiletpanel As Boolean
    Public gb_LogEvents As Boolean
    Public gs_GroupingType As String
    Public gs_ReportDir As String
    Private Const colorOpenMode As Short = 2

    ''' <summary>
    ''' Starts as 255 spaces. gp_cnGlobal copies whatever this holds into cnGlobal.ConnectionString
    ''' at each open, so a real connection string has to be assigned before the first
    ''' gp_cnGlobal(True) call.
    ''' </summary>
    Public strConnAC As String = Space(255)
    Public gsAPP_CODE As String = "BQ100"
    ''' <summary>
    ''' An upper bound of 19 gives 20 slots (0 to 19). gp_GetEmployeeCustomLabel fills only slot 0,
    ''' with the Employee table caption.
    ''' </summary>
    Public gs_Employee_CusLabels(19) As String
    ''' <summary>
    ''' An upper bound of 16 gives 17 slots. gp_GetVendorCustomLabel fills only slot 0, with the
    ''' Vendor table caption.
    ''' </summary>
    Public gs_Vendor_CusLabels(16) As String
#End Region

#Region "Custom Exception Class"
    ''' <summary>
    ''' Declares no members, so the only thing that sets it apart from Exception is its type in a
    ''' Catch clause.
    ''' </summary>
    Public Class CustomException
        Inherits Exception

    End Class
#End Region

#Region "Custom Focus Filters"
    ''' <summary>
    ''' Draw filter that stops a control from painting its focus rectangle; gp_SetTabs installs it
    ''' on tab controls. The control asks GetPhasesToFilter which phases to route here and then
    ''' calls DrawElement during those phases.
    ''' </summary>
    Public Class NoFocusRect
        Implements Infragistics.Win.IUIElementDrawFilter
        ' returning true in DrawElement causes the element not 
        ' to be drawn
        Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) _
        As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
            Return True
        End Function

        ' the GetPhasesToFilter is used to specify to a control and 
        ' its UI Elements what phases it wants to intercept and 
        ' filter. The returned value is a flag enumeration so 
        ' multiple phases can be specified. 
        Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) _
        As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter

            ' we are only interested in the FocusRect
            Return Win.DrawPhase.BeforeDrawFocusRect
        End Function

    End Class

    ''' <summary>
    ''' Draw filter that gp_SetColorScheme installs on grids and combos. It replaces each cell's
    ''' border with a single line on the cell's right edge, which leaves column separators but no
    ''' horizontal row lines.
    ''' </summary>
    Public Class NoRowBorders_DrawFilter
        Implements Infragistics.Win.IUIElementDrawFilter

        Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) _
        As Infragistics.Win.DrawPhase Implements Win.IUIElementDrawFilter.GetPhasesToFilter
            ' For any element that is not a cell, the function falls through and returns the
            ' default DrawPhase value of zero. That means no phases, so rows, headers and other
            ' elements draw normally.
            If TypeOf drawParams.Element Is CellUIElement Then
                ' DrawPhase is a flag enumeration, so Or asks for both phases at once for every
                ' cell element.
                Return Win.DrawPhase.BeforeDrawBorders Or Win.DrawPhase.AfterDrawElement
            End If
        End Function


        ''' <summary>
        ''' Returning True in BeforeDrawBorders skips the control's own border drawing. In
        ''' AfterDrawElement the filter draws its own line and returns True. Any other phase reaches
        ''' End Function and returns False, so default drawing goes on.
        ''' </summary>
        Function DrawElement(ByVal drawPhase As Win.DrawPhase, ByRef drawParams As Win.UIElementDrawParams) _
        As Boolean Implements Win.IUIElementDrawFilter.DrawElement
            ' We don't want the default cell borders, 
            ' so always tell the control not to draw them.
            Select Case drawPhase

                Case Win.DrawPhase.BeforeDrawBorders
                    Return True
                ' Rectangle.Inflate with 0 and 1 stretches the rectangle one pixel above and below
                ' the cell. The right-edge lines of cells in consecutive rows therefore overlap.
                Case Win.DrawPhase.AfterDrawElement

                    ' For cell Elements (on any row in the 
                    ' control) draw a line at the right edge of 
                    ' the element.
                    Dim cell As CellUIElement = CType(drawParams.Element, CellUIElement)

                    ' Draw the line on the cell. use the 
                    ' DrawBorders method of the DrawParams object 
                    ' rather than creating a pen and calling 
                    ' System.Drawing.Graphics.DrawLine.. 

                    drawParams.DrawBorders(Win.UIElementBorderStyle.Solid, System.Windows.Forms.Border3DSide.Right,
                        Rectangle.Inflate(cell.Rect, 0, 1))
                    Return True

            End Select
        End Function
    End Class
#End Region

#Region "Colors"
    Public Enum AF_STYLE
        ResizeAllColumns = 1
        None = 0
        ExtendLastColumn = 2
    End Enum

    'VELROVIO GLOBAL COLOR SCHEMES
    Public Enum VelroVioTheme
        LIGHT_BLUE
        GOLDEN
        CUSTOM
    End Enum

    Public g_CurrentTheme As VelroVioTheme = VelroVioTheme.LIGHT_BLUE
#End Region

#Region "Windows API Declares"
    ''' <summary>
    ''' Win32 CopyFile through its ANSI entry point. A nonzero bFailIfExists makes the copy fail
    ''' when the target file already exists, and a return of zero means the copy failed.
    ''' </summary>
    Public Declare Function CopyFile Lib "kernel32" Alias "CopyFileA" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String, ByVal bFailIfExists As Integer) As Integer
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)
    ''' <summary>
    ''' ShellExecute returns a value greater than 32 on success and a value of 32 or less as an
    ''' error code. SW_SHOW is a usual value for nShowCmd.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Message that Windows sends to a window to ask for its size and position limits. Its LParam
    ''' points to a MINMAXINFO structure.
    ''' </summary>
    Public Const WM_GETMINMAXINFO As Integer = &H24

    '----- Select a color in common control dialog -----
    Public Declare Function ChooseColorA Lib "comdlg32.dll" _
        (ByRef pChoosecolor As CHOOSECOLOR) As Integer

    ''' <summary>
    ''' Exposes the Win32 WinHelpA function under the name RAHelp. The window handle is declared as
    ''' a 32-bit Integer rather than an IntPtr.
    ''' </summary>
    Public Declare Function RAHelp Lib "user32" Alias "WinHelpA" _
    (ByVal hwnd As Integer, _
     ByVal lpHelpFile As String, _
     ByVal wCommand As Integer, _
     ByVal dwData As Integer) As Integer



    ''' <summary>
    ''' Passed by reference to ChooseColorA. The dialog needs lStructSize set to the structure's
    ''' size before the call, and it returns the chosen color in rgbResult as a COLORREF, with red
    ''' in the low byte.
    ''' </summary>
    Public Structure CHOOSECOLOR
        Dim lStructSize As Integer
        Dim hWndOwner As Integer
        Dim hInstance As Integer
        Dim rgbResult As Integer
        Dim lpCustColors As String
        Dim flags As Integer
        Dim lCustData As Integer
        Dim lpfnHook As Integer
        Dim lpTemplateName As String
    End Structure

    ''' <summary>
    ''' Windows fills this in for WM_GETMINMAXINFO. Changing ptMinTrackSize or ptMaxTrackSize limits
    ''' how small or large the user can drag the window, and ptMaxSize with ptMaxPosition set the
    ''' maximized bounds.
    ''' </summary>
    Public Structure MINMAXINFO
        Dim ptReserved As POINTAPI
        Dim ptMaxSize As POINTAPI
        Dim ptMaxPosition As POINTAPI
        Dim ptMinTrackSize As POINTAPI
        Dim ptMaxTrackSize As POINTAPI
    End Structure

    Public Const SW_SHOW As Integer = 1

    ''' <summary>
    ''' Fields follow the Win32 OPENFILENAME order. lpstrFile is the buffer that receives the chosen
    ''' path and nMaxFile gives its size; nFileOffset and nFileExtension are 16-bit positions of the
    ''' file name and extension within that buffer.
    ''' </summary>
    Public Structure OPENFILENAME
        Dim lStructSize As Integer
        Dim hWndOwner As Integer
        Dim hInstance As Integer
        Dim lpstrFilter As String
        Dim lpstrCustomFilter As String
        Dim nMaxCustFilter As Integer
        Dim nFilterIndex As Integer
        Dim lpstrFile As String
        Dim nMaxFile As Integer
        Dim lpstrFileTitle As String
        Dim nMaxFileTitle As Integer
        Dim lpstrInitialDir As String
        Dim lpstrTitle As String
        Dim flags As Integer
        Dim nFileOffset As Short
        Dim nFileExtension As Short
        Dim lpstrDefExt As String
        Dim lCustData As Integer
        Dim lpfnHook As Integer
        Dim lpTemplateName As String
    End Structure

    ''' <summary>
    ''' Two 32-bit coordinates, matching the Win32 POINT layout used inside MINMAXINFO.
    ''' </summary>
    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

#End Region

#Region "Keys Navigation"
    ''' <summary>
    ''' Lets a text box drive a grid used as a pick list. Down makes the grid visible, raises it
    ''' above sibling controls and moves the active row down one. Up moves it up one only while the
    ''' grid is visible, and any other key does nothing. The two False arguments send the action
    ''' with no Shift or Ctrl state.
    ''' </summary>
    Public Sub KeysNavigate(ByVal grd As UltraGrid, ByVal keycode As System.Windows.Forms.Keys)

        '***************************************************************************************************

        ' NAME: KeysNavigate

        ' DESCRIPTION: moves the grid row up or down with the arrow keys

        '***************************************************************************************************

        If keycode = System.Windows.Forms.Keys.Down Then
            grd.Visible = True
            grd.BringToFront()
            grd.PerformAction(UltraGridAction.BelowRow, False, False)
        ElseIf keycode = System.Windows.Forms.Keys.Up AndAlso grd.Visible Then
            grd.PerformAction(UltraGridAction.AboveRow, False, False)
        End If

    End Sub
#End Region

#Region "Dynamic Setting Of Application Menu Security Flavors"
    ''' <summary>
    ''' Each flavor code starts as "E" until gp_SetProductFlavorCodes overwrites it, and
    ''' gp_GetProductFlavorCodes reads it back by two-letter product code.
    ''' </summary>
    Public gs_BQFlavor As String = "E"
    Public gs_WSFlavor As String = "E"
    Public gs_ETFlavor As String = "E"
    Public gs_AGFlavor As String = "E"
    Public gs_CEFlavor As String = "E"
    Public gs_PMFlavor As String = "E"
    Public gs_ASFlavor As String = "E"
    ''' <summary>
    ''' The code is matched case-insensitively after ToUpper, so "ws" and "WS" both set gs_WSFlavor.
    ''' Only WS, AG, AS, ET, CE and PM are matched. Any other code, BQ included, leaves every flag
    ''' unchanged. pFlavor is stored exactly as passed, and a Nothing product code throws at
    ''' ToUpper.
    ''' </summary>
    Friend Sub gp_SetProductFlavorCodes(ByVal pProdCodeOnly As String, ByVal pFlavor As String)

        '***************************************************************************************************

        ' NAME: gp_SetProductFlavorCodes

        ' DESCRIPTION: sets the global variables for each flavor of flags

        '***************************************************************************************************

        Dim strLocal As String = pProdCodeOnly.ToUpper
        If strLocal = "WS" Then
            gs_WSFlavor = pFlavor
        ElseIf strLocal = "AG" Then
            gs_AGFlavor = pFlavor
        ElseIf strLocal = "AS" Then
            gs_ASFlavor = pFlavor
        ElseIf strLocal = "ET" Then
            gs_ETFlavor = pFlavor
        ElseIf strLocal = "CE" Then
            gs_CEFlavor = pFlavor
        ElseIf strLocal = "PM" Then
            gs_PMFlavor = pFlavor
        End If

    End Sub

    ''' <summary>
    ''' Case-insensitive lookup over seven codes, BQ included; for example "pm" returns gs_PMFlavor.
    ''' An unknown code matches no Case and falls to End Function, so the result is Nothing rather
    ''' than an empty string.
    ''' </summary>
    Friend Function gp_GetProductFlavorCodes(ByVal pProdCodeOnly As String) As String

        '***************************************************************************************************

        ' NAME: gp_GetProductFlavorCodes

        ' DESCRIPTION: gets the global variables for each flavor of flags

        '***************************************************************************************************

        Dim strLocal As String = pProdCodeOnly.ToUpper

        Select Case strLocal

            Case "BQ"
                Return gs_BQFlavor
            Case "WS"
                Return gs_WSFlavor
            Case "AG"
                Return gs_AGFlavor
            Case "AS"
                Return gs_ASFlavor
            Case "ET"
                Return gs_ETFlavor
            Case "CE"
                Return gs_CEFlavor
            Case "PM"
                Return gs_PMFlavor
        End Select

    End Function

#End Region

#Region "Grid Navigation Procedures"
    ''' <summary>
    ''' While a grid cell is being edited, the arrow keys move to a neighbouring cell and keep the
    ''' editor open. The grid is late-bound as Object, and On Error Resume Next makes any failing
    ''' call, such as one on a missing ActiveCell, be skipped rather than raised.
    ''' </summary>
    Public Sub gp_GridNavigation(ByRef objGrid As Object, ByRef e As System.Windows.Forms.KeyEventArgs)

        '***************************************************************************************************

        ' NAME: gp_GridNavigation

        ' DESCRIPTION: does enter as tab, left-right and up-down navigation

        '***************************************************************************************************

        On Error Resume Next

        ' CurrentState is a set of flags, so the InEdit bit is masked out and compared. Outside
        ' edit mode the sub returns and the grid keeps its own arrow-key behavior.
        If (objGrid.CurrentState And UltraGridState.InEdit) <> UltraGridState.InEdit Then Exit Sub
        ' While the active cell's dropdown list is open, the arrow keys are left for the list to
        ' move through its items.
        If (objGrid.ActiveCell.DroppedDown) = True Then Exit Sub

        ' Only the four arrow keys are handled. Every other key goes to the Else branch and leaves
        ' e untouched.
        If e.KeyCode = System.Windows.Forms.Keys.Left Or _
                e.KeyCode = System.Windows.Forms.Keys.Right Or _
                e.KeyCode = System.Windows.Forms.Keys.Up Or _
                e.KeyCode = System.Windows.Forms.Keys.Down Then

            If e.KeyCode = System.Windows.Forms.Keys.Left Then

                ' Go to previous cell (shift-tab capability)
                e.Handled = True
                ' Each move takes three steps. Exiting edit mode ends the edit on the current
                ' cell, the grid moves, and edit mode is entered again so typing carries on in the
                ' new cell. Setting e.Handled keeps the editor from also acting on the key.
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.ExitEditMode, False, False)
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.PrevCellByTab, False, False)
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.EnterEditMode, False, False)

            ElseIf e.KeyCode = System.Windows.Forms.Keys.Right Then

                ' Go to next cell (tab capability)
                e.Handled = True
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.ExitEditMode, False, False)
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.NextCellByTab, False, False)
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.EnterEditMode, False, False)

            ElseIf e.KeyCode = System.Windows.Forms.Keys.Up Then

                ' go to cell in above row
                e.Handled = True
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.ExitEditMode, False, False)
                ' AboveCell and BelowCell keep the same column and change rows. The Left and Right
                ' branches instead use the tab actions, which step through cells in tab order.
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.AboveCell, False, False)
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.EnterEditMode, False, False)

            ElseIf e.KeyCode = System.Windows.Forms.Keys.Down Then

                ' go to cell in below row
                e.Handled = True
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.ExitEditMode, False, False)
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.BelowCell, False, False)
                objGrid.PerformAction(Win.UltraWinGrid.UltraGridAction.EnterEditMode, False, False)
            End If

        Else
            Exit Sub

        End If


    End Sub

#End Region

#Region "Global Error Proc"
    Public Sub gp_ErrHandler(ByVal s As String, ByVal x As String, ByVal y As String)

        '***************************************************************************************************

        ' NAME: gp_ErrHandler

        ' DESCRIPTION: global error handler

        '***************************************************************************************************

    End Sub

#End Region

#Region "enter key as tab"
    ''' <summary>
    ''' Copies every mapping bound to Tab into a new mapping for Enter, with the same action,
    ''' required and disallowed states, and modifier-key rules. Enter then does in the grid whatever
    ''' Tab does. The existing Tab mappings stay in place, and calling this twice adds a second set
    ''' of Enter mappings.
    ''' </summary>
    Public Sub gp_MakeEnterActLikeTab(ByVal Grid As UltraGrid)

        '***************************************************************************************************

        ' NAME: gp_MakeEnterActLikeTab

        ' DESCRIPTION: sets the proc for using the enter key as a tab

        '***************************************************************************************************

        Dim MyKAmapping As Infragistics.Win.UltraWinGrid.GridKeyActionMapping
        Dim me_mapping As Infragistics.Win.UltraWinGrid.GridKeyActionMapping

        For Each me_mapping In Grid.KeyActionMappings
            If me_mapping.KeyCode = System.Windows.Forms.Keys.Tab Then

                ' The constructor arguments are copied field by field, so Enter works only in the
                ' grid states where the matching Tab mapping works, and with the same Shift, Ctrl
                ' and Alt conditions.
                MyKAmapping = New Infragistics.Win.UltraWinGrid.GridKeyActionMapping( _
                   System.Windows.Forms.Keys.Enter, _
                   me_mapping.ActionCode, _
                   me_mapping.StateDisallowed, _
                   me_mapping.StateRequired, _
                   me_mapping.SpecialKeysDisallowed, _
                   me_mapping.SpecialKeysRequired)

                Grid.KeyActionMappings.Add(MyKAmapping)
            End If
        Next me_mapping

    End Sub

#End Region

#Region "remove quotes"
    ''' <summary>
    ''' Builds a new string one character at a time and doubles each apostrophe so the text can sit
    ''' inside a single-quoted SQL or filter literal; for example O'Neil becomes O''Neil. For an
    ''' empty or Nothing input the loop never runs and the function returns Nothing, not an empty
    ''' string.
    ''' </summary>
    Public Function gf_CleanString(ByVal sInput As String) As String

        '***************************************************************************************************

        ' NAME: gf_CleanString

        ' DESCRIPTION: Function takes the passed string value and 
        '               doubles any single quote characters

        ' RETURNS: Cleaned string

        '***************************************************************************************************

        Dim lCount As Short
        Dim sClean As String

        For lCount = 1 To Len(sInput)
            If Mid(sInput, lCount, 1) = "'" Then
                sClean = sClean & "''"
            Else
                sClean = sClean & Mid$(sInput, lCount, 1)
            End If
        Next

        gf_CleanString = sClean

    End Function

#End Region

#Region "Save grid sort order"
    ''' <summary>
    ''' Saves the first sorted column of band 0 as two values under the form's section: the
    ''' direction in RecordSort and the column key in RecordSource. It uses the fixed application
    ''' code "RA2006", while SaveGridSort writes the same pair under gsAPP_CODE. Errors are shown in
    ''' a message box.
    ''' </summary>
    Public Sub gp_SaveGridSort(ByVal gridsort As UltraGrid, ByVal frmName As String, ByVal RecordSort As String, ByVal RecordSource As String, Optional ByVal sortCol As String = "")

        ' gp_SaveGridSort: Saves sort order of grid

        Dim oneString As String
        Try
            oneString = String.Empty
            ' Only the first sorted column counts. Ascending gives ASC and descending gives DESC;
            ' any other indicator leaves an empty string. With no sorted columns at all the
            ' direction saved is ASC.
            If gridsort.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                If gridsort.DisplayLayout.Bands(0).SortedColumns(0).SortIndicator = SortIndicator.Ascending Then
                    oneString = "ASC"
                ElseIf gridsort.DisplayLayout.Bands(0).SortedColumns(0).SortIndicator = SortIndicator.Descending Then
                    oneString = "DESC"
                End If
            Else
                oneString = "ASC"
            End If
            gf_SaveRegSetting("RA2006", frmName, RecordSort, Trim(oneString))

            ' The column saved is the sorted column's key, or sortCol when nothing is sorted, or
            ' the first column's key when sortCol is also empty. For example, an unsorted grid
            ' with sortCol "Name" saves ASC and Name.
            If gridsort.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                oneString = gridsort.DisplayLayout.Bands(0).SortedColumns(0).Key
            ElseIf sortCol = "" Then
                oneString = gridsort.DisplayLayout.Bands(0).Columns(0).Key
            Else
                oneString = sortCol
            End If
            gf_SaveRegSetting("RA2006", frmName, RecordSource, oneString)

        Catch objError As Exception
            'There was an error saving the sort order
            MsgBox(objError.Message)
        End Try

    End Sub
#End Region

#Region "set Grid layout"
    ''' <summary>
    ''' Meant to be called from a grid's InitializeLayout handler. It sets layout-wide defaults: a
    ''' click selects the whole row, a fixed add-row sits on top, and a header click sorts by that
    ''' single column. Band-level overrides take precedence over these, and gp_SetColorScheme sets
    ''' HeaderClickAction per band.
    ''' </summary>
    Public Sub gp_SetGridlayout(ByVal e As Win.UltraWinGrid.InitializeLayoutEventArgs)

        '***************************************************************************************************

        ' NAME: gp_SetGridlayout

        ' DESCRIPTION: sets layout properties for all grids

        '***************************************************************************************************

        With e.Layout.Override
            .CellClickAction = Win.UltraWinGrid.CellClickAction.RowSelect
            .AllowDelete = Win.DefaultableBoolean.True
            .AllowUpdate = Win.DefaultableBoolean.True
            .AllowAddNew = Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
            .HeaderAppearance.TextHAlign = Win.HAlign.Left
            .HeaderClickAction = UltraWinGrid.HeaderClickAction.SortSingle
            .RowSelectors = Win.DefaultableBoolean.False
        End With


    End Sub
#End Region

#Region "clean string 2"
    ''' <summary>
    ''' Trims leading and trailing white space before doubling apostrophes, so "  O'Neil " becomes
    ''' O''Neil. Unlike gf_CleanString it returns an empty string for empty input, but a Nothing
    ''' input throws at Trim.
    ''' </summary>
    Public Function gf_CleanString2(ByVal sInput As String) As String

        '***************************************************************************************************

        ' NAME: gf_CleanString2

        ' DESCRIPTION: Function trims the passed string value and 
        '               doubles any single quote characters

        ' RETURNS: Cleaned string

        '***************************************************************************************************

        sInput = sInput.Trim
        Return sInput.Replace("'", "''")

    End Function
#End Region

#Region "Get decimal Date"
    ''' <summary>
    ''' ToOADate gives the OLE Automation date: whole days since the OLE base date plus the time of
    ''' day as a fraction, so noon adds .5. The number is converted to text with the current
    ''' culture.
    ''' </summary>
    Public Function gf_GetDecimalDate(ByVal pDate As Date) As String

        '***************************************************************************************************

        ' NAME: gf_GetDecimalDate

        ' DESCRIPTION: Function takes a date and returns it's decimal version

        ' RETURNS: decimal date

        '***************************************************************************************************

        Dim strResult As String = ""
        Dim sDateStr As String

        On Error Resume Next
        sDateStr = pDate.ToOADate.ToString
        ' In cultures that use a comma as the decimal separator, 36526,5 becomes 36526.5. The text
        ' then always uses a period, whatever the regional settings.
        sDateStr = sDateStr.Replace(",", ".")
        strResult = sDateStr

        Return strResult

    End Function

#End Region

#Region "get US Date"
    ''' <summary>
    ''' Joins month, day and year with slashes and no zero padding. For example month 3, day 7 gives
    ''' "3/7/" followed by the year, never "03/07/".
    ''' </summary>
    Public Function MakeUSDATE(ByVal inDate As Date) As String

        '***************************************************************************************************

        ' NAME: MakeUSDATE

        ' DESCRIPTION: gets US date

        ' RETURNS: US date

        '***************************************************************************************************

        Dim sTmpStr As String

        On Error Resume Next
        sTmpStr = inDate.Month & "/" & inDate.Day & "/" & inDate.Year
        'Return general date if there was an error
        If Err.Number <> 0 Then
            sTmpStr = "01/01/100"
        End If

        Return sTmpStr

    End Function

#End Region

#Region "Get Filter Settings"
    ''' <summary>
    ''' Restores a filter check box and a multi-select grid from the Filters subkey under the form's
    ''' section, then writes a summary of the selection into the text box.
    ''' </summary>
    Public Sub gp_GetFilterSettings(ByVal frmName As String, ByRef chk As System.Windows.Forms.CheckBox, ByRef grid As UltraWinGrid.UltraGrid, ByRef txtBox As TextBox)

        '***************************************************************************************************

        ' NAME: gp_GetFilterSettings

        ' DESCRIPTION: gets the grid filters

        '***************************************************************************************************

        Dim strCustFilter As String

        ' The stored text is converted to a CheckState: "0" is Unchecked (also the default when
        ' nothing is saved), "1" is Checked and "2" is Indeterminate.
        chk.CheckState = CType(gf_GetRegSetting(gsAPP_CODE, frmName & "\Filters", chk.Name, "0"), CheckState)
        ' The grid's value is a comma-separated list of row positions, which
        ' gp_GridSelectSavedRows turns back into selected rows. When nothing is saved, the empty
        ' default leaves the selection as it is.
        strCustFilter = gf_GetRegSetting(gsAPP_CODE, frmName & "\Filters", grid.Name, "")

        gp_GridSelectSavedRows(grid, strCustFilter)

        ' Two or more selected rows show a count, such as "3 Item(s) Selected". One row shows the
        ' text of its first cell, and none shows an empty box.
        If grid.Selected.Rows.Count > 1 Then
            txtBox.Text = grid.Selected.Rows.Count & " Item(s) Selected"
        ElseIf grid.Selected.Rows.Count = 1 Then
            txtBox.Text = grid.Selected.Rows(0).Cells(0).Text
        Else
            txtBox.Text = ""
        End If

    End Sub
#End Region

#Region "Select and show filtered rows(used in gp_GetFilterSettings)"
    ''' <summary>
    ''' Selects rows by position from a comma-separated list; for example "0,3,7" selects rows 0, 3
    ''' and 7 of the top-level rows. Rows already selected stay selected. Each entry is converted
    ''' from text to an index, and On Error Resume Next skips entries that are not numbers or are
    ''' out of range.
    ''' </summary>
    Friend Sub gp_GridSelectSavedRows(ByRef MyGrid As UltraWinGrid.UltraGrid, ByVal MyList As String)

        '***************************************************************************************************

        ' NAME: gp_GridSelectSavedRows

        ' DESCRIPTION: gets the selected rows

        '***************************************************************************************************

        Dim MyListArray() As String
        Dim i As Short

        ' An empty list means nothing was saved, so the sub returns before Split, which would
        ' otherwise yield one empty entry.
        If MyList = "" Then Exit Sub

        On Error Resume Next
        MyListArray = Split(MyList, ",")

        For i = 0 To MyListArray.Length - 1
            MyGrid.Rows(MyListArray(i)).Selected = True
        Next


    End Sub

#End Region

#Region "Ultragrid Save Sort Order"
    ''' <summary>
    ''' Same rules as gp_SaveGridSort: the direction of the first sorted column (ASC when none is
    ''' sorted), then its key, or sortCol, or the first column's key. The values are written under
    ''' gsAPP_CODE instead of the fixed "RA2006", and any error is skipped silently rather than
    ''' shown.
    ''' </summary>
    Public Sub SaveGridSort(ByVal gridsort As UltraWinGrid.UltraGrid, ByVal frmName As String, ByVal RecordSort As String, ByVal RecordSource As String, Optional ByVal sortCol As String = "")
        'SaveGridSort: Saves sort order of grid, from TL_FileTransfer
        On Error Resume Next

        Dim oneString As String = String.Empty
        If gridsort.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
            If gridsort.DisplayLayout.Bands(0).SortedColumns(0).SortIndicator = UltraWinGrid.SortIndicator.Ascending Then
                oneString = "ASC"
            ElseIf gridsort.DisplayLayout.Bands(0).SortedColumns(0).SortIndicator = UltraWinGrid.SortIndicator.Descending Then
                oneString = "DESC"
            End If
        Else
            oneString = "ASC"
        End If
        gf_SaveRegSetting(gsAPP_CODE, frmName, RecordSort, Trim(oneString))

        If gridsort.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
            oneString = gridsort.DisplayLayout.Bands(0).SortedColumns(0).Key
        ElseIf sortCol = "" Then
            oneString = gridsort.DisplayLayout.Bands(0).Columns(0).Key
        Else
            oneString = sortCol
        End If
        gf_SaveRegSetting(gsAPP_CODE, frmName, RecordSource, oneString)
    End Sub
#End Region

#Region "Registry Retrieve Column Position"
    ''' <summary>
    ''' Reads one saved column position from HKEY_CURRENT_USER. The key path is the fixed software
    ''' path, then the application code, the trimmed form name, the grid name and COLPOS, and the
    ''' value name is the column number as text; ColNum 3 reads value "3". A missing key returns
    ''' DBNull.Value, while a missing value under an existing key returns Nothing, so callers meet
    ''' two kinds of empty result.
    ''' </summary>
    Public Function gf_RegistryRetrieveColPos(ByRef frmName As String, ByRef ColNum As Short, ByVal gridName As String) As Object

        '***************************************************************************************************

        ' NAME: gf_RegistryRetrieveColPos

        ' DESCRIPTION: gets the column position from the registry

        '***************************************************************************************************

        Dim ColNumStr As String = CStr(ColNum)
        Dim RegKey As String = "SOFTWARE\BRINOMEX\" & gsAPP_CODE & "\" & Trim(frmName) & "\" & gridName & "\COLPOS"
        Dim keyhandle As Microsoft.Win32.RegistryKey
        Dim ColOrder As String

        ' OpenSubKey with a single argument opens the key read-only and returns Nothing when the
        ' key does not exist.
        keyhandle = Registry.CurrentUser.OpenSubKey(RegKey)
        If keyhandle Is Nothing Then
            Return DBNull.Value
        End If
        ' GetValue returns an Object. Assigning it to a String converts a stored number to text
        ' and leaves Nothing when the value is absent.
        ColOrder = keyhandle.GetValue(ColNumStr)
        If Not (keyhandle Is Nothing) Then keyhandle.Close()

        Return ColOrder
    End Function
#End Region

#Region "Registry Retrieve Column Widths"
    ''' <summary>
    ''' Same lookup as gf_RegistryRetrieveColPos, but the last part of the key path is COLWIDTH. It
    ''' returns DBNull.Value for a missing key and Nothing for a missing value.
    ''' </summary>
    Public Function gf_RegistryRetrieveColWidths(ByRef frmName As String, ByRef ColNum As Short, ByVal gridName As String) As Object

        '***************************************************************************************************

        ' NAME: gf_RegistryRetrieveColWidths

        ' DESCRIPTION: gets the column widths from the registry

        '***************************************************************************************************

        Dim ColNumStr As String = CStr(ColNum)
        Dim RegKey As String = "SOFTWARE\BRINOMEX\" & gsAPP_CODE & "\" & Trim(frmName) + "\" & gridName + "\COLWIDTH"
        Dim keyhandle As Microsoft.Win32.RegistryKey
        Dim ColWidth As String

        keyhandle = Registry.CurrentUser.OpenSubKey(RegKey)
        If keyhandle Is Nothing Then
            Return DBNull.Value
        End If
        ColWidth = keyhandle.GetValue(ColNumStr)
        If Not (keyhandle Is Nothing) Then keyhandle.Close()

        Return ColWidth
    End Function
#End Region

#Region "send grid to excel"
    ''' <summary>
    ''' Exports the whole grid to an .xls file in the user's temp folder, named after the grid's
    ''' Name, and returns the full path. Grids with the same Name on different forms use the same
    ''' file name.
    ''' </summary>
    Public Function gp_SendToExcel(ByVal grd As Infragistics.Win.UltraWinGrid.UltraGrid) As String
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), grd.Name & ".xls")
        Dim exporter As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
        exporter.Export(grd, fileName)
        Return fileName
    End Function
#End Region

#Region "Open default web page"
    ''' <summary>
    ''' Process.Start with a URL lets the shell open it with the registered handler, usually the
    ''' default browser. Any failure is caught and ignored, so the caller gets no sign that nothing
    ''' opened.
    ''' </summary>
    Public Sub gp_Navigate(ByVal frm As System.Windows.Forms.Form, ByVal WebPageURL As String)

        '***************************************************************************************************

        ' NAME: gp_Navigate

        ' DESCRIPTION: Displays web page in default browser

        '***************************************************************************************************

        Dim lRet As Integer

        Try
            Process.Start(WebPageURL)
        Catch ex As Exception
            ' No program opens the file: ShellExecute answered an error code here.
        End Try

    End Sub

#End Region

#Region "Global CN Object"
    ''' <summary>
    ''' The one connection that the query helpers, custom-label loaders, security writer and row
    ''' finder share. gp_cnGlobal creates it on first use.
    ''' </summary>
    Public cnGlobal As OleDb.OleDbConnection

    ''' <summary>
    ''' Creates cnGlobal on first use. With True it opens the connection only if it is Closed, so
    ''' repeated calls while it is open cost nothing. With False it closes the connection. A failed
    ''' Open throws to the caller.
    ''' </summary>
    Public Sub gp_cnGlobal(ByRef OpenCnFlag As Boolean)

        '***************************************************************************************************

        ' NAME: gp_cnGlobal

        ' DESCRIPTION: opens our global connection object

        '***************************************************************************************************

        'define new global connection

        If cnGlobal Is Nothing Then
            cnGlobal = New OleDb.OleDbConnection
        End If
        ' open the connection
        If OpenCnFlag = True Then
            If cnGlobal.State = ConnectionState.Closed Then
                ' The connection string is reassigned from strConnAC on every open, so a changed
                ' strConnAC takes effect the next time the connection is opened after being
                ' closed.
                With cnGlobal
                    ' set connection string
                    ' strConnAC is the default connection string for your Access database or a Connection String to your SQL server
                    .ConnectionString = strConnAC
                    ' open the connection
                    .Open()
                End With
            End If

        Else

            ' close global connection
            cnGlobal.Close()

        End If

    End Sub
#End Region

#Region "execute Adhoc QUERY"

    ''' <summary>
    ''' Runs a SELECT on cnGlobal and returns the rows in a new DataTable. Empty SQL returns
    ''' Nothing, a failure to open the connection returns Nothing instead of throwing, and an error
    ''' while filling is caught and also ends with Nothing.
    ''' </summary>
    Public Function gf_genericQueryExecute(ByVal pSQL As String) As DataTable

        '***************************************************************************************************

        ' NAME: gf_genericQueryExecute

        ' DESCRIPTION: runs a query and returns the records

        '***************************************************************************************************

        If pSQL = String.Empty Then Return Nothing

        Try
            Call gp_cnGlobal(True)

        Catch ex As Exception
            Return Nothing
        End Try

        Dim cmd As OleDbCommand = Nothing
        Dim da As OleDbDataAdapter = Nothing

        Try
            cmd = New OleDbCommand
            With cmd
                .CommandType = CommandType.Text
                .Connection = cnGlobal
                .CommandText = pSQL
            End With
            Dim dt As New DataTable
            da = New OleDbDataAdapter(cmd)

            ' BeginLoadData switches off notifications, index upkeep and constraint checks while
            ' Fill adds rows, and EndLoadData turns them back on once loading is done.
            dt.BeginLoadData()
            da.Fill(dt)
            dt.EndLoadData()
            Return dt
        Catch ex As Exception

        Finally
            da.Dispose()
            cmd.Dispose()
        End Try

    End Function

#End Region

#Region "GENERIC QUERY EXECUTION"

    ''' <summary>
    ''' Runs an INSERT, UPDATE, DELETE or similar statement on cnGlobal and returns the number of
    ''' rows affected. Empty SQL and a failure to open the connection both return 0. An error during
    ''' execution is rethrown to the caller.
    ''' </summary>
    Public Function gf_GenericNonQueryExecute(ByVal pSQL As String) As Integer

        '***************************************************************************************************

        ' NAME: gf_GenericNonQueryExecute

        ' DESCRIPTION: executes a nonquery and returns records affected

        '***************************************************************************************************

        If pSQL = String.Empty Then Return 0

        Try
            Call gp_cnGlobal(True)
        Catch ex As Exception
            Return 0
        End Try

        Dim cmd As OleDbCommand = Nothing
        Dim resInt As Integer


        Try
            cmd = New OleDbCommand
            With cmd
                .CommandType = CommandType.Text
                .Connection = cnGlobal
                .CommandText = pSQL
            End With

            resInt = cmd.ExecuteNonQuery

        Catch ex As Exception
            ' A bare Throw passes on the original exception with its stack trace intact.
            Throw

        Finally
            cmd.Dispose()
        End Try

        Return resInt

    End Function

#End Region

#Region "GET CUSTOM LABEL"

    ''' <summary>
    ''' Loads the Employee table's caption from CustomLabel into gs_Employee_CusLabels(0). The
    ''' command timeout comes from the GENERAL CommandTimeOut setting, 90 seconds by default. Any
    ''' error is shown in a message box.
    ''' </summary>
    Public Sub gp_GetEmployeeCustomLabel()

        '***************************************************************************************************

        ' NAME: gp_GetEmployeeCustomLabel

        ' DESCRIPTION: retrieves custom label for Employee table

        '***************************************************************************************************

        Dim cmdcustlabel As OleDbCommand
        Dim oResultset As OleDbDataReader

        Try
            cmdcustlabel = New OleDbCommand
            Call gp_cnGlobal(True)
            'Set command object connection to Active Connection

            With cmdcustlabel
                .Connection = cnGlobal
                'Set the type of command to text
                .CommandType = CommandType.Text
                'Set Timeout
                .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                .CommandText = "SELECT cFieldName,cFieldCaption,cFieldMask,cFieldType FROM CustomLabel WHERE cTableName = 'Employee'"
                'Read everything from the table
                oResultset = .ExecuteReader
            End With
            ' The default is set before the loop, so it stays when no CAPTION row exists. When
            ' several CAPTION rows exist, the last one read wins.
            gs_Employee_CusLabels(0) = "Employee"

            'Loop through the custom labels to catch the caption
            While oResultset.Read
                ' UCase makes the field-name match case-insensitive, so "Caption" and "CAPTION"
                ' are treated the same.
                Select Case UCase(oResultset("cFieldName"))
                    Case "CAPTION"
                        ' A row with a NULL or blank caption resets the slot to the default
                        ' "Employee" rather than keeping an earlier value.
                        If Not IsDBNull(oResultset("cFieldCaption")) And oResultset("cFieldCaption") & "" <> "" Then
                            gs_Employee_CusLabels(0) = oResultset("cFieldCaption")
                        Else
                            gs_Employee_CusLabels(0) = "Employee"
                        End If

                End Select
            End While
            oResultset.Close()
            oResultset = Nothing
            cmdcustlabel.Dispose()
            cmdcustlabel = Nothing

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Runs SQL that yields a single value and returns it as text. When pCN is passed, the command
    ''' runs on it as given, and it has to be open already, since only cnGlobal is opened here.
    ''' Blank SQL returns "" at once.
    ''' </summary>
    Public Function gf_ExecuteQueryScalar(ByVal pString As String, Optional ByRef pCN As OleDb.OleDbConnection = Nothing) As String

        '***************************************************************************************************

        ' NAME: gf_ExecuteQueryScalar

        ' DESCRIPTION: executes a query and returns a scalar value (string)

        '***************************************************************************************************

        Dim cmd As OleDbCommand
        Dim resultObj As Object
        Dim resultString As String = ""

        'return empty string if given empty string
        If pString.Trim = "" Then Return resultString
        On Error Resume Next
        ' Only the shared connection is opened here; a passed connection is used as it is.
        If pCN Is Nothing Then
            Call gp_cnGlobal(True)
        End If

        cmd = New OleDbCommand
        With cmd
            ' set connection
            If pCN Is Nothing Then
                .Connection = cnGlobal
            Else
                .Connection = pCN
            End If
            ' set command type
            .CommandType = CommandType.Text
            ' make sql statement
            .CommandText = pString
        End With

        ' execute scalar sql statement, assign to result object
        resultObj = cmd.ExecuteScalar

        ' convert result to string
        resultString = resultObj.ToString

        cmd = Nothing

        ' ExecuteScalar gives the first column of the first row. With no rows it gives Nothing,
        ' whose ToString raises an error that On Error Resume Next skips, so the empty string
        ' stays. A NULL comes back as DBNull, which also converts to "". Query errors end in "" as
        ' well.
        Return resultString

    End Function

#Region "GET CUSTOM LABEL"

    ''' <summary>
    ''' Loads the Vendor table's caption from CustomLabel into gs_Vendor_CusLabels(0), with the same
    ''' default, CAPTION matching and last-row-wins rule as the Employee version. Errors here are
    ''' swallowed without a message.
    ''' </summary>
    Public Sub gp_GetVendorCustomLabel()

        '***************************************************************************************************

        ' NAME: gp_GetVendorCustomLabel

        ' DESCRIPTION: retrieves custom label for Vendor table

        '***************************************************************************************************

        Dim cmdcustlabel As OleDbCommand
        Dim oResultset As OleDbDataReader

        Try
            cmdcustlabel = New OleDbCommand
            Call gp_cnGlobal(True)
            'Set command object connection to Active Connection

            With cmdcustlabel
                .Connection = cnGlobal
                'Set the type of command to text
                .CommandType = CommandType.Text
                'Set Timeout
                .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                .CommandText = "SELECT cFieldName,cFieldCaption,cFieldMask,cFieldType FROM CustomLabel WHERE cTableName = 'Vendor'"
                'Read everything from the table
                oResultset = .ExecuteReader
            End With
            gs_Vendor_CusLabels(0) = "Vendor"

            'Loop through the custom labels to catch the caption
            While oResultset.Read
                Select Case UCase(oResultset("cFieldName"))
                    Case "CAPTION"
                        ' A NULL or blank caption puts back the default "Vendor".
                        If Not IsDBNull(oResultset("cFieldCaption")) And oResultset("cFieldCaption") & "" <> "" Then
                            gs_Vendor_CusLabels(0) = oResultset("cFieldCaption")
                        Else
                            gs_Vendor_CusLabels(0) = "Vendor"
                        End If

                End Select
            End While
            oResultset.Close()
            oResultset = Nothing
            cmdcustlabel.Dispose()
            cmdcustlabel = Nothing

        Catch exp As Exception

        End Try
    End Sub


#End Region

#Region "Set Property Names in Multi-tabbbed forms"
    ''' <summary>
    ''' Gives a tab control hot tracking, the VisualStudio2005 style and Office2007 view, with a
    ''' gold gradient on the active tab. NoFocusRect stops the focus rectangle from being drawn on
    ''' tabs.
    ''' </summary>
    Public Sub gp_SetTabs(ByVal ctrl As Infragistics.Win.UltraWinTabControl.UltraTabControl)

        '***************************************************************************************************

        ' NAME: gp_SetTabs

        ' DESCRIPTION: sets the VelroVio theme for the passed tabbed control

        '***************************************************************************************************

        ctrl.DrawFilter = New NoFocusRect

        With ctrl
            .UseHotTracking = Win.DefaultableBoolean.True
            .Style = Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005
            .UseOsThemes = Win.DefaultableBoolean.True
            .ViewStyle = Win.UltraWinTabControl.ViewStyle.Office2007
            .ActiveTabAppearance.BackColor = Color.FromArgb(251, 230, 148) 'Gold
            .ActiveTabAppearance.BackColor2 = Color.FromArgb(238, 149, 21)
            .HotTrackAppearance.BackColor = Color.Gold
            .HotTrackAppearance.BackColor2 = Color.LemonChiffon
            .TabHeaderAreaAppearance.BackColor = Color.WhiteSmoke
        End With

    End Sub

#End Region

#Region "Set Standard color Schemes"
    ''' <summary>
    ''' Applies one shared look to an UltraGrid or UltraCombo, passed late-bound as Object so both
    ''' types take the same property names. It covers flat mode, the cell-border draw filter, fonts,
    ''' header and caption gradients, striped rows, row selectors and selected-row colors. Optional
    ''' flags lock editing, hide row selectors and turn on auto-fit.
    ''' </summary>
    Public Sub gp_SetColorScheme(ByVal ctrl As Object, Optional ByVal AutoFitColumns As Boolean = False, Optional ByVal DoResize As Boolean = False, Optional ByVal ShowRowSelector As Boolean = True, Optional ByVal isEditable As Boolean = True, _
                                 Optional ByVal CellHighlight As Int16 = 10, Optional ByVal MaxBandNumber As Int16 = 0)

        '***************************************************************************************************

        ' NAME: gp_SetColorScheme

        ' DESCRIPTION: sets the VelroVio theme for the passed control

        '***************************************************************************************************

        Dim cc As UltraGridColumn
        Dim i As Int16
        Dim blnIsCombo As Boolean = False

        ctrl.UseFlatMode = Win.DefaultableBoolean.True
        ctrl.DrawFilter = New NoRowBorders_DrawFilter
        ctrl.UseOsThemes = Win.DefaultableBoolean.True

        ' Combos are detected here because they receive extra properties at the end and have no
        ' row-selector header area to color.
        If TypeOf ctrl Is UltraWinGrid.UltraCombo Then blnIsCombo = True

        With ctrl.DisplayLayout '"Set layout Defaults"

            .Override.BorderStyleRow = UIElementBorderStyle.None
            .Override.BorderStyleCell = UIElementBorderStyle.None
            .Override.TemplateAddRowAppearance.BackColor = Color.LightYellow

            ' A read-only control gets single-row selection only, no add, delete or update, and a
            ' click selects the row. When isEditable is True these settings are left as they were,
            ' not forced on.
            If Not isEditable Then
                .Override.SelectTypeCell = Win.UltraWinGrid.SelectType.None
                .Override.SelectTypeRow = Win.UltraWinGrid.SelectType.Single
                .Override.SelectTypeCol = Win.UltraWinGrid.SelectType.None
                .Override.AllowAddNew = Win.UltraWinGrid.AllowAddNew.No
                .Override.AllowDelete = Win.DefaultableBoolean.False
                .Override.AllowUpdate = Win.DefaultableBoolean.False
                .Override.CellClickAction = Win.UltraWinGrid.CellClickAction.RowSelect
            End If

            ' Set common appearance properties
            .Appearance.BackColor = Color.White
            .Appearance.BackColorDisabled = Color.WhiteSmoke
            .Appearance.FontData.Name = "Verdana"
            .Appearance.FontData.SizeInPoints = 8.0F

            .Override.MinRowHeight = 16
            .Override.DefaultRowHeight = 18

            'NEXT: Set alternating colors for caption and grid
            For i = 0 To MaxBandNumber 'for each band in the grid

                'NEXT, had to also set properties for each column...
                For Each cc In .Bands(i).Columns() 'for each column in the band
                    ' Bands 0 through MaxBandNumber must all exist, because each loop indexes
                    ' .Bands(i) without a check. A single-band grid needs the default of 0.
                    cc.Header.Appearance.ThemedElementAlpha = Alpha.Transparent
                Next

            Next

            For i = 0 To MaxBandNumber

                .Bands(i).Override.HeaderAppearance.ThemedElementAlpha = Alpha.Transparent

                .Bands(i).Override.HeaderAppearance.BackColor = Color.White
                .Bands(i).Override.HeaderAppearance.BackColor2 = Color.LightSteelBlue
                .Bands(i).Override.HeaderAppearance.BackGradientStyle = Win.GradientStyle.Vertical
                ' Set at band level, HeaderClickAction.Select overrides the layout-wide SortSingle
                ' from gp_SetGridlayout. Clicking a header in these bands then selects the column
                ' instead of sorting it.
                .Bands(i).Override.HeaderClickAction = UltraWinGrid.HeaderClickAction.Select
                .Bands(i).Override.HeaderAppearance.FontData.Bold = Win.DefaultableBoolean.False
                .Bands(i).Override.HeaderAppearance.FontData.SizeInPoints = 8.5
                .Bands(i).Override.HeaderAppearance.FontData.Name = "Arial"
                .Bands(i).Override.HeaderAppearance.ForeColor = Color.Black

            Next

            .Override.CellAppearance.BorderColor = Color.Gainsboro
            .CaptionAppearance.ThemedElementAlpha = Alpha.Transparent
            .CaptionAppearance.BackColor = Color.White
            .CaptionAppearance.BackColor2 = Color.LightSteelBlue
            .CaptionAppearance.BackGradientStyle = Win.GradientStyle.Vertical
            .UseFixedHeaders = False

            ' Only editable controls get the pale yellow, 10-point appearance for the cell being
            ' edited.
            If isEditable Then
                .Override.EditCellAppearance.BackColor = Color.FromArgb(255, 255, 192)
                .Override.EditCellAppearance.FontData.SizeInPoints = 10.0F
            End If

            'NEXT stripe the rows for better visibility
            For i = 0 To MaxBandNumber
                ' Alternate rows get a light diagonal hatch on white, and normal rows plain white,
                ' so consecutive rows can be told apart without horizontal borders.
                .Bands(i).Override.RowAlternateAppearance.BackColor = Color.White
                .Bands(i).Override.RowAlternateAppearance.BackColor2 = Color.GhostWhite
                .Bands(i).Override.RowAlternateAppearance.BackHatchStyle = BackHatchStyle.LightDownwardDiagonal
                .Bands(i).Override.RowAlternateAppearance.BorderColor = Color.Transparent
                .Bands(i).Override.RowAppearance.BackColor = Color.White
                .Bands(i).Override.RowAlternateAppearance.BackGradientStyle = GradientStyle.None
                .Bands(i).Override.RowAppearance.BorderColor = Color.Gainsboro
            Next

            'SET ROW SELECTOR COLORS
            If ShowRowSelector Then
                .Override.RowSelectors = Win.DefaultableBoolean.True
                .Override.RowSelectorAppearance.BackColor = Color.White
                .Override.RowSelectorAppearance.BackColor2 = Color.LightSteelBlue
                .Override.RowSelectorAppearance.BackGradientStyle = Win.GradientStyle.HorizontalWithMirror
            Else
                .Override.RowSelectors = Win.DefaultableBoolean.False
            End If

            'OVERRIDE THE ROW HIGHLIGHTING SO THAT IT COMPLIMENTS THE COLOR SCHEME
            For i = 0 To MaxBandNumber
                ' The selected row uses the same gold gradient as the active tab in gp_SetTabs.
                .Bands(i).Override.SelectedRowAppearance.BackColor = Color.FromArgb(251, 230, 148)
                .Bands(i).Override.SelectedRowAppearance.BackColor2 = Color.FromArgb(238, 149, 21)
                .Bands(i).Override.SelectedRowAppearance.BackGradientStyle = Win.GradientStyle.Vertical
                .Bands(i).Override.SelectedRowAppearance.ForeColor = Color.Navy
                .Bands(i).Override.SelectedRowAppearance.BackHatchStyle = BackHatchStyle.None
            Next

            ' Auto-fit is only ever switched on here. Passing False leaves whatever AutoFitStyle
            ' the control already had.
            If AutoFitColumns Then .AutoFitStyle = UltraWinGrid.AutoFitStyle.ResizeAllColumns

            'FIX THE COLORING OF THE BLANK AREA ON THE LEFT OF THE GRID
            If Not blnIsCombo Then

                .Bands(0).Override.RowSelectorHeaderAppearance.BackColor = Color.White
                .Bands(0).Override.RowSelectorHeaderAppearance.BackColor2 = Color.LightSteelBlue
                .Bands(0).Override.RowSelectorHeaderAppearance.BackGradientStyle = GradientStyle.Vertical

            End If

        End With

        ' These properties belong to the combo's edit portion, so they are set on the control
        ' itself rather than on its DisplayLayout.
        If blnIsCombo Then
            ctrl.BorderStyle = UIElementBorderStyle.Default
            ctrl.CharacterCasing = CharacterCasing.Normal
            ctrl.DisplayStyle = Win.EmbeddableElementDisplayStyle.Office2007
            ctrl.Appearance.BackColor = Color.White
        End If

    End Sub
#End Region

#Region "set row style"
    ''' <summary>
    ''' Pins the combo's first row to the top of the drop-down, shown in AntiqueWhite with a
    ''' separator below it. FixOrder keeps the pinned row where it is when the list is sorted, and
    ''' FixedRowsLimit of 1 allows no other fixed rows. The combo must have at least one row, or
    ''' Rows(0) throws.
    ''' </summary>
    Public Sub gp_SetFirstRowStyle(ByRef cboPassed As Infragistics.Win.UltraWinGrid.UltraCombo)

        '***************************************************************************************************

        ' NAME: gp_SetFirstRowStyle

        ' DESCRIPTION: sets the row style

        '***************************************************************************************************

        Dim raAppearance As New Infragistics.Win.Appearance
        With raAppearance
            .BackColor = Color.AntiqueWhite
            .ForeColor = Color.Black
        End With
        With cboPassed.DisplayLayout.Override
            .FixedRowStyle = Infragistics.Win.UltraWinGrid.FixedRowStyle.Top
            .FixedRowIndicator = Infragistics.Win.UltraWinGrid.FixedRowIndicator.None
            .FixedRowSortOrder = Infragistics.Win.UltraWinGrid.FixedRowSortOrder.FixOrder
            .FixedRowAppearance = raAppearance
            .SpecialRowSeparator = Infragistics.Win.UltraWinGrid.SpecialRowSeparator.FixedRows
            .FixedRowsLimit = 1
        End With
        cboPassed.Rows(0).Fixed = True

    End Sub
#End Region

#Region "find"
    ''' <summary>
    ''' Finds a row whose field starts with, then contains, the text box's text, and selects it. The
    ''' fields are tried in order: SearchField1, SearchField2, then SearchField3 and SearchField4
    ''' when given, each first as a prefix and then as a substring. The first hit of each pattern
    ''' decides. Returns True when the data holds a match and False when nothing matches or an error
    ''' is caught.
    ''' </summary>
    Public Function gp_FindRow(ByRef gridName As Win.UltraWinGrid.UltraGrid, ByRef objTextBox As Object, ByVal SearchField1 As String, ByVal SearchField2 As String, Optional ByVal SearchField3 As String = "", Optional ByVal SearchField4 As String = "", Optional ByVal pSQL As String = "") As Boolean
        '***************************************************************************************************

        ' NAME: gp_FindRow

        ' DESCRIPTION: finds and selects the grid row that matches the text of the passed text box

        '***************************************************************************************************

        'gridName      - the Grid
        'objTextBox    - the name of the text box to be used for finding the record
        'SearchField1  - the first field to be serched
        'SearchField2  - the second fied to be serched
        'SearchField3  - the third fied to be serched
        'SearchField4  - the fourth fied to be serched
        ' pSQL           - refresh the grid with this SQL before searching

        Dim cont As Int32
        Dim idx As Integer
        Dim tmpBm As String
        Dim rowGrid As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim iParentRowIndex As Integer

        Try
            Dim selCols As DataRow()
            Dim myFilter As DataRow

            Dim dt As New DataTable
            ' Without pSQL the grid's own DataSource is searched, and it has to be a DataTable, or
            ' the cast fails and the Catch returns False. With pSQL a fresh table is filled from
            ' cnGlobal.
            If pSQL = "" Then
                dt = gridName.DataSource
            Else
                'refresh grid from db
                Dim da As New OleDbDataAdapter(pSQL, cnGlobal)
                da.Fill(dt)
                da.Dispose()
            End If

            If dt Is Nothing Then
                Return False
            End If

            ' DataTable.Select uses * as its wildcard, so text "sm" first looks for values
            ' starting with sm and then for values containing it. Doubling apostrophes keeps the
            ' text a valid literal inside the single quotes.
            selCols = dt.Select(SearchField1 & " Like '" & gf_CleanString(objTextBox.Text) & "*'")
            For Each myFilter In selCols
                gp_FindRow = True
                ' Whatever field matched, the key kept is the row's SearchField1 value, because
                ' the grid row is located by that column below.
                tmpBm = myFilter(SearchField1)
                Exit For
            Next

            If Not (gp_FindRow) Then
                selCols = dt.Select(SearchField1 & " Like '*" & gf_CleanString(objTextBox.Text) & "*'")
                For Each myFilter In selCols
                    gp_FindRow = True
                    tmpBm = myFilter(SearchField1)
                    Exit For
                Next

                If Not (gp_FindRow) Then
                    selCols = dt.Select(SearchField2 & " Like '" & gf_CleanString(objTextBox.Text) & "*'")
                    For Each myFilter In selCols
                        gp_FindRow = True
                        tmpBm = myFilter(SearchField1)
                        Exit For
                    Next

                    If Not (gp_FindRow) Then
                        selCols = dt.Select(SearchField2 & " Like '*" & gf_CleanString(objTextBox.Text) & "*'")
                        For Each myFilter In selCols
                            gp_FindRow = True
                            tmpBm = myFilter(SearchField1)
                            Exit For
                        Next

                        ' With no third field, the search jumps straight to the fourth-field
                        ' check, which in turn jumps to SearchOff when no fourth field is given
                        ' either.
                        If SearchField3 = "" Then GoTo JumpFindCode

                        If Not gp_FindRow Then
                            selCols = dt.Select(SearchField3 & " Like '" & gf_CleanString(objTextBox.Text) & "*'")
                            For Each myFilter In selCols
                                gp_FindRow = True
                                tmpBm = myFilter(SearchField1)
                                Exit For
                            Next

                            If Not (gp_FindRow) Then
                                selCols = dt.Select(SearchField3 & " Like '*" & gf_CleanString(objTextBox.Text) & "*'")
                                For Each myFilter In selCols
                                    gp_FindRow = True
                                    tmpBm = myFilter(SearchField1)
                                    Exit For
                                Next

JumpFindCode:                   If SearchField4 = "" Then GoTo SearchOff

                                If Not (gp_FindRow) Then
                                    selCols = dt.Select(SearchField4 & " Like '" & gf_CleanString(objTextBox.Text) & "*'")
                                    For Each myFilter In selCols
                                        gp_FindRow = True
                                        tmpBm = myFilter(SearchField1)
                                        Exit For
                                    Next

                                    If Not (gp_FindRow) Then
                                        selCols = dt.Select(SearchField4 & " Like '*" & gf_CleanString(objTextBox.Text) & "*'")
                                        For Each myFilter In selCols
                                            gp_FindRow = True
                                            tmpBm = myFilter(SearchField1)
                                            Exit For
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
' Reached when no pattern matched. The function returns False and the grid's selection is not
' touched.
SearchOff:
                    'nothing found
                    If Not (gp_FindRow) Then
                        gp_FindRow = False
                        dt = Nothing
                        selCols = Nothing
                        myFilter = Nothing
                        Exit Function
                    End If
                End If
            End If

            ' An Equals filter on SearchField1 leaves the matching row as the first visible row,
            ' where it is captured. All filters are then cleared so the grid shows every row again
            ' before the row is scrolled into view, activated and selected.
            gridName.Rows.ColumnFilters(SearchField1).FilterConditions.Add(Win.UltraWinGrid.FilterComparisionOperator.Equals, tmpBm)
            rowGrid = gridName.Rows.GetRowAtVisibleIndex(0)

            gridName.Rows.ColumnFilters.ClearAllFilters()
            If Not (rowGrid Is Nothing) Then
                gridName.DisplayLayout.RowScrollRegions(0).ScrollRowIntoView(rowGrid)
                gridName.Select()
                gridName.ActiveRow = rowGrid

                gridName.Rows(gridName.Rows.IndexOf(rowGrid)).Selected = True
                gridName.Rows(0).Selected = False
                Exit Function
            End If

            ' When the filter left no visible top-level row and the table came from pSQL, each
            ' parent's first child band is scanned. Values are compared case-insensitively to the
            ' key, and the first match in each parent is scrolled to, activated and selected.
            If pSQL <> "" Then
                'the row has NOT been found so search the child rows
                For cont = 0 To gridName.Rows.Count - 1
                    iParentRowIndex = gridName.Rows(cont).Index
                    If gridName.Rows(cont).HasChild Then
                        For idx = 0 To gridName.Rows(cont).ChildBands(0).Rows.Count - 1
                            If tmpBm.ToUpper = gridName.Rows(cont).ChildBands(0).Rows(idx).Cells(SearchField1).Value.ToUpper Then
                                rowGrid = gridName.Rows(cont).ChildBands(0).Rows.GetRowAtVisibleIndex(idx)
                                gridName.DisplayLayout.RowScrollRegions(0).ScrollRowIntoView(rowGrid)
                                gridName.ActiveRow = rowGrid
                                gridName.Select()
                                gridName.Rows(iParentRowIndex).ChildBands(0).Rows(rowGrid.Index).Selected = True
                                gridName.DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
                                gridName.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
            dt = Nothing
            selCols = Nothing
            myFilter = Nothing

        Catch exc As Exception
            gp_FindRow = False
            Exit Function
        End Try

    End Function

#End Region

#Region "Print Reports"
    ''' <summary>
    ''' Delegates to ReportEngine.Show with the print or preview flag, the report file and the
    ''' selection formula.
    ''' </summary>
    Public Sub gp_PrintReport(ByRef PRorPV As String, _
                              ByRef ls_ReportFile As String, _
                              ByRef ls_SelectionFormula As String, _
                              ByRef li_FormulaCount As Int16, _
                              ByRef ls_formulaName() As String, _
                              ByRef ls_formulaValue() As String, _
                              ByRef emailString As String, _
                              ByRef lb_AppendFormula As Boolean, _
                              Optional ByVal fs_ArchiveConnectString As String = "")

        '***************************************************************************************************

        ' NAME: gp_PrintReport

        '***************************************************************************************************

        ReportEngineStandIn.ReportEngine.Show(PRorPV, ls_ReportFile, ls_SelectionFormula)
    End Sub
#End Region

#Region "Show/Hide Columns Dialog Box"
    ''' <summary>
    ''' Called from a grid's BeforeColumnChooserDisplayed event. It sizes the column chooser to 250
    ''' by 300, disposes it on close, lists every column with a check box, and adds a band picker
    ''' for grids with several bands. Errors are ignored.
    ''' </summary>
    Public Sub gp_CustomizeColChooserDialog(ByRef e As Win.UltraWinGrid.BeforeColumnChooserDisplayedEventArgs)

        '***************************************************************************************************

        ' NAME: gp_CustomizeColChooserDialog

        ' DESCRIPTION: customizes the ColChooser Dialog

        '***************************************************************************************************

        Try

            e.Dialog.Size = New System.Drawing.Size(250, 300)
            e.Dialog.Text = "Choose Columns to Hide/Show"
            e.Dialog.DisposeOnClose = DefaultableBoolean.True
            e.Dialog.ColumnChooserControl.MultipleBandSupport = UltraWinGrid.MultipleBandSupport.ShowBandSelectionUI
            e.Dialog.ColumnChooserControl.Style = Win.UltraWinGrid.ColumnChooserStyle.AllColumnsWithCheckBoxes

        Catch exp As Exception
        End Try
    End Sub
#End Region

#Region "Save Combo Sort Order"
    ''' <summary>
    ''' Saves the combo's first sorted column as "Key,ASC" or "Key,DESC", for example
    ''' "LastName,ASC", under a value named after the combo with "_SORT" added. Any indicator other
    ''' than Ascending is saved as DESC. An unsorted combo writes nothing, so an earlier saved sort
    ''' stays in place.
    ''' </summary>
    Public Sub gp_SaveComboSort(ByVal cmb As Object, ByVal frmName As String)

        '***************************************************************************************************

        ' NAME: gp_SaveComboSort

        ' DESCRIPTION: Saves sort order of the passed combo box

        '***************************************************************************************************

        Dim RecordSource As String

        Try
            'sort records
            If cmb.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                If cmb.DisplayLayout.Bands(0).SortedColumns(0).SortIndicator = Win.UltraWinGrid.SortIndicator.Ascending Then
                    RecordSource = cmb.DisplayLayout.Bands(0).SortedColumns(0).Key & "," & "ASC"
                Else
                    RecordSource = cmb.DisplayLayout.Bands(0).SortedColumns(0).Key & "," & "DESC"
                End If

                gf_SaveRegSetting("BQ100", frmName, cmb.Name & "_SORT", RecordSource)

            End If
        Catch objError As Exception

        End Try
    End Sub


#End Region

#Region "keypress"
    ''' <summary>
    ''' Opens the combo's list on the first key. With validation on, when text has been typed but
    ''' matches no row, the first row is selected and its first cell replaces the typed text, so the
    ''' combo always holds a value from its list. Setting e.Handled marks the key as dealt with.
    ''' </summary>
    Public Sub gp_ddkeyup(ByRef e As System.Windows.Forms.KeyEventArgs, ByRef ddControlName As Infragistics.Win.UltraWinGrid.UltraCombo, Optional ByVal pDoValidate As Boolean = True)

        '***************************************************************************************************

        ' NAME: gp_ddkeyup

        ' DESCRIPTION: 'searches for text as you type

        '***************************************************************************************************

        If ddControlName.IsDroppedDown = False Then
            ddControlName.PerformAction(Win.UltraWinGrid.UltraComboAction.Dropdown)
        End If

        If pDoValidate = False Then Exit Sub

        ' No fallback happens when the text is blank or the list is empty, so clearing the combo
        ' leaves it clear.
        If ddControlName.Text.Trim <> "" And ddControlName.Rows.Count > 0 Then
            If ddControlName.SelectedRow Is Nothing Then
                e.Handled = True
                ddControlName.Rows(0).Selected = True
                ddControlName.Text = ddControlName.Rows(0).Cells(0).Text & ""
            End If
        End If

    End Sub
#End Region

#Region "MySQLExecuteScalar"
    ''' <summary>
    ''' Despite the name it returns the number of rows the query produced, not a column value, or -1
    ''' on any error. Fill opens cnGlobal itself when it is closed and closes it again afterwards.
    ''' The wait cursor is put back in Finally on every path.
    ''' </summary>
    Public Function MySQLExecuteScalar(ByVal strSQL As String) As Integer
        'used to execute SQL statement with conditional
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            Dim rsNames As New OleDbDataAdapter(strSQL, cnGlobal)
            Dim BqData As New DataSet()
            rsNames.Fill(BqData, "dtES")
            Return BqData.Tables("dtES").Rows.Count
        Catch ex As Exception
            Return -1
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

#End Region

#Region "Encrypt/Decrypt Strings"
    ''' <summary>
    ''' Encrypts with gf_crypt and checks that decrypting the result gives back the input; NUL
    ''' characters are stripped from both directions before comparing. A Nothing input is treated as
    ''' an empty string.
    ''' </summary>
    Public Function DoEncrypt(ByVal StringPassed As String) As String

        '***************************************************************************************************

        ' NAME: DoEncrypt

        ' DESCRIPTION: encrypts the passed string

        '***************************************************************************************************

        If StringPassed Is Nothing Then
            StringPassed = ""
        End If

        Dim encryptStr As String = ""
        Dim countX As Integer
        Dim decryptCheckStr As String

        decryptCheckStr = ""
        ' Each pass draws a new random offset inside gf_crypt, so a pass that fails the round-trip
        ' check is retried with different ciphertext, up to 101 passes. If none matches, the last
        ' pass's output is returned.
        For countX = 0 To 100
            encryptStr = gf_crypt("E", "BRINOMEX", CStr(StringPassed))
            encryptStr = encryptStr.Replace(Chr(0), "")

            'confirm by decrypting
            decryptCheckStr = gf_crypt("D", "BRINOMEX", encryptStr)
            decryptCheckStr = decryptCheckStr.Replace(Chr(0), "")

            If decryptCheckStr = CStr(StringPassed) Then Return encryptStr

            'loop until the string decrypts back correctly
        Next

        Return encryptStr


        'simple encryption/decryption engine
        'how To use:  decryptedstring = gf_crypt("D", pass, encryptedstring)
        'how to use: encryptedstring = gf_crypt("E", pass, decryptedstring)

    End Function
#End Region

#Region "ENCRYPT FUNCTION"

    ''' <summary>
    ''' Two-way cipher over hex text. "E" writes the random offset in hex, then each character as
    ''' hex after it is shifted by the offset, taken Mod 255, and XORed with the next key character.
    ''' The key cycles and each output value becomes the next offset. "D" reverses this, and any
    ''' other action returns "". The key must be non-empty, because with a zero length Mid returns
    ''' "" and Asc raises an error.
    ''' </summary>
    Public Function gf_crypt(ByVal Action As String, ByVal Key As String, ByVal Src As String) As Object

        '***************************************************************************************************

        ' NAME: gf_crypt

        ' DESCRIPTION: Accepts E or D as first parameter encrypts or decrypts the target depending on 
        '               the passed action(e or d)

        'RETURNS: encrypted or decrypted string

        '***************************************************************************************************
        Dim src_pos, keychar, text1 As Short
        Dim KeyLen As Short
        Dim offset As Short
        Dim srcasc As Short
        Dim Dest As String

        Dest = ""
        KeyLen = Key.Length
        If Action = "E" Then
            Randomize()
            ' Randomize seeds Rnd from the system timer, so the same text and key give different
            ' ciphertext each time.
            offset = CShort(Rnd() * 10000 Mod 255 + 1)
            Dest = Hex(offset)

            For src_pos = 1 To Len(Src)
                ' Worked example: with offset 10, "A" (65) becomes (65 + 10) Mod 255 = 75. If the
                ' key character's code were 3, then 75 Xor 3 = 72, written as hex "48", and 72
                ' becomes the offset for the next character.
                srcasc = (Asc(Mid(Src, src_pos, 1)) + offset) Mod 255

                ' keychar starts at 0, so the first character uses key position 1. It then wraps
                ' from KeyLen back to 1, reusing the key cyclically; "D" walks the same sequence.
                If keychar < KeyLen Then
                    keychar = keychar + 1
                Else
                    keychar = 1
                End If
                srcasc = srcasc Xor Asc(Mid(Key, keychar, 1))
                Dest = Dest & Hex(srcasc)
                offset = srcasc
            Next

        ElseIf Action = "D" Then
            ' The first two characters are read as the starting offset, and decoding then reads
            ' two hex digits per character from position 3.
            offset = CShort(Val("&H" & Left(Src, 2)))
            For src_pos = 3 To Len(Src) Step 2 'SKIP OFFSET DIGITS
                srcasc = CShort(Val("&H" & Trim(Mid(Src, src_pos, 2))))

                If keychar < KeyLen Then
                    keychar = keychar + 1
                Else
                    keychar = 1
                End If

                text1 = srcasc Xor Asc(Mid(Key, keychar, 1))

                ' Undoes the shift while allowing for wrap-around. Continuing the example, 72 Xor
                ' 3 = 75 and 75 - 10 = 65 ("A"). For a character 250 with offset 10, encryption
                ' gave 260 Mod 255 = 5; here 5 <= 10, so 255 + 5 - 10 = 250 restores it.
                If text1 <= offset Then
                    text1 = 255 + text1 - offset
                Else
                    text1 = text1 - offset
                End If
                Dest = Dest & Chr(text1)

                ' The offset for the next character is the cipher value just read, the same
                ' chaining that encryption uses.
                offset = srcasc
            Next
        End If

        gf_crypt = Dest

    End Function
#End Region

#Region "set security in decent fashioun in new security table"
    ''' <summary>
    ''' Stores a settings string for one module and employee in SecurityTable, updating the existing
    ''' row or inserting a new one. Returns 0 on success, or 1 with the message and stack trace in
    ''' strErrMsg. A Nothing EmpId is stored as an empty string. strSettings must not be Nothing,
    ''' because it is checked before the Try.
    ''' </summary>
    Function gf_setSecuritySettings(ByVal moduleID As Integer, ByVal EmpId As String, ByVal strSettings As String, ByRef strErrMsg As String) As Integer

        '***************************************************************************************************

        ' NAME: gf_setSecuritySettings

        ' DESCRIPTION: sets the security in a new security table

        '***************************************************************************************************
        Dim sSelectStr, sInsertStr, sUpdateStr As String
        Dim cmdGetSecurity As OleDb.OleDbCommand
        Dim rsGetSecurity As OleDb.OleDbDataReader
        Dim intRetVal As Integer
        Dim sEmpId As String = If(EmpId, String.Empty)

        ' The settings always end with a pipe, so "A|B" is stored as "A|B|" and a value that
        ' already ends in a pipe is left as it is.
        Call gp_cnGlobal(True)
        'add trailing pipe if missing
        If Not strSettings.EndsWith("|") Then strSettings = strSettings & "|"

        'select statement for the existing settings
        sSelectStr = "Select * from SecurityTable where ModuleID=?"
        sSelectStr = sSelectStr & " and EmployeeId=?"

        'insert statement
        sInsertStr = "Insert into SecurityTable(ModuleID,EmployeeID,Settings) values(?,?,?)"

        'update statement
        sUpdateStr = "Update SecurityTable set Settings=?"
        sUpdateStr = sUpdateStr & " where EmployeeId=? and ModuleID=?"

        Try
            ' OleDb parameters are positional: each ? takes the next added parameter in order, and
            ' the @ names are not used for matching. That is why every AddWithValue sequence below
            ' follows its statement's ? order exactly.
            cmdGetSecurity = New OleDb.OleDbCommand(sSelectStr, cnGlobal)
            cmdGetSecurity.Parameters.AddWithValue("@ModuleID", moduleID)
            cmdGetSecurity.Parameters.AddWithValue("@EmployeeId", sEmpId)
            rsGetSecurity = cmdGetSecurity.ExecuteReader()
            ' An existing row for this module and employee selects the UPDATE, and no row selects
            ' the INSERT.
            If rsGetSecurity.Read Then
                ' The reader is closed before the command is reused because the connection cannot
                ' run another command while a data reader is still open on it.
                rsGetSecurity.Close()
                cmdGetSecurity.CommandText = sUpdateStr
                cmdGetSecurity.Parameters.Clear()
                cmdGetSecurity.Parameters.AddWithValue("@Settings", strSettings)
                cmdGetSecurity.Parameters.AddWithValue("@EmployeeId", sEmpId)
                cmdGetSecurity.Parameters.AddWithValue("@ModuleID", moduleID)
                Try
                    cmdGetSecurity.ExecuteNonQuery()
                    intRetVal = 0

                Catch oErr As Exception

                    ' A failed write keeps the method from throwing: it returns 1 and puts the
                    ' details in strErrMsg for the caller to show or log.
                    intRetVal = 1
                    strErrMsg = oErr.Message & vbCrLf & "(" & oErr.StackTrace & ")" & vbCrLf
                End Try

            Else

                rsGetSecurity.Close()
                cmdGetSecurity.CommandText = sInsertStr
                cmdGetSecurity.Parameters.Clear()
                cmdGetSecurity.Parameters.AddWithValue("@ModuleID", moduleID)
                cmdGetSecurity.Parameters.AddWithValue("@EmployeeId", sEmpId)
                cmdGetSecurity.Parameters.AddWithValue("@Settings", strSettings)
                Try
                    cmdGetSecurity.ExecuteNonQuery()
                    intRetVal = 0

                Catch oErr As Exception

                    intRetVal = 1
                    strErrMsg = oErr.Message & vbCrLf & "(" & oErr.StackTrace & ")" & vbCrLf
                End Try

            End If
            cmdGetSecurity = Nothing

        Catch oErr As Exception
            strErrMsg = oErr.Message & vbCrLf & "(" & oErr.StackTrace & ")" & vbCrLf

            Return 1

        Finally
            If Not rsGetSecurity Is Nothing Then rsGetSecurity.Close()
            If Not cmdGetSecurity Is Nothing Then cmdGetSecurity.Dispose()

        End Try

        Return intRetVal

    End Function
#End Region

#Region "Type Ahead"
    ''' <summary>
    ''' Called on key-up while typing in a grid cell. For keys that can add a character, it makes
    ''' sure the active cell's text starts with sPrefix, putting the prefix in front when it is
    ''' missing; for example prefix "X-" and text "5" become "X-5". An empty sPrefix does nothing.
    ''' </summary>
    Public Sub gp_ddkeyup2(ByVal KeyCode As Integer, ByVal ddControlName As Infragistics.Win.UltraWinGrid.UltraDropDown, ByVal gridname As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal sPrefix As String)

        '***************************************************************************************************

        ' NAME: gp_ddkeyup2

        ' DESCRIPTION: provides for type ahead with combos

        '***************************************************************************************************

        Dim s As String

        ' Key codes that add no character leave the sub early: control keys below 32, paging,
        ' arrow, Insert and Delete keys (33 to 47), the Windows and menu keys (91 to 95), the
        ' function keys through the semicolon key (112 to 186), and codes above 228. Space,
        ' digits, letters, the number pad and the other punctuation keys go on.
        Select Case KeyCode

            Case Is < 32

                Exit Sub

            Case 33 To 47

                Exit Sub

            Case 91 To 95

                Exit Sub

            Case 112 To 186 'F1 TO `;'

                Exit Sub

            Case Is > 228

                Exit Sub

        End Select

        On Error Resume Next
        s = gridname.ActiveCell.Text & ""

        If sPrefix <> "" Then
            ' Text that already has the prefix is left alone, so the prefix is never added twice.
            If gridname.ActiveCell.Text.StartsWith(sPrefix) Then Exit Sub
            ' Grid events are switched off while the value is rewritten, so the change raises no
            ' events of its own, and they are switched back on right after.
            gridname.EventManager.AllEventsEnabled = False
            Dim tmps As String = gridname.ActiveCell.Text
            gridname.ActiveCell.Value = sPrefix & tmps
            ' The caret goes just past the prefix with nothing selected, so the user's next
            ' keystroke follows the prefix.
            gridname.ActiveCell.SelStart = sPrefix.Length + 1
            gridname.ActiveCell.SelLength = 0
            gridname.EventManager.AllEventsEnabled = True

        End If


    End Sub

#End Region

End Module
