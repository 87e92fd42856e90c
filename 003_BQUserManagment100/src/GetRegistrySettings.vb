' Saves per-form user preferences in the current user's registry hive and reads them back: grid
' and drop-down colours, fonts, column widths and positions, row heights, report filter ranges,
' and the record source and sort. Each form has its own key under one fixed HKCU software path,
' and grid layout goes in <form>\<grid>\COLWIDTH and \COLPOS subkeys whose value names are
' zero-based column indexes. Writers upper-case these names while readers use them as given;
' registry names ignore case, so the two still meet. Colour and font readers look in the registry
' first and, when a value is blank, fall back to gf_GetSettings, which queries a database
' parameter table through the shared global connection. A missing key or value comes back as an
' empty string, Nothing or DBNull, and callers append "" to reduce all three to an empty string
' they can skip.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports BQTimeLock100Net

''' <summary>
''' The module keeps no state between calls besides its constants, and the procedures below open
''' their own registry keys for each read or write.
''' </summary>
Module GetRegistrySettings
    ''' <summary>
    ''' Win32 advapi32 registry functions, bound to their ANSI ("A") entry points and declared with
    ''' the access mask, root handle and success code constants that follow.
    ''' </summary>
    Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal ulOptions As Long, ByVal samDesired As Long, ByVal phkResult As Long) As Long
    Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByVal szData As String, ByRef lpcbData As Long) As Long
    Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Long) As Long
    '-- Registry Const...
    Public Const KEY_ALL_ACCESS As Integer = 131135
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const ERROR_SUCCESS As Long = 0

    ''' <summary>
    ''' Restores one filter group's From, To and On values from the form's Filter subkey into two
    ''' input controls and a check box. The value names are the trimmed group name plus "To", "From"
    ''' or "On", matching what gp_RegistrySetFilters writes in upper case.
    ''' </summary>
    Public Sub gp_RegistryRetrieveFilters(ByRef FormName As String, ByRef filtergroup As String, ByRef Text1 As Object, ByRef Text2 As Object, ByRef check As CheckBox)
        ' **************************************************************
        ' gp_RegistryRetrieveFilters -This procedure will retrieve the
        ' From and To values that were set for the Report Writer agains
        ' registry
        ' **************************************************************
        Try
            Dim TheValueString As String
            Dim i As Short
            Dim RegFilterTo As String
            Dim RegFilterFrom As String
            Dim regfilteron As String
            Dim Path As String
            Dim FilterType As String
            Dim RegsFromString As String
            Dim RegsToString As String
            Dim FOLDERKEY As RegistryKey
            Dim valueR As Object
            ' The three passes read To, From and On in that order, opening and closing the key on
            ' every pass. If the Filter key is missing the procedure ends before any control is
            ' touched, so a form with no saved filter keeps its current values.
            For i = 0 To 2
                Select Case i
                    Case Is = 0 'Account To
                        FilterType = Trim(filtergroup) + "To"
                    Case Is = 1 'Account From
                        FilterType = Trim(filtergroup) + "From"
                    Case Is = 2 'On
                        FilterType = Trim(filtergroup) + "On"
                End Select
                Path = "SOFTWARE\BRINOMEX\BQ100\" & Trim(FormName) + "\Filter"
                FOLDERKEY = Registry.CurrentUser.OpenSubKey(Path)
                If FOLDERKEY Is Nothing Then
                    Exit Sub
                End If
                ' A missing value comes back as "" through the default argument, so each pass that
                ' runs sets its string.
                TheValueString = FOLDERKEY.GetValue(FilterType, "")
                '
                ' Load the value to the corrosponding variables
                '
                Select Case i
                    Case Is = 0 'Account To
                        RegsToString = TheValueString
                    Case Is = 1 'Account From
                        RegsFromString = TheValueString
                    Case Is = 2 'On
                        regfilteron = TheValueString
                End Select
                If Not FOLDERKEY Is Nothing Then
                    FOLDERKEY.Close()
                End If
            Next i
            If regfilteron <> Space(255) Then
                ' An On value of "9" marks the two controls as check-state controls, and the
                ' stored From and To strings are assigned late-bound to their checkstate. Any
                ' other On value, including "", fills their Text and ticks the check box only for
                ' exactly "1". For example, From "100", To "200" and On "1" give Text1 "100",
                ' Text2 "200" and a checked box, while On "0" leaves the box unchecked.
                Select Case regfilteron
                    Case Is = CStr(9)
                        valueR = Text1
                        ' Option Strict Off lets the stored string be converted to a check state
                        ' at run time; a string that cannot be converted raises an error that the
                        ' Catch reports.
                        valueR.checkstate = RegsFromString
                        valueR = Text2
                        valueR.checkstate = RegsToString
                    Case Else
                        valueR = Text1
                        valueR.Text = RegsFromString
                        valueR = Text2
                        valueR.Text = RegsToString
                        If (regfilteron <> "1") Then
                            check.CheckState = CheckState.Unchecked
                        Else
                            check.CheckState = CheckState.Checked
                        End If
                End Select
            End If
        Catch ex As Exception
            ' Failures are shown in a message box and not rethrown, so the caller carries on with
            ' whatever controls were already filled.
            MessageBox.Show(Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Reads one named value from the form's own key (not a subkey) and returns "" when the key or
    ''' the value is absent. Callers append "" and trim before converting, as gp_GetPreferences does
    ''' for ROWHEIGHT. On an exception the message is shown and the function falls through,
    ''' returning Nothing.
    ''' </summary>
    Public Function gf_RegistryRetrieveItem(ByRef Form As String, ByRef value As String) As Object
        Try
            Dim TheValueString As String
            Dim Path As String
            Dim FOLDERKEY As RegistryKey
            Path = "SOFTWARE\BRINOMEX\BQ100\" & Trim(Form)
            '
            ' Load the Value of the variable from the registry
            '
            FOLDERKEY = Registry.CurrentUser.OpenSubKey(Path)
            ' if key does not exist, then value does not exist. Return an empty value
            If FOLDERKEY Is Nothing Then
                Return ""
            End If
            TheValueString = FOLDERKEY.GetValue(value, "")
            FOLDERKEY.Close()
            Return TheValueString
        Catch ex As Exception
            MessageBox.Show(Err.Description)
        End Try

    End Function
    ''' <summary>
    ''' Saves a filter group's From, To and On values to the form's Filter subkey. CreateSubKey
    ''' opens the key if it exists and creates it otherwise, and the form and group names are
    ''' trimmed and upper-cased. Each value is stored as a string, so an On of 9 becomes "9", which
    ''' gp_RegistryRetrieveFilters treats as the check-state case.
    ''' </summary>
    Public Sub gp_RegistrySetFilters(ByRef FormName As String, ByRef filtergroup As String, ByRef filterfrom As Object, ByRef filterto As Object, ByRef filteron As Short)
        ' **************************************************************
        ' gp_RegistrySetFilters -This procedure will SAVE the From and
        ' To values set in the Report Writer
        ' **************************************************************
        Dim TheValueString As String
        Dim Path As String
        Dim FilterType As String
        'On From, To and On
        Dim FOLDERKEY As RegistryKey
        Try
            '
            ' Account Filters
            '
            Path = "SOFTWARE\BRINOMEX\BQ100\" & UCase(Trim(FormName)) + "\Filter"
            FOLDERKEY = Registry.CurrentUser.CreateSubKey(Path)
            FilterType = UCase(Trim(filtergroup)) + "From"
            TheValueString = filterfrom
            FOLDERKEY.SetValue(FilterType, TheValueString)
            FilterType = UCase(Trim(filtergroup)) + "To"
            TheValueString = filterto
            FOLDERKEY.SetValue(FilterType, TheValueString)
            FilterType = UCase(Trim(filtergroup)) + "On"
            TheValueString = filteron
            FOLDERKEY.SetValue(FilterType, TheValueString)
            FOLDERKEY.Close()
        Catch ex As Exception
            MessageBox.Show(Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the widths of band 0's visible columns among the first NumCols to
    ''' &lt;FORM&gt;\&lt;grid name&gt;\COLWIDTH. Each width is one string value named by the
    ''' column's zero-based index; for example, column 2 at width 120 becomes value "2" = "120".
    ''' Hidden columns keep whatever width was stored for them before.
    ''' </summary>
    Public Sub gp_RegistrySetColWidths(ByRef Form As Form, ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumCols As Short)
        '*************************************************************************
        '  gsp_RegistrySetColWidths
        '
        '
        '
        '**************************************************************************
        Dim i As Short
        Dim FormName As String
        Dim GridName As String
        Dim Path As String
        Dim TheValueString As String
        Dim TheKeyString As String
        Dim FOLDERKEY As RegistryKey
        'If from the Project menu item Return
        If grid.Rows.Count <= 0 Then
            Exit Sub
        End If
        FormName = Form.Name
        GridName = grid.Name
        For i = 0 To NumCols - 1 'Set the Key name and the Value of the key
            If Not grid.DisplayLayout.Bands.Item(0).Columns.Item(i).Hidden Then
                Path = "SOFTWARE\BRINOMEX\BQ100\" & UCase(Trim(FormName)) + "\" + GridName + "\COLWIDTH"
                ' The subkey is created and closed first so that the writable OpenSubKey below
                ' finds it. This create, close and reopen sequence repeats for every visible
                ' column.
                FOLDERKEY = Registry.CurrentUser.CreateSubKey(Path)
                FOLDERKEY.Close()
                ' Assigning the Short index to a string gives its decimal text, the same value
                ' name the readers build with CStr(ColNum).
                TheKeyString = i
                FOLDERKEY = Registry.CurrentUser.OpenSubKey(Path, True)
                TheValueString = grid.DisplayLayout.Bands.Item(0).Columns.Item(i).Width
                FOLDERKEY.SetValue(TheKeyString, TheValueString)
                FOLDERKEY.Close()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes one string value, TheKey = TheKeyValue, under any HKCU path passed in BufferString,
    ''' creating the path if needed. There is no error handler, so a registry failure reaches the
    ''' caller.
    ''' </summary>
    Public Sub gp_WritetoReg(ByRef BufferString As String, ByRef TheKey As String, ByRef TheKeyValue As String)
        '**************************************************************
        ' gp_WritetoReg - This Procedure writes information to the
        ' Registry for the Key specified
        '
        '**************************************************************
        Dim TheValueString, Path As String
        Dim FOLDERKEY As RegistryKey
        Path = BufferString
        FOLDERKEY = Registry.CurrentUser.CreateSubKey(Path)
        TheValueString = TheKey
        Dim TheValValue As Object = TheKeyValue
        FOLDERKEY.SetValue(TheValueString, TheValValue)
        FOLDERKEY.Close()
    End Sub
    ''' <summary>
    ''' Applies saved appearance to a grid: alternate and normal row colours, the row font, column
    ''' widths and positions, and the default row height. Colour and font values come from the
    ''' form's registry key first and from the database when blank. Column layout and row height
    ''' come only from the registry, with layout stored under subkeys named after gridname.Name.
    ''' </summary>
    Public Sub gp_GetPreferences(ByRef frmname As String, ByRef gridname As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumofCols As Short, Optional ByVal AdjustWidths As Boolean = False, Optional ByVal AutoFitColumns As Boolean = False)
        ' **************************************************************
        ' gp_GetPreferences -this procedure read RGB pref for all the
        ' controls from registry
        ' **************************************************************
        On Error GoTo gp_GetPreferences_err

        Dim TheFont As Drawing.Font
        Dim i As Short
        Dim FontName As String
        Dim fontsize As String
        Dim FontType As String
        Dim tempval As String
        Dim prebuffer As String = ""
        Dim FormName As String
        ''Get the Grid Name ( GRIDNAME is the Key in the Registry)
        FormName = gridname.Name
        ' Colours are stored as OLE colour integers, which ColorTranslator.FromOle reads in
        ' blue-green-red byte order: "255" gives red and "16711680" gives blue. CBODD and CFODD
        ' feed the alternate-row appearance, and CBEVEN and CFEVEN feed the normal-row appearance.
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CBODD"))
        If tempval <> "" Then
            gridname.DisplayLayout.Override.RowAlternateAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            ' When the registry has no value, the database setting for the same form and name is
            ' used; if both are blank, the grid keeps its current colour.
            tempval = Trim(gf_GetSettings(frmname, "CBODD"))
            If tempval <> "" Then
                gridname.DisplayLayout.Override.RowAlternateAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CFODD"))
        If tempval <> "" Then
            gridname.DisplayLayout.Override.RowAlternateAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CFODD"))
            If tempval <> "" Then
                gridname.DisplayLayout.Override.RowAlternateAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CBEVEN"))
        If tempval <> "" Then
            gridname.DisplayLayout.Override.RowAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CBEVEN"))
            If tempval <> "" Then
                gridname.DisplayLayout.Override.RowAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If

        'Setting Row Fore Color
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CFEVEN"))
        If tempval <> "" Then
            gridname.DisplayLayout.Override.RowAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CFEVEN"))
            If tempval <> "" Then
                gridname.DisplayLayout.Override.RowAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If

        'Setting Forn Name

        FontName = Trim(gf_GetRegistryPrefs(frmname, "FN"))
        ' Name and size fall back to the database separately, so a registry font name can be
        ' combined with a database size.
        If FontName = "" Then
            FontName = Trim(gf_GetSettings(frmname, "FN"))
        End If

        fontsize = Trim(gf_GetRegistryPrefs(frmname, "FSZ"))
        If fontsize = "" Then
            fontsize = Trim(gf_GetSettings(frmname, "FSZ"))
        End If

        ' A font is built only when both name and size are non-blank. The style comes from FST in
        ' the registry, then from the database, and anything other than "Bold Italic", "Bold" or
        ' "Italic", including blank, gives Regular. For example, FN "Arial", FSZ "9.75" and FST
        ' "Bold" produce 9.75-point bold Arial.
        If FontName <> "" And fontsize <> "" Then
            FontType = Trim(gf_GetRegistryPrefs(frmname, "FST"))
            If FontType <> "" Then

                Select Case FontType
                    Case Is = "Bold Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                    Case Is = "Bold"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold)
                    Case Is = "Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Italic)
                    Case Else
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Regular)
                End Select
            Else
                FontType = Trim(gf_GetSettings(frmname, "FST"))
                Select Case FontType
                    Case Is = "Bold Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                    Case Is = "Bold"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold)
                    Case Is = "Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Italic)
                    Case Else
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Regular)
                End Select
            End If
        End If

        ' TheFont only carries the parsed values; they are copied field by field into the row
        ' appearance's FontData between BeginUpdate and EndUpdate so the grid repaints once
        ' afterwards.
        gridname.BeginUpdate()
        If Not TheFont Is Nothing Then
            With gridname.DisplayLayout.Override.RowAppearance.FontData
                If TheFont.Italic = True Then
                    .Italic = Infragistics.Win.DefaultableBoolean.True
                Else
                    .Italic = Infragistics.Win.DefaultableBoolean.False
                End If
                If TheFont.Bold = True Then
                    .Bold = Infragistics.Win.DefaultableBoolean.True
                Else
                    .Bold = Infragistics.Win.DefaultableBoolean.False
                End If

                ' The Font constructor used above measures size in points, so Size can go straight
                ' into SizeInPoints.
                .SizeInPoints = TheFont.Size
                .Name = TheFont.Name

            End With
        End If
        gridname.EndUpdate()
        ' For each of the first NumofCols columns of band 0, a saved width and visible position
        ' are applied when present. Appending "" turns a missing value or DBNull into "", so the
        ' Trim test skips that column and it keeps its current setting.
        For i = 0 To NumofCols - 1
            tempval = gf_RegistryRetrieveColWidths(frmname, i, FormName) & ""
            If Trim(tempval) <> "" Then
                gridname.DisplayLayout.Bands.Item(0).Columns.Item(i).Width = CInt(tempval)
            End If
            ' On the FRMCALVIEW form, compared case-insensitively, only widths are restored and
            ' the column order is left as designed.
            If frmname.ToUpper() <> "FRMCALVIEW" Then
                tempval = gf_RegistryRetrieveColPos(frmname, i, FormName) & ""
                If Trim(tempval) <> "" Then
                    gridname.DisplayLayout.Bands.Item(0).Columns.Item(i).Header.VisiblePosition = CInt(tempval)
                End If
            End If
        Next i

        'Setting Row Height
        tempval = gf_RegistryRetrieveItem(frmname, "ROWHEIGHT") & ""
        ' ROWHEIGHT is read from the form's key rather than a grid subkey, so grids restored for
        ' the same form through this procedure share one default row height.
        If Trim(tempval) <> "" Then
            gridname.DisplayLayout.Override.DefaultRowHeight = CInt(tempval)
        End If

gp_GetPreferences_exit:
        Exit Sub

gp_GetPreferences_err:
        ' Any failure jumps here, such as a non-numeric stored value reaching CInt or a column
        ' index beyond the grid's columns. The message shows the error text and number, and Resume
        ' leaves through the exit label, so settings applied before the failure stay in place and
        ' the rest are skipped.
        MsgBox("Error Occurred. gp_GetPreferences_errhandler:" & ErrorToString(), MsgBoxStyle.Critical, " Error No. " & Err.Number)
        Resume gp_GetPreferences_exit
    End Sub
    ''' <summary>
    ''' Runs the same restore sequence as gp_GetPreferences on a drop-down passed as Object and
    ''' bound late. Every preference name has the "_C" suffix (CBODD_C, FN_C, ROWHEIGHT_C and so
    ''' on), so a drop-down and a grid on one form keep separate settings. Column positions are
    ''' restored for every form here.
    ''' </summary>
    Public Sub gp_GetPreferencesDropDowns(ByRef frmname As String, ByRef DropDownName As Object, ByRef NumofCols As Short, Optional ByVal AdjustWidths As Boolean = False, Optional ByVal AutoFitColumns As Boolean = False)
        ' **************************************************************
        ' gp_GetPreferences -this procedure read RGB pref for all the
        ' controls from registry
        ' **************************************************************
        On Error GoTo gp_GetPreferencesDropDowns_err

        Dim TheFont As Drawing.Font
        Dim i As Short
        Dim FontName As String
        Dim fontsize As String
        Dim FontType As String
        Dim tempval As String
        Dim prebuffer As String = ""
        Dim FormName As String
        ''Get the Grid Name ( GRIDNAME is the Key in the Registry)
        FormName = DropDownName.Name
        ' The alternate-row colours and the normal-row fore colour go to band 0's override, while
        ' the normal-row back colour, font and row height go to the layout-wide override.
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CBODD_C"))
        If tempval <> "" Then
            DropDownName.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CBODD_C"))
            If tempval <> "" Then
                DropDownName.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CFODD_C"))
        If tempval <> "" Then
            DropDownName.DisplayLayout.Bands(0).Override.RowAlternateAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CFODD_C"))
            If tempval <> "" Then
                DropDownName.DisplayLayout.Bands(0).Override.RowAlternateAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CBEVEN_C"))
        If tempval <> "" Then
            DropDownName.DisplayLayout.Override.RowAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CBEVEN_C"))
            If tempval <> "" Then
                DropDownName.DisplayLayout.Override.RowAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If

        'Setting Row Fore Color
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CFEVEN_C"))
        If tempval <> "" Then
            DropDownName.DisplayLayout.Bands(0).Override.RowAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CFEVEN_C"))
            If tempval <> "" Then
                DropDownName.DisplayLayout.Bands(0).Override.RowAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If

        'Setting Forn Name
        FontName = Trim(gf_GetRegistryPrefs(frmname, "FN_C"))
        If FontName = "" Then
            FontName = Trim(gf_GetSettings(frmname, "FN_C"))
        End If

        fontsize = Trim(gf_GetRegistryPrefs(frmname, "FSZ_C"))
        If fontsize = "" Then
            fontsize = Trim(gf_GetSettings(frmname, "FSZ_C"))
        End If

        If FontName <> "" And fontsize <> "" Then
            ' The style is resolved as in gp_GetPreferences: FST_C from the registry, then from
            ' the database, defaulting to Regular.
            FontType = Trim(gf_GetRegistryPrefs(frmname, "FST_C"))
            If FontType <> "" Then

                Select Case FontType
                    Case Is = "Bold Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                    Case Is = "Bold"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold)
                    Case Is = "Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Italic)
                    Case Else
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Regular)
                End Select
            Else
                FontType = Trim(gf_GetSettings(frmname, "FST_C"))
                Select Case FontType
                    Case Is = "Bold Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                    Case Is = "Bold"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold)
                    Case Is = "Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Italic)
                    Case Else
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Regular)
                End Select
            End If
        End If

        DropDownName.BeginUpdate()
        If Not TheFont Is Nothing Then
            With DropDownName.DisplayLayout.Override.RowAppearance.FontData

                If TheFont.Italic = True Then
                    .Italic = Infragistics.Win.DefaultableBoolean.True

                Else
                    .Italic = Infragistics.Win.DefaultableBoolean.False

                End If

                If TheFont.Bold = True Then
                    .Bold = Infragistics.Win.DefaultableBoolean.True

                Else
                    .Bold = Infragistics.Win.DefaultableBoolean.False

                End If


                .SizeInPoints = TheFont.Size
                .Name = TheFont.Name

            End With
        End If
        DropDownName.EndUpdate()

        'Setting Column Width and Position
        For i = 0 To NumofCols - 1
            ' Widths and positions are looked up under the drop-down's own Name, in the same
            ' COLWIDTH and COLPOS subkeys the grid procedures use.
            tempval = gf_RegistryRetrieveColWidths(frmname, i, FormName) & ""
            If Trim(tempval) <> "" Then
                DropDownName.DisplayLayout.Bands(0).Columns(i).Width = CInt(tempval)
            End If
            tempval = gf_RegistryRetrieveColPos(frmname, i, FormName) & ""
            If Trim(tempval) <> "" Then
                DropDownName.DisplayLayout.Bands(0).Columns(i).Header.VisiblePosition = CInt(tempval)
            End If
        Next i

        'Setting Row Height
        tempval = gf_RegistryRetrieveItem(frmname, "ROWHEIGHT_C") & ""
        ' ROWHEIGHT_C is read from the form's key, next to the grids' ROWHEIGHT.
        If Trim(tempval) <> "" Then
            DropDownName.DisplayLayout.Override.DefaultRowHeight = CInt(tempval)
        End If

gp_GetPreferencesDropDowns_exit:
        Exit Sub

gp_GetPreferencesDropDowns_err:
        MsgBox("Error Occurred. gp_GetPreferencesDropDowns_errhandler:" & ErrorToString(), MsgBoxStyle.Critical, " Error No. " & Err.Number)
        Resume gp_GetPreferencesDropDowns_exit
    End Sub
    ''' <summary>
    ''' Returns the named value from the form's key as a string, or "" when the key or value is
    ''' missing; appending "" turns the Nothing that GetValue gives for an absent value into "". The
    ''' form name is trimmed but not upper-cased, which still matches the upper-case keys written by
    ''' gp_SetRegistryPrefs.
    ''' </summary>
    Public Function gf_GetRegistryPrefs(ByRef frmName As String, ByRef valtype As String) As Object
        Dim Path As String
        Dim TheKey As String
        TheKey = Trim(valtype)
        Path = "SOFTWARE\BRINOMEX\BQ100\" & Trim(frmName)
        Dim FOLDERKEY As RegistryKey
        Dim TheValueString As String
        FOLDERKEY = Registry.CurrentUser.OpenSubKey(Path)
        If FOLDERKEY Is Nothing Then
            TheValueString = ""
        Else
            TheValueString = FOLDERKEY.GetValue(TheKey)
        End If
        If Not FOLDERKEY Is Nothing Then
            FOLDERKEY.Close()
            FOLDERKEY = Nothing
        End If
        Return TheValueString & ""
    End Function
    ''' <summary>
    ''' Reads one column's saved width from &lt;form&gt;\&lt;grid&gt;\COLWIDTH, using the column
    ''' index as the value name; ColNum 3, for example, reads value "3". It returns DBNull when the
    ''' subkey is missing and Nothing when only the value is missing, and callers append "" to
    ''' reduce both to an empty string.
    ''' </summary>
    Public Function gf_RegistryRetrieveColWidths(ByRef frmName As String, ByRef ColNum As Short, ByVal gridName As String) As Object
        '**************************************************************
        '  gf_RegistryRetrieveColWidths - This function retrieves
        '                                 the column width info from
        '                                 registry
        '
        '**************************************************************
        Dim TheKeyString As String
        TheKeyString = CStr(ColNum)
        Dim TheValueString As String
        Dim Path As String
        Dim FOLDERKEY As RegistryKey
        Path = "SOFTWARE\BRINOMEX\BQ100\" & Trim(frmName) + "\" + gridName + "\COLWIDTH"
        FOLDERKEY = Registry.CurrentUser.OpenSubKey(Path)
        If FOLDERKEY Is Nothing Then
            Return DBNull.Value
        End If
        TheValueString = FOLDERKEY.GetValue(TheKeyString)
        If Not FOLDERKEY Is Nothing Then
            FOLDERKEY.Close()
        End If
        Return TheValueString
    End Function
    ''' <summary>
    ''' Works like gf_RegistryRetrieveColWidths but reads the COLPOS subkey, returning the column
    ''' header's saved visible position.
    ''' </summary>
    Public Function gf_RegistryRetrieveColPos(ByRef frmName As String, ByRef ColNum As Short, ByVal gridName As String) As Object
        '**************************************************************
        '  gf_RegistryRetrieveColPos - This function retrieves
        '                              column position from
        '                              registry
        '
        '**************************************************************
        Dim TheKeyString As String
        TheKeyString = CStr(ColNum)
        Dim TheValueString As String
        Dim Path As String
        Dim FOLDERKEY As RegistryKey
        Path = "SOFTWARE\BRINOMEX\BQ100\" & Trim(frmName) + "\" + gridName + "\COLPOS"
        FOLDERKEY = Registry.CurrentUser.OpenSubKey(Path)
        If FOLDERKEY Is Nothing Then
            Return DBNull.Value
        End If
        TheValueString = FOLDERKEY.GetValue(TheKeyString)
        If Not FOLDERKEY Is Nothing Then
            FOLDERKEY.Close()
        End If
        Return TheValueString
    End Function
    ''' <summary>
    ''' Reads a named value from any HKCU path given in keybuffer. It returns "" when the key is
    ''' missing and a null string when only the value is missing.
    ''' </summary>
    Public Function gf_GetfromReg(ByRef keybuffer As String, ByRef KeyValue As String) As String
        '**************************************************************
        ' gf_GetfromReg - This function retuns the Value for the key
        '                 specified
        '
        '**************************************************************

        Dim TheValueString, Path As String
        Dim FOLDERKEY As RegistryKey
        Path = keybuffer
        FOLDERKEY = Registry.CurrentUser.OpenSubKey(Path)
        If FOLDERKEY Is Nothing Then
            gf_GetfromReg = ""
            Exit Function
        End If
        TheValueString = FOLDERKEY.GetValue(KeyValue)
        If Not FOLDERKEY Is Nothing Then
            FOLDERKEY.Close()
        End If
        gf_GetfromReg = TheValueString
    End Function
    ''' <summary>
    ''' Stores the record source as RECORDSOURCE in the form's key, upper-casing the form's Name.
    ''' Form is bound late, so any object with a Name property is accepted.
    ''' </summary>
    Public Sub gp_RegistrySetRecordSource(ByVal Form As Object, ByVal recordsource As Object)
        '**
        '* Inputs:
        '*    Form - The Form for which the Values needs to be saved
        '*    RecordSource - The value that neds to be saved
        '*
        '**

        Dim TheValueString As String
        Dim Path As String

        Dim FOLDERKEY As RegistryKey
        Path = "SOFTWARE\BRINOMEX\BQ100\" & UCase(Trim(Form.Name))
        FOLDERKEY = Registry.CurrentUser.CreateSubKey(Path)
        TheValueString = recordsource
        FOLDERKEY.SetValue("RECORDSOURCE", TheValueString)
        FOLDERKEY.Close()


    End Sub
    ''' <summary>
    ''' Restores settings for a form with two grids. Colours and font go only to the first grid:
    ''' colours on its band 0 override and the font on its layout override. Widths and positions are
    ''' restored for both grids, each under its own grid name, and each grid's row height is read
    ''' separately and set through its first row.
    ''' </summary>
    Public Sub gp_GetPreferencesTWO(ByRef frmname As String, ByRef gridname As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef rows As Short, ByRef gridname2 As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef rows2 As Short)
        ' **************************************************************
        ' gp_GetPreferences -this procedure read RGB pref for all the
        ' controls from registry
        ' **************************************************************
        On Error GoTo gp_GetPreferencesTWO_err

        Dim TheFont As Drawing.Font
        Dim i As Short
        Dim FontName As String
        Dim fontsize As String
        Dim FontType As String
        Dim tempval, prebuffer As String
        Dim FormName As String
        ''Get the Grid Name ( GRIDNAME is the Key in the Registry)
        FormName = gridname.Name

        tempval = Trim(gf_GetRegistryPrefs(frmname, "CBODD"))
        If tempval <> "" Then
            gridname.DisplayLayout.Bands.Item(0).Override.RowAlternateAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CBODD"))
            If tempval <> "" Then
                gridname.DisplayLayout.Bands.Item(0).Override.RowAlternateAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CFODD"))
        If tempval <> "" Then
            gridname.DisplayLayout.Bands.Item(0).Override.RowAlternateAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CFODD"))
            If tempval <> "" Then
                gridname.DisplayLayout.Bands.Item(0).Override.RowAlternateAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CBEVEN"))
        If tempval <> "" Then
            gridname.DisplayLayout.Bands.Item(0).Override.RowAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CBEVEN"))
            If tempval <> "" Then
                gridname.DisplayLayout.Bands.Item(0).Override.RowAppearance.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If
        tempval = Trim(gf_GetRegistryPrefs(frmname, "CFEVEN"))
        If tempval <> "" Then
            gridname.DisplayLayout.Bands.Item(0).Override.RowAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
        Else
            tempval = Trim(gf_GetSettings(frmname, "CFEVEN"))
            If tempval <> "" Then
                gridname.DisplayLayout.Bands.Item(0).Override.RowAppearance.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(tempval))
            End If
        End If

        'Setting Forn Name
        FontName = Trim(gf_GetRegistryPrefs(frmname, "FN"))
        If FontName = "" Then
            FontName = Trim(gf_GetSettings(frmname, "FN"))
        End If
        fontsize = Trim(gf_GetRegistryPrefs(frmname, "FSZ"))
        If fontsize = "" Then
            fontsize = Trim(gf_GetSettings(frmname, "FSZ"))
        End If
        If FontName <> "" And fontsize <> "" Then
            FontType = Trim(gf_GetRegistryPrefs(frmname, "FST"))
            If FontType <> "" Then
                Select Case FontType
                    Case Is = "Bold Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                    Case Is = "Bold"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold)
                    Case Is = "Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Italic)
                    Case Else
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Regular)
                End Select
            Else
                FontType = Trim(gf_GetSettings(frmname, "FST"))
                Select Case FontType
                    Case Is = "Bold Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                    Case Is = "Bold"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Bold)
                    Case Is = "Italic"
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Italic)
                    Case Else
                        TheFont = New Drawing.Font(FontName, CSng(fontsize), Drawing.FontStyle.Regular)
                End Select
            End If
        End If

        If Not TheFont Is Nothing Then
            With gridname.DisplayLayout.Override.RowAppearance.FontData
                If TheFont.Italic = True Then
                    .Italic = Infragistics.Win.DefaultableBoolean.True

                Else
                    .Italic = Infragistics.Win.DefaultableBoolean.False

                End If

                If TheFont.Bold = True Then
                    .Bold = Infragistics.Win.DefaultableBoolean.True

                Else
                    .Bold = Infragistics.Win.DefaultableBoolean.False

                End If

                .SizeInPoints = TheFont.Size
                .Name = TheFont.Name

            End With
        End If

        ' Setting column widht and property for first grid
        For i = 0 To rows - 1
            tempval = gf_RegistryRetrieveColWidths(frmname, i, FormName) & ""
            If Trim(tempval) <> "" Then
                gridname.DisplayLayout.Bands.Item(0).Columns.Item(i).Width = CInt(tempval)
            End If
            tempval = gf_RegistryRetrieveColPos(frmname, i, FormName) & ""
            If Trim(tempval) <> "" Then
                gridname.DisplayLayout.Bands.Item(0).Columns.Item(i).Header.VisiblePosition = CInt(tempval)
            End If

        Next i

        ' Setting column widht and property for Second grid
        For i = 0 To rows2 - 1
            tempval = gf_RegistryRetrieveColWidths(frmname, i, gridname2.Name) & ""
            If Trim(tempval) <> "" Then
                gridname2.DisplayLayout.Bands.Item(0).Columns.Item(i).Width = CInt(tempval)
            End If
            tempval = gf_RegistryRetrieveColPos(frmname, i, gridname2.Name) & ""
            If Trim(tempval) <> "" Then
                gridname2.DisplayLayout.Bands.Item(0).Columns.Item(i).Header.VisiblePosition = CInt(tempval)
            End If

        Next i

        ' Passing <form>\<grid> to gf_RegistryRetrieveItem reads ROWHEIGHT from the grid's subkey
        ' instead of the form's key, so each grid here keeps its own row height, unlike
        ' gp_GetPreferences.
        prebuffer = frmname & "\" & gridname.Name
        tempval = gf_RegistryRetrieveItem(prebuffer, "ROWHEIGHT") & ""
        ' The row-count test stops an empty grid from indexing a first row that does not exist.
        If Trim(tempval) <> "" And gridname.Rows.Count > 0 Then
            gridname.Rows.Item(0).Height = CInt(tempval)
        End If

        prebuffer = frmname & "\" & gridname2.Name
        tempval = gf_RegistryRetrieveItem(prebuffer, "ROWHEIGHT") & ""
        If Trim(tempval) <> "" And gridname2.Rows.Count > 0 Then
            gridname2.Rows.Item(0).Height = CInt(tempval)
        End If

gp_GetPreferencesTWO_exit:
        Exit Sub

gp_GetPreferencesTWO_err:
        MsgBox("Error Occurred. gp_GetPreferencesTWO_errhandler:" & ErrorToString(), MsgBoxStyle.Critical, " Error No. " & Err.Number)
        Resume gp_GetPreferencesTWO_exit
    End Sub
    ''' <summary>
    ''' Saves column widths for two grids under &lt;FORM&gt;\&lt;GRID&gt;\COLWIDTH, upper-casing
    ''' both names. Unlike gp_RegistrySetColWidths, it writes every column up to the given count,
    ''' hidden or not, and does not skip empty grids.
    ''' </summary>
    Public Sub gp_RegistrySetColWidthsTWO(ByRef Form As Form, ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumCols As Short, ByRef grid2 As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumCols2 As Short)
        '*************************************************************************
        '  gsp_RegistrySetColWidths
        '
        '
        '
        '**************************************************************************
        Dim i As Short
        Dim FormName As String
        Dim GridName As String
        Dim Path As String
        Dim TheValueString As String
        Dim TheKeyString As String
        Dim NumCols0 As Short
        Dim FOLDERKEY As RegistryKey
        '           Set up the key name
        FormName = Form.Name
        ' Pass 1 covers grid with NumCols columns and pass 2 covers grid2 with NumCols2. For
        ' example, counts 5 and 3 write values "0" to "4" under the first grid and "0" to "2"
        ' under the second.
        For j As Short = 1 To 2
            Select Case j
                Case Is = 1
                    'Get Grid Name
                    GridName = grid.Name
                    NumCols0 = NumCols
                Case Is = 2
                    GridName = grid2.Name
                    NumCols0 = NumCols2
            End Select
            For i = 0 To NumCols0 - 1 'Set the Key name and the Value of the key
                Path = "SOFTWARE\BRINOMEX\BQ100\" & UCase(Trim(FormName)) + "\" + UCase(Trim(GridName)) + "\COLWIDTH"
                ' CreateSubKey both creates and opens the key for writing, so one call per column
                ' is enough here.
                FOLDERKEY = Registry.CurrentUser.CreateSubKey(Path)
                TheKeyString = i
                Select Case j
                    Case Is = 1
                        TheValueString = grid.DisplayLayout.Bands.Item(0).Columns.Item(i).Width
                    Case Is = 2
                        TheValueString = grid2.DisplayLayout.Bands.Item(0).Columns.Item(i).Width
                End Select
                FOLDERKEY.SetValue(TheKeyString, TheValueString)
                FOLDERKEY.Close()
            Next
        Next
    End Sub
    ''' <summary>
    ''' Saves each band 0 column's header visible position for both grids into
    ''' &lt;FORM&gt;\&lt;GRID&gt;\COLPOS, with the column index as the value name;
    ''' gf_RegistryRetrieveColPos reads them back. For example, column 0 dragged to third place is
    ''' stored as "0" = "2".
    ''' </summary>
    Public Sub gp_RegistrySetColPosTWO(ByRef Form As Object, ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumCols As Short, ByRef grid2 As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumCols2 As Short)
        '*************************************************************************
        '  gs_RegistrySetColPos
        '
        '
        '
        '**************************************************************************
        Dim i As Short
        Dim FormName As String
        Dim GridName As String
        Dim NumCols0 As Short
        Dim Path As String
        Dim TheValueString As String
        Dim TheKeyString As String
        Dim FOLDERKEY As RegistryKey
        ' Get Form Name
        FormName = Form.Name
        '' set the key name and set the value of the key
        For j As Short = 1 To 2
            Select Case j
                Case Is = 1
                    '' Get Grid Name
                    GridName = grid.Name
                    NumCols0 = NumCols
                Case Is = 2
                    GridName = grid2.Name
                    NumCols0 = NumCols2
            End Select
            For i = 0 To NumCols0 - 1 'Set the Key name and the Value of the key
                Path = "SOFTWARE\BRINOMEX\BQ100\" & UCase(Trim(FormName)) + "\" + UCase(Trim(GridName)) + "\COLPOS"
                FOLDERKEY = Registry.CurrentUser.CreateSubKey(Path)
                TheKeyString = i
                Select Case j
                    Case Is = 1
                        TheValueString = grid.DisplayLayout.Bands.Item(0).Columns.Item(i).Header.VisiblePosition
                    Case Is = 2
                        TheValueString = grid2.DisplayLayout.Bands.Item(0).Columns.Item(i).Header.VisiblePosition
                End Select
                FOLDERKEY.SetValue(TheKeyString, TheValueString)
                FOLDERKEY.Close()
            Next
        Next

    End Sub
    ''' <summary>
    ''' Stores the sort part of the record query as RECORDSORT in the form's upper-cased key,
    ''' reporting any failure in a message box.
    ''' </summary>
    Public Sub gp_RegistrySetRecordSort(ByVal Form As Object, ByVal recordsource As Object)
        ' **************************************************************
        ' gp_RegistrySetRecordSort -This procedure will SAVE the
        ' SortBy of the sql string
        ' **************************************************************
        Dim TheValueString As String
        Dim Path As String
        Dim FOLDERKEY As RegistryKey
        Try
            Path = "SOFTWARE\BRINOMEX\BQ100\" & UCase(Trim(Form.Name))
            FOLDERKEY = Registry.CurrentUser.CreateSubKey(Path)
            TheValueString = recordsource
            FOLDERKEY.SetValue("RECORDSORT", TheValueString)
            FOLDERKEY.Close()

        Catch ex As Exception
            MessageBox.Show(Err.Description)

        End Try
    End Sub
    ''' <summary>
    ''' Creates the form's key if needed and writes pref under the name valtype, but only when pref
    ''' is not blank after trimming. A blank pref leaves any earlier value in place, so this
    ''' procedure cannot clear a stored preference.
    ''' </summary>
    Public Sub gp_SetRegistryPrefs(ByRef Form As String, ByRef valtype As String, ByRef pref As String)
        '****************************************************************
        'gp_SetRegistryPref - This procedure sets the preference value
        '                     preference type (valtype) for a particular
        '                     form.
        '****************************************************************

        Dim TheValueString As String
        Dim Path As String
        Dim FOLDERKEY As RegistryKey
        Try
            Path = "SOFTWARE\BRINOMEX\BQ100\" & UCase(Trim(Form))
            FOLDERKEY = Registry.CurrentUser.CreateSubKey(Path)
            TheValueString = valtype
            If Len(Trim(pref)) > 0 Then
                Dim TheValValue As Object = pref
                FOLDERKEY.SetValue(TheValueString, TheValValue)
            End If

            FOLDERKEY.Close()
        Catch ex As Exception
            MessageBox.Show(Err.Description)

        End Try
    End Sub
    ''' <summary>
    ''' Database fallback for preferences: looks up ParamValue in BQSTable for the name
    ''' AppName_KeyName. For example, AppName "frmOrders" and KeyName "CBODD" give
    ''' "frmOrders_CBODD". A KeyName of BQDBPASSWORD, or an empty AppName, uses KeyName alone.
    ''' </summary>
    Public Function gf_GetSettings(ByRef AppName As String, ByRef KeyName As String) As String
        ' Because of On Error Resume Next, a failing connection, a failing query or a missing row
        ' all end in an empty string, since sql is cleared before ExecuteScalar runs.
        On Error Resume Next
        ' The shared connection cnGlobal is opened on demand through gp_cnGlobal, and this
        ' function does not close it.
        If (cnGlobal.State = ConnectionState.Closed) Then
            gp_cnGlobal(True)
        End If
        Dim sql As String
        Dim ParamName As String
        If (KeyName = "BQDBPASSWORD") Or (AppName = "") Then
            ParamName = KeyName & ""
        Else
            ParamName = AppName & "_" & KeyName
        End If
        ' OleDb binds ? placeholders by position, so the "@ParamName" name plays no part in
        ' matching; the value is passed as a parameter, not pasted into the SQL text.
        sql = "SELECT ParamValue FROM BQSTable WHERE ParamName = ?;"
        Dim cmd As New OleDbCommand(sql, cnGlobal)
        sql = String.Empty
        cmd.Parameters.AddWithValue("@ParamName", ParamName)
        ' Appending "" turns a Nothing or DBNull result into an empty string before trimming.
        sql = cmd.ExecuteScalar & ""
        cmd.Dispose()
        Return sql.Trim
    End Function
    ''' <summary>
    ''' Keeps a most-recent list of up to five report filters in values TheKey1 to TheKey5 under
    ''' BufferString. Entries are pipe-separated, and two entries count as the same filter when
    ''' their second and fourth fields match. A match overwrites that slot in place; otherwise slots
    ''' 1 to 4 move down one, the new entry goes into slot 1, and the old slot 5 is dropped.
    ''' </summary>
    Public Sub gp_WriteRptFilterstoReg(ByRef BufferString As String, ByRef TheKey As String, ByRef TheKeyValue As String)
        '**************************************************************
        ' gp_WriteRptFilterstoReg - This Procedure writes information
        ' to the Registry for the Key specified
        '
        '**************************************************************
        Dim ctr As Integer
        Dim path As String
        Dim x() As String
        Dim RptFiltTmp As String
        Dim RegRepFilter As String = ""
        Dim Reg_RptFilter() As String
        Dim FOLDERKEY As RegistryKey

        path = BufferString
        ' From here on, a statement that raises an error is skipped and execution continues with
        ' the next one.
        On Error Resume Next
        For ctr = 1 To 5
            ' Each slot is read through gf_GetRegSetting. An empty slot gives an empty RptFiltTmp,
            ' which never equals the incoming match key because that key always contains a pipe.
            RegRepFilter = gf_GetRegSetting("BQ100", "frmNavigator", TheKey & CStr(ctr), "")
            If RegRepFilter <> "" Then
                Reg_RptFilter = Split(RegRepFilter, "|")
                RptFiltTmp = Reg_RptFilter(1)
                RptFiltTmp = RptFiltTmp & "|" & Reg_RptFilter(3)
            Else
                RptFiltTmp = ""
            End If
            ' For example, TheKeyValue "A|B|C|D" gives the match key "B|D", which is compared with
            ' the same two fields of each stored slot.
            x = Split(TheKeyValue, "|")
            path = x(1)
            path = path & "|" & x(3)
            ' The first matching slot is rewritten with the new value and the procedure stops, so
            ' a repeated filter keeps its place in the list.
            If path = RptFiltTmp Then
                FOLDERKEY = Registry.CurrentUser.CreateSubKey(BufferString)
                FOLDERKEY.SetValue(TheKey & CStr(ctr), TheKeyValue)
                FOLDERKEY.Close()
                Exit Sub
            End If
        Next ctr

        ' The shift runs from slot 4 down to 1 so each value is copied before it is overwritten: 5
        ' gets 4, 4 gets 3, 3 gets 2 and 2 gets 1. The key opened on the last pass is then used to
        ' write slot 1.
        For ctr = 4 To 1 Step -1
            FOLDERKEY = Registry.CurrentUser.CreateSubKey(BufferString)
            FOLDERKEY.SetValue(TheKey & CStr(ctr + 1), FOLDERKEY.GetValue(TheKey & CStr(ctr)))
        Next ctr
        FOLDERKEY.SetValue(TheKey & CStr(1), TheKeyValue)
        FOLDERKEY.Close()
    End Sub


End Module
