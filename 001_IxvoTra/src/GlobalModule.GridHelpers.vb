' Shared helpers for Infragistics grids and combo boxes, plus a few SQL string utilities. Grids
' get styled, and their layout is set from InitializeLayout handlers. Drop-down lists are searched
' and navigated from the keyboard, and a selection is summarised into a filter text box and check
' box. Sort order is saved to registry settings and saved row indexes are reselected. gp_FindRow
' runs staged Like searches over the grid's DataTable and then moves the grid to the matching row.
' gf_ExecuteQueryScalar runs SQL on the shared cnGlobal connection only after gp_cnGlobal(True)
' has run, and gf_CleanString and PrepareStr shape literals for such SQL.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports BQInstrument
Imports BQInstrument.ModInstrument
Imports BQInstrument.ModRegistry
Imports BQUserManagment
Imports BQUserManagment.ModUserManagment
Imports BQTimeLock
Imports BQTimeLock.ModTimeLock
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc
Imports BQTimeLock.ModuleTimeLock
Imports BQInstrument.frmCreateDB
Imports System.Data.OleDb
Imports BQInstrument.DeclareRegistry
Partial Module GlobalModule

    '-----------------------------------------------------------------------------------
    '   Begin Grid Sub Routines
    '-----------------------------------------------------------------------------------

    Public Sub gp_SetColorSchemetask(ByVal ctrl As Object, Optional ByVal AutoFitColumns As Boolean = False, Optional ByVal DoResize As Boolean = False)

        ' ctrl is typed Object and bound late under Option Strict Off, so any control that has
        ' FlatMode, DrawFilter, DisplayLayout, Rows and Height is accepted, and a missing member
        ' fails only at run time.
        ctrl.FlatMode = False
        ctrl.DrawFilter = New NoRowBorders_DrawFilter
        With ctrl.DisplayLayout
            .Override.BorderStyleRow = UIElementBorderStyle.Solid
            .Override.BorderStyleCell = UIElementBorderStyle.Solid
            .Appearance.BackColor = Color.White
            .Appearance.FontData.Name = "Verdana"
            .Appearance.FontData.SizeInPoints = 8
            .Appearance.TextVAlign = VAlign.Middle
            ' The cell being edited is light yellow with a 10-point font, so it stands out against
            ' the 8-point Verdana used by the rest of the grid.
            .Override.EditCellAppearance.BackColor = Color.FromArgb(255, 255, 192)
            .Override.EditCellAppearance.FontData.SizeInPoints = 10
            .Override.RowAlternateAppearance.BackColor = Color.White
            .Override.RowAlternateAppearance.BackGradientStyle = GradientStyle.None
            ' Beige rows alternating with white rows give the banded look, and the grey row border
            ' separates them.
            .Override.RowAppearance.BackColor = Color.Beige
            .Override.RowAlternateAppearance.BackGradientStyle = GradientStyle.None
            .Override.RowAppearance.BorderColor = Color.Gainsboro

            .Override.RowSelectorAppearance.BackColor = Color.Beige
            .Override.RowSelectorAppearance.BackColor2 = SystemColors.ControlDark
            .Override.RowSelectorAppearance.BackGradientStyle = GradientStyle.Horizontal
            ' Column auto-fit is applied only when asked; otherwise the layout keeps whatever
            ' AutoFitStyle it already had.
            If AutoFitColumns Then .AutoFitStyle = AutoFitStyle.ResizeAllColumns
        End With

        ' DoResize shrinks only grids with fewer than 7 rows, at 14 pixels per row plus 40, so 3
        ' rows give 3*14+40 = 82 and an empty grid gives 40. Grids with seven or more rows keep
        ' their height.
        If DoResize Then
            If ctrl.Rows.Count < 7 Then ctrl.Height = (ctrl.Rows.Count * 14) + 40
        End If

    End Sub

    '-----------------------------------------------------------------------------------
    '   Search for selected textbox in list box
    '   Highlightes selected record
    '-----------------------------------------------------------------------------------
    Public Sub gp_SearchFilterDropDown(ByVal txtSelected As TextBox, ByVal dropDown As UltraGrid)

        Dim i As Integer
        ' A hidden drop-down is brought to the front and refreshed first, so it is painted before
        ' a row inside it is activated.
        If Not dropDown.Visible Then
            dropDown.BringToFront()
            dropDown.Visible = True
            dropDown.Refresh()
        End If

        For i = 0 To dropDown.Rows.Count - 1
            ' This is a case-insensitive prefix match on the first cell: typing "ab" matches a row
            ' starting "ABC". Rows are tested in order and the first match wins. An empty text box
            ' matches the first row, because Left with length 0 gives "".
            If txtSelected.Text.ToUpper = VB.Left(dropDown.Rows(i).Cells(0).Text, txtSelected.Text.Length).ToUpper Then
                dropDown.Rows(i).Activated = True
                dropDown.ActiveRowScrollRegion.ScrollRowIntoView(dropDown.Rows(i))
                Exit For
            End If
        Next i

    End Sub

    '-----------------------------------------------------------------------------------
    '   KEYS NAVIGATES UP/DOWN
    '-----------------------------------------------------------------------------------
    Public Sub KeysNavigate(ByVal grd As UltraGrid, ByVal keycode As Keys)

        ' keycode is compared as a number: 40 is Keys.Down and 38 is Keys.Up. Down always shows
        ' the grid before moving to the next row. Up acts only on a grid that is already visible,
        ' so it never opens the list. Other keys are ignored.
        Select Case keycode
            Case 40 'Down arrow
                grd.Visible = True
                grd.BringToFront()
                grd.PerformAction(UltraGridAction.NextRow, False, False)
            Case 38 'Up Arrow
                If grd.Visible = True Then grd.PerformAction(UltraGridAction.PrevRow, False, False)
        End Select

    End Sub

    '-----------------------------------------------------------------------------------
    '   Populates filter main grid with client or project selection
    '-----------------------------------------------------------------------------------
    Public Sub gp_PopulateFilter(ByVal grid As UltraGrid, ByVal txtBox As TextBox, ByVal chkBox As CheckBox)

        ' Several selected rows show a count such as "3 Items Selected", and one row shows its
        ' first cell. The check box is checked whenever at least one row is selected, and both
        ' controls are cleared when none is.
        If grid.Selected.Rows.Count > 1 Then
            txtBox.Text = grid.Selected.Rows.Count & " Items Selected"
            chkBox.CheckState = CheckState.Checked
        ElseIf grid.Selected.Rows.Count = 1 Then
            txtBox.Text = grid.Selected.Rows(0).Cells(0).Text
            chkBox.CheckState = CheckState.Checked
        Else
            txtBox.Text = ""
            chkBox.CheckState = CheckState.Unchecked
        End If

    End Sub

    '-----------------------------------------------------------------------------------
    '   SQL QUERY SCALAR
    '-----------------------------------------------------------------------------------
    Public Function gf_ExecuteQueryScalar(ByVal pString As String) As String

        Dim mcmdQueryScalar As OleDbCommand
        Dim sResult As Object

        ' The empty string is the result for a blank query and for any failure further down.
        gf_ExecuteQueryScalar = ""

        ' A blank or whitespace-only query returns at once, without touching the connection.
        If pString.Trim = "" Then Exit Function
        ' From here on every error falls through to the next line. If opening, reading the timeout
        ' or executing fails, or the query yields no value, the ToString call is also skipped and
        ' the caller receives "".
        On Error Resume Next

        ' Runs first so that whatever it does to the shared connection happens before the command
        ' is bound to cnGlobal.
        gp_cnGlobal(True)

        mcmdQueryScalar = New OleDbCommand

        With mcmdQueryScalar
            .Connection = cnGlobal
            .CommandType = CommandType.Text
            ' The timeout in seconds is read from the BQ100 GENERAL CommandTimeOut setting,
            ' defaulting to "90". A non-numeric value makes CInt fail, which is skipped, leaving
            ' the command's own default timeout.
            .CommandTimeout = CInt(gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90"))

            ' The text runs verbatim, so callers build the SQL themselves; gf_CleanString and
            ' PrepareStr exist for the literals.
            .CommandText = pString
        End With

        sResult = mcmdQueryScalar.ExecuteScalar
        gf_ExecuteQueryScalar = sResult.ToString

        mcmdQueryScalar = Nothing

    End Function
    ''' <summary>
    ''' Called from a grid's InitializeLayout handler. It makes the grid read-only, makes a cell
    ''' click select the whole row, sorts on one column per header click, hides row selectors and
    ''' allows one selected row.
    ''' </summary>
    Public Sub fp_SetGridlayout(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        ' SET GRID LAYOUT PROPERTIES
        With e.Layout.Override
            .AllowDelete = DefaultableBoolean.False
            .AllowUpdate = DefaultableBoolean.False
            .CellClickAction = CellClickAction.RowSelect
            .HeaderAppearance.TextHAlign = HAlign.Left
            .HeaderClickAction = HeaderClickAction.SortSingle
            .RowSelectors = DefaultableBoolean.False
            .MaxSelectedRows = 1
        End With
    End Sub

    ''' <summary>
    ''' Same as fp_SetGridlayout, except that columns can be resized freely and row selectors are
    ''' left as they were.
    ''' </summary>
    Public Sub fp_SetTaskGridlayout(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        ' SET GRID LAYOUT PROPERTIES
        With e.Layout.Override
            .AllowDelete = DefaultableBoolean.False
            .AllowUpdate = DefaultableBoolean.False
            .AllowColSizing = AllowColSizing.Free
            .CellClickAction = CellClickAction.RowSelect
            .HeaderAppearance.TextHAlign = HAlign.Left
            .HeaderClickAction = HeaderClickAction.SortSingle
            .MaxSelectedRows = 1
        End With
    End Sub


   
    ''' <summary>
    ''' Trims the value and wraps it in single quotes, so "  abc " becomes "'abc'". Blank input
    ''' returns "" rather than "''". Embedded apostrophes are not doubled; that is gf_CleanString's
    ''' job.
    ''' </summary>
    Public Function PrepareStr(ByVal strValue As String) As String

        If strValue.Trim = "" Then Return ""
        Return "'" & strValue.Trim & "'"

    End Function
    '-----------------------------------------------------------------------------------
    '   CleanString replaces ' with '' to avoid a record insertion error
    '-----------------------------------------------------------------------------------
    Public Function gf_CleanString(ByRef sInput As String) As String
        Dim iLen As Short
        Dim counter As Short
        Dim sOutput As String

        ' Walks the input one character at a time and doubles each apostrophe, so O'Neil becomes
        ' O''Neil. An empty input skips the loop and returns the unassigned sOutput, which is
        ' Nothing.
        iLen = Len(sInput)

        For counter = 1 To iLen
            If Mid(sInput, counter, 1) = "'" Then
                sOutput = sOutput & "''"
            Else
                sOutput = sOutput & Mid(sInput, counter, 1)
            End If
        Next counter

        gf_CleanString = sOutput

    End Function

    Public Sub gp_ddkeyup(ByRef e As System.Windows.Forms.KeyEventArgs, ByRef ddControlName As UltraWinGrid.UltraCombo)

        On Error GoTo L0

        ' Pressing Alt, Shift, CapsLock or Ctrl alone does nothing, so holding a modifier neither
        ' autocompletes nor reopens the list.
        If e.KeyCode = Keys.[Menu] Or e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.CapsLock Or e.KeyCode = Keys.ControlKey Then Exit Sub

        'AutoComplete the search 
        If ddControlName.Text.Trim <> "" And ddControlName.Rows.Count > 0 Then
            ' If text is typed but no row is selected, the first row is selected and its first
            ' cell replaces the text. Appending "" turns a null cell text into a string.
            If ddControlName.SelectedRow Is Nothing Then

                e.Handled = True
                ddControlName.Rows(0).Selected = True
                ddControlName.Text = ddControlName.Rows(0).Cells(0).Text & ""
            End If

        End If

        ' Enter, Escape and Tab close an open list and stop here, so these commit keys never drop
        ' it down again.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Tab Then
            ' Pressing Escape when the dropdown is down closes the dropdown. 
            If ddControlName.IsDroppedDown Then
                Call ddControlName.PerformAction(UltraWinGrid.UltraComboAction.CloseDropdown)
            End If
            Exit Sub
        End If

        ' Drop down the list while user is typing. 
        If Not ddControlName.IsDroppedDown Then
            ' Any other key drops the list down while typing, and DoEvents lets it paint before
            ' the handler returns.
            Call ddControlName.PerformAction(UltraWinGrid.UltraComboAction.Dropdown)
            Application.DoEvents()
        End If

        Exit Sub
' An error jumps here, resumes at L1 and beeps. The normal path exits before reaching the beep.
L0:
        Resume L1
L1:
23233:
        Beep()

    End Sub


    Public Sub SaveGridSort(ByVal gridsort As UltraGrid, ByVal frmName As String, ByVal RecordSort As String, _
    ByVal RecordSource As String, Optional ByVal sortCol As String = "")


        ' Save sort column and asc/desc

        On Error Resume Next
        ' Only the first sorted column of band 0 is saved. The direction goes to the RecordSort
        ' value and the column key to the RecordSource value, both under AS100 and the form name.
        Dim strTemp As String = String.Empty
        If gridsort.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
            ' A SortIndicator of 1 is saved as ASC and 2 as DESC; any other value leaves strTemp
            ' empty. An unsorted grid saves ASC.
            If gridsort.DisplayLayout.Bands(0).SortedColumns(0).SortIndicator = 1 Then
                strTemp = "ASC"
            ElseIf gridsort.DisplayLayout.Bands(0).SortedColumns(0).SortIndicator = 2 Then
                strTemp = "DESC"
            End If
        Else
            strTemp = "ASC"
        End If
        gf_SaveRegSetting("AS100", frmName, RecordSort, Trim(strTemp))

        'save sort column
        If gridsort.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
            strTemp = gridsort.DisplayLayout.Bands(0).SortedColumns(0).Key
        Else
            ' With no sort, the caller's sortCol is saved, or else the key of the first column.
            If sortCol = "" Then
                strTemp = gridsort.DisplayLayout.Bands(0).Columns(0).Key
            Else
                strTemp = sortCol
            End If
        End If

        gf_SaveRegSetting("AS100", frmName, RecordSource, strTemp)

    End Sub

    Friend Sub gp_GridSelectSavedRows(ByRef MyGrid As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal MyList As String)

        Dim X As Short

        ' MyList holds comma-separated row indexes: "0,3,5" selects rows 0, 3 and 5 and adds them
        ' to any existing selection. Entries that are not numbers or are out of range are skipped
        ' by On Error Resume Next.
        If MyList = "" Then Exit Sub

        On Error Resume Next
        Dim MyRows() As String
        MyRows = Split(MyList, ",")
        For X = 0 To MyRows.Length - 1
            MyGrid.Rows(CInt(MyRows(X))).Selected = True
        Next
        MyRows = Nothing

    End Sub
    Public Function gp_FindRow(ByRef gridName As UltraGrid, ByRef objTextBox As TextBox, _
                                  ByVal SearchField1 As String, ByVal SearchField2 As String, _
                                  Optional ByVal SearchField3 As String = "", Optional ByVal SearchField4 As String = "") As Boolean

        Try
            ' The grid's DataSource must be a DataTable, because the searches run through
            ' DataTable.Select with Like.
            Dim dt As DataTable = gridName.DataSource
            ' Apostrophes are doubled so the typed text cannot end the quoted Like literal.
            Dim strSearchText As String = objTextBox.Text.Replace("'", "''")
            'find using field1
            Dim strSearchCriteria As String
            Dim MySourceRow As DataRow()
            Dim dr As DataRow
            ' The stages run in this order: field1 prefix, field1 contains, field2 prefix, field2
            ' contains, then prefix and contains on field3 and field4 when they are given. The
            ' first row of the first stage that finds anything wins.
            strSearchCriteria = SearchField1 & " Like '" & strSearchText & "*'"
            MySourceRow = dt.Select(strSearchCriteria)

            Dim ugr As UltraGridRow
            Dim strCompareCriteria As String

            For Each dr In MySourceRow
                gp_FindRow = True
                ' The SearchField1 value is always kept, whichever field matched. For example, a
                ' field2 match on "Smith" in a row whose field1 is "C042" then looks for "C042" in
                ' the grid.
                strCompareCriteria = dr(SearchField1)
                ' Jumping out of the loop at once keeps only the first matching row.
                GoTo PosFound
            Next

            If gp_FindRow = False Then

                '***
                'field1 does not have the text
                'now try find using contains
                '***
                strSearchCriteria = SearchField1 & " Like '*" & strSearchText & "*'"
                MySourceRow = dt.Select(strSearchCriteria)
                For Each dr In MySourceRow
                    gp_FindRow = True
                    strCompareCriteria = dr(SearchField1)
                    GoTo PosFound
                Next


                strSearchCriteria = SearchField2 & " Like '" & strSearchText & "*'"
                MySourceRow = dt.Select(strSearchCriteria)
                For Each dr In MySourceRow
                    gp_FindRow = True
                    strCompareCriteria = dr(SearchField1)
                    GoTo PosFound
                Next

                If gp_FindRow = False Then

                    '***
                    ' field 1 does not have the string
                    ' field 2 does not have the string
                    ' now try searching the string with contains
                    '***
                    strSearchCriteria = SearchField2 & " Like '*" & strSearchText & "*'"
                    MySourceRow = dt.Select(strSearchCriteria)
                    For Each dr In MySourceRow
                        gp_FindRow = True
                        strCompareCriteria = dr(SearchField1)
                        GoTo PosFound
                    Next

                    '***
                    'we do this only if field 3 is given, 
                    'field1 does not have the text
                    'field2 does not have the text
                    'field3 does not have the text
                    '=> now try searching the string with contains
                    '***
                    If SearchField3 <> "" Then

                        If gp_FindRow = True Then GoTo PosFound
                        strSearchCriteria = SearchField3 & " Like '" & strSearchText & "*'"
                        MySourceRow = dt.Select(strSearchCriteria)
                        For Each dr In MySourceRow
                            gp_FindRow = True
                            strCompareCriteria = dr(SearchField1)
                            GoTo PosFound
                        Next

                        If gp_FindRow = True Then GoTo PosFound
                        strSearchCriteria = SearchField3 & " Like '*" & strSearchText & "*'"
                        MySourceRow = dt.Select(strSearchCriteria)
                        For Each dr In MySourceRow
                            gp_FindRow = True
                            strCompareCriteria = dr(SearchField1)
                            GoTo PosFound
                        Next

                    End If


                    '***
                    'we do this only if field 4 is given, 
                    'field1 does not have the text
                    'field2 does not have the text
                    'field3 does not have the text
                    'field4  does not have the text
                    '=> now try searching the string with contains
                    '***
                    If SearchField4 <> "" Then

                        If gp_FindRow = True Then GoTo PosFound
                        strSearchCriteria = SearchField4 & " Like '" & strSearchText & "*'"
                        MySourceRow = dt.Select(strSearchCriteria)
                        For Each dr In MySourceRow
                            gp_FindRow = True
                            strCompareCriteria = dr(SearchField1)
                            GoTo PosFound
                        Next

                        If gp_FindRow = True Then GoTo PosFound
                        strSearchCriteria = SearchField4 & " Like '*" & strSearchText & "*'"
                        MySourceRow = dt.Select(strSearchCriteria)
                        For Each dr In MySourceRow
                            gp_FindRow = True
                            strCompareCriteria = dr(SearchField1)
                            GoTo PosFound
                        Next

                    End If


                    ' we don ot find it at all
                    gp_FindRow = False
                    dt = Nothing
                    MySourceRow = Nothing
                    dr = Nothing
                    Exit Function

                End If

            End If

PosFound:

            Dim i As Integer
            Dim iLastSelectedRow As Integer
            ' The first visible row is deselected before the scan, so a stale selection at the top
            ' does not compete with the active row.
            ugr = gridName.Rows.GetRowAtVisibleIndex(0)
            ugr.Selected = False

            For i = 0 To gridName.Rows.Count - 1
                iLastSelectedRow = gridName.Rows(i).Index
                ' Top-level grid rows are scanned in order, comparing field1 without regard to
                ' case. The first equal row becomes active, is scrolled into view and gets focus,
                ' and the active row is shown in the system highlight colour.
                If strCompareCriteria.ToUpper = gridName.Rows(i).Cells(SearchField1).Value.ToUpper Then
                    ugr = gridName.Rows(iLastSelectedRow)
                    gridName.DisplayLayout.RowScrollRegions(0).ScrollRowIntoView(ugr)
                    gridName.ActiveRow = ugr
                    gridName.Select()
                    gridName.DisplayLayout.Override.ActiveRowAppearance.BackColor = SystemColors.Highlight
                    Exit For
                End If
            Next i
            ' The result stays True once the DataTable matched, even if no grid row is equal.
            dt = Nothing
            MySourceRow = Nothing
            dr = Nothing
        Catch ex As Exception
            ' Any exception shows its message and stack trace in a message box and returns False.
            MessageBox.Show(ex.Message & "" & vbNewLine & "(" & ex.StackTrace & ")" & vbNewLine, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
            gp_FindRow = False
        Finally

        End Try

    End Function


End Module
