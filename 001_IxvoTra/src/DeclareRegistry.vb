' Stores and restores per-user screen preferences for forms and their UltraGrid controls in the
' current user's registry, with a database settings table as the fallback source. Writers create
' the form's key and store text values: colours, font name, size and style, column widths under a
' COLWIDTH subkey, column positions under a COLPOS subkey, and row height. gp_GetPreferences is
' the main reader: it applies grid defaults first, then takes each colour and font setting from
' the registry or, if that is empty, from gf_GetSettings. It then applies widths, positions and
' row height, which have no database fallback. Readers return empty text or DBNull for a missing
' key, and concatenating with "" turns DBNull into empty text.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
''' <summary>
''' Per-user screen preferences live under HKEY_CURRENT_USER\Software\BRINOMEX\AS100\&lt;form&gt;.
''' Writers upper-case the form name and readers do not, which still matches because Windows
''' registry key names are case-insensitive.
''' </summary>
Module DeclareRegistry

    ''' <summary>
    ''' BufferString is a path relative to HKEY_CURRENT_USER, and CreateSubKey opens the key or
    ''' creates it along with any missing parents. The value is stored as text.
    ''' </summary>
    Public Sub gp_WritetoReg(ByRef BufferString As String, ByRef TheKey As String, ByRef TheKeyValue As String)
        Dim objRegKey As RegistryKey

        objRegKey = Registry.CurrentUser.CreateSubKey(BufferString)
        objRegKey.SetValue(TheKey, TheKeyValue)
        objRegKey.Close()

    End Sub
    ''' <summary>
    ''' Returns empty text when the key does not exist. A missing value name gives no text, which
    ''' callers that trim or concatenate treat as empty.
    ''' </summary>
    Public Function gf_GetfromReg(ByRef keybuffer As String, ByRef KeyValue As String) As String

        Dim objRegKey As RegistryKey

        objRegKey = Registry.CurrentUser.OpenSubKey(keybuffer)
        If objRegKey Is Nothing Then
            gf_GetfromReg = ""
        Else
            gf_GetfromReg = CStr(objRegKey.GetValue(KeyValue))
        End If

        ' The key is closed only when it was opened, so a missing key does not cause a call on
        ' Nothing.
        If objRegKey Is Nothing = False Then objRegKey.Close()
        objRegKey = Nothing

    End Function

    ''' <summary>
    ''' This is the writer paired with gf_GetRegistryPrefs. For example, frmname " frmOrders " and
    ''' valtype "CBODD" store under Software\...\AS100\FRMORDERS as value CBODD.
    ''' </summary>
    Public Sub fp_SetRegistryPrefs(ByRef frmname As String, ByRef valtype As String, ByRef pref As String)

        Dim objRegKey As RegistryKey
        Dim strstr2 As String

        strstr2 = "Software\BRINOMEX\AS100\" & UCase(Trim(frmname))
        objRegKey = Registry.CurrentUser.CreateSubKey(strstr2)

        objRegKey.SetValue(valtype, pref)
        objRegKey.Close()

    End Sub


    ''' <summary>
    ''' Any runtime error jumps to the handler, which shows a message and leaves. Settings already
    ''' applied stay in place and the remaining ones are skipped.
    ''' </summary>
    Public Sub gp_GetPreferences(ByRef frmname As String, ByRef gridname As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumofCols As Short, Optional ByVal AdjustWidths As Boolean = False, _
                               Optional ByVal AutoFitColumns As Boolean = False)

        On Error GoTo gp_GetPreferences_errhandler

        Dim intx As Short, StrX As String
        Dim ColPosition As String
        Dim colfname As String, ColFSize As String
        Dim ColFStyle As String
        Dim ColumnWidth As String
        Dim RowHeight As String

        Dim ColFontStyle As System.Drawing.Font = Nothing
        StrX = ""
        ' Defaults are set before anything is read, so each saved value found below overrides
        ' them.
        gp_SetGridDefaults(gridname, AdjustWidths, AutoFitColumns)

        'Registry value first, then the value stored in the database
        StrX = Trim(CStr(gf_GetRegistryPrefs(frmname, "CBODD")))
        If StrX <> "" Then
            gridname.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = ColorTranslator.FromOle(StrX)
        Else
            StrX = Trim(gf_GetSettings(frmname, "CBODD"))
            If StrX <> "" Then
                gridname.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = ColorTranslator.FromOle(StrX)
            End If
        End If

        StrX = Trim(CStr(gf_GetRegistryPrefs(frmname, "CFODD")))
        If StrX <> "" Then
            gridname.DisplayLayout.Bands(0).Override.RowAlternateAppearance.ForeColor = ColorTranslator.FromOle(StrX)
        Else
            StrX = Trim(gf_GetSettings(frmname, "CFODD"))
            If StrX <> "" Then
                gridname.DisplayLayout.Bands(0).Override.RowAlternateAppearance.ForeColor = ColorTranslator.FromOle(StrX)
            End If
        End If

        StrX = Trim(CStr(gf_GetRegistryPrefs(frmname, "CBEVEN")))
        If StrX <> "" Then
            gridname.DisplayLayout.Bands(0).Override.RowAppearance.BackColor = ColorTranslator.FromOle(StrX)
        Else
            StrX = Trim(gf_GetSettings(frmname, "CBEVEN"))
            If StrX <> "" Then
                gridname.DisplayLayout.Bands(0).Override.RowAppearance.BackColor = ColorTranslator.FromOle(StrX)
            End If
        End If

        StrX = Trim(CStr(gf_GetRegistryPrefs(frmname, "CFEVEN")))
        If StrX <> "" Then
            gridname.DisplayLayout.Bands(0).Override.RowAppearance.ForeColor = ColorTranslator.FromOle(StrX)
        Else
            StrX = Trim(gf_GetSettings(frmname, "CFEVEN"))
            If StrX <> "" Then
                gridname.DisplayLayout.Bands(0).Override.RowAppearance.ForeColor = ColorTranslator.FromOle(StrX)
            End If
        End If
        ' Font name and size are each looked up on their own: the registry first, then the
        ' database. So the name can come from one source and the size from the other.
        colfname = Trim(CStr(gf_GetRegistryPrefs(frmname, "FN")))
        If colfname = "" Then
            colfname = Trim(gf_GetSettings(frmname, "FN"))
        End If
        ColFSize = Trim(CStr(gf_GetRegistryPrefs(frmname, "FSZ")))
        If ColFSize = "" Then
            ColFSize = Trim(gf_GetSettings(frmname, "FSZ"))
        End If
        ' The style is only looked up when a font name and size were found. Its text must match
        ' "Bold Italic", "Bold" or "Italic" exactly, and any other text gives a regular font.
        If colfname <> "" And ColFSize <> "" Then
            ColFStyle = Trim(CStr(gf_GetRegistryPrefs(frmname, "FST")))
            If ColFStyle <> "" Then
                Select Case ColFStyle
                    Case "Bold Italic"
                        ColFontStyle = New Font(colfname, CType(ColFSize, Single), (FontStyle.Bold Or FontStyle.Italic))
                    Case "Bold"
                        ColFontStyle = New Font(colfname, CType(ColFSize, Single), (FontStyle.Bold))
                    Case "Italic"
                        ColFontStyle = New Font(colfname, CType(ColFSize, Single), (FontStyle.Italic))
                    Case Else
                        ColFontStyle = New Font(colfname, CType(ColFSize, Single), (FontStyle.Regular))
                End Select
            Else
                ' The database style is read only when the registry has no style text. Empty text
                ' here falls to Case Else and gives a regular font.
                ColFStyle = Trim(gf_GetSettings(frmname, "FST"))
                Select Case ColFStyle
                    Case "Bold Italic"
                        ColFontStyle = New Font(colfname, CType(ColFSize, Single), (FontStyle.Bold Or FontStyle.Italic))
                    Case "Bold"
                        ColFontStyle = New Font(colfname, CType(ColFSize, Single), (FontStyle.Bold))
                    Case "Italic"
                        ColFontStyle = New Font(colfname, CType(ColFSize, Single), (FontStyle.Italic))
                    Case Else
                        ColFontStyle = New Font(colfname, CType(ColFSize, Single), (FontStyle.Regular))
                End Select
            End If
        End If

        ' The Font object only carries the parsed values. Its bold, italic, size and name are
        ' copied into the layout-wide row FontData between BeginUpdate and EndUpdate, so the grid
        ' repaints once.
        gridname.BeginUpdate()
        If Not ColFontStyle Is Nothing Then
            ' Apply the style through the FontData object directly
            With gridname.DisplayLayout.Override.RowAppearance.FontData
                If ColFontStyle.Italic = True Then
                    .Italic = Infragistics.Win.DefaultableBoolean.True
                Else
                    .Italic = Infragistics.Win.DefaultableBoolean.False
                End If

                If ColFontStyle.Bold = True Then
                    .Bold = Infragistics.Win.DefaultableBoolean.True
                Else
                    .Bold = Infragistics.Win.DefaultableBoolean.False
                End If

                .SizeInPoints = ColFontStyle.Size
                .Name = ColFontStyle.Name
            End With
        End If
        gridname.EndUpdate()
        ' Columns are addressed by index 0 to NumofCols - 1. Hidden columns keep their current
        ' width and position. An index beyond the band's column count raises an error and goes to
        ' the handler.
        For intx = 0 To NumofCols - 1

            If gridname.DisplayLayout.Bands(0).Columns(intx).Hidden = False Then
                ' A missing COLWIDTH key returns DBNull, and concatenating it with "" gives empty
                ' text, so the width is left unchanged. A stored value such as "120" is converted
                ' implicitly when assigned to Width.
                ColumnWidth = "" & (gf_RegistryRetrieveColWidths(frmname, intx))
                If Trim(ColumnWidth) <> "" Then
                    gridname.DisplayLayout.Bands(0).Columns(intx).Width = ColumnWidth
                End If

                ' The form name is compared upper-cased, so any casing of frmCalView skips
                ' restoring column order and keeps only the widths.
                If frmname.ToUpper <> "FRMCALVIEW" Then
                    ColPosition = "" & (gf_RegistryRetrieveColPos(frmname, intx))
                    If Trim(ColPosition) <> "" Then
                        gridname.DisplayLayout.Bands(0).Columns(intx).Header.VisiblePosition = ColPosition  'Set Col Position

                    End If

                End If
            End If
        Next intx
        ' Row height is read from the form's own key, not from a subkey. Empty text leaves the
        ' default row height in place.
        RowHeight = "" & (gf_RegistryRetrieveItem(frmname, "ROWHEIGHT"))
        If Trim(RowHeight) <> "" Then
            gridname.DisplayLayout.Override.DefaultRowHeight = RowHeight 'Set Row Height
        End If
gp_GetPreferences_exit:
        Exit Sub

gp_GetPreferences_errhandler:
        MsgBox("Error Occurred. gp_GetPreferences_errhandler:" & ErrorToString(), MsgBoxStyle.Critical, "" & " Error No. " & Err.Number)
        Resume gp_GetPreferences_exit
    End Sub

    ''' <summary>
    ''' Looks up one value in BQSTable by parameter name. On Error Resume Next means a failing step
    ''' is skipped rather than raised to the caller.
    ''' </summary>
    Public Function gf_GetSettings(ByRef AppName As String, ByRef KeyName As String) As String

        On Error Resume Next

        Dim cmdExecWBListing As OleDb.OleDbCommand, strSQL As String
        Dim strParamName As String
        Dim keyvalue As String
        Dim is_closed As Boolean

        ' The shared connection is opened here only if it was closed. The flag makes sure only a
        ' connection opened by this function is closed again at the end.
        If cnGlobal.State = ConnectionState.Closed Then
            gp_cnGlobal(True)
            is_closed = True
        Else
            is_closed = False
        End If

        ' The parameter name is usually prefixed with the form. For example, AppName "frmOrders"
        ' and KeyName "CBODD" query "frmOrders_CBODD". BQDBPASSWORD, or an empty AppName, uses
        ' KeyName alone.
        If (KeyName = "BQDBPASSWORD") Or (AppName = "") Then
            strParamName = "" & KeyName
        Else
            strParamName = AppName & "_" & KeyName
        End If
        strSQL = "SELECT ParamValue FROM BQSTable WHERE ParamName = ?"
        cmdExecWBListing = New OleDb.OleDbCommand(strSQL, cnGlobal)
        cmdExecWBListing.Parameters.AddWithValue("?", strParamName)

        ' A missing row gives Nothing and a null column gives DBNull. Concatenating either with ""
        ' gives empty text, so callers see "" for both.
        keyvalue = cmdExecWBListing.ExecuteScalar & ""
        cmdExecWBListing.Dispose()
        If is_closed = True Then gp_cnGlobal(False)
        Return keyvalue.Trim

    End Function

    ''' <summary>
    ''' Value names in the COLWIDTH subkey are the column index as text, so column 3 is stored as
    ''' value "3". DBNull is returned when the subkey does not exist.
    ''' </summary>
    Public Function gf_RegistryRetrieveColWidths(ByRef frmName As String, ByRef ColNum As Short) As Object
        Dim ColWidth As String
        Dim Strstring As String

        ColWidth = "" & ColNum
        Strstring = "SOFTWARE\BRINOMEX\AS100\" & Trim(frmName) & "\COLWIDTH"
        Dim objregkey As RegistryKey = Registry.CurrentUser.OpenSubKey(Strstring)
        If objregkey Is Nothing Then
            gf_RegistryRetrieveColWidths = System.DBNull.Value
        Else
            gf_RegistryRetrieveColWidths = CStr(objregkey.GetValue(ColWidth))
        End If
        ' Close the key so it is not held open
        If objregkey Is Nothing = False Then
            objregkey.Close()
        End If

    End Function
    ''' <summary>
    ''' Same scheme as the width reader, but it uses the COLPOS subkey and returns the header
    ''' visible position as text.
    ''' </summary>
    Public Function gf_RegistryRetrieveColPos(ByRef frmName As String, ByRef ColNum As Short) As Object

        Dim ColPos As String
        Dim Strstring As String

        ColPos = "" & ColNum
        Strstring = "SOFTWARE\BRINOMEX\AS100\" & Trim(frmName) & "\COLPOS"
        Dim objregkey As RegistryKey = Registry.CurrentUser.OpenSubKey(Strstring)
        If objregkey Is Nothing Then
            gf_RegistryRetrieveColPos = System.DBNull.Value
        Else
            gf_RegistryRetrieveColPos = CStr(objregkey.GetValue(ColPos))
        End If

        If objregkey Is Nothing = False Then
            objregkey.Close()
        End If
    End Function
    Public Sub gp_RegistrySetColWidths(ByRef Form As System.Windows.Forms.Form, ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumCols As Short)
        'Set in Registry by Form. Sets for all cols up to numcols
        Dim intX As Short 'Counter
        Dim strstring As String
        Dim ColNum As String
        Dim ColWidth As String
        Dim FORMNAME As String
        Dim objRegKey As RegistryKey


        ' An empty grid saves nothing, so earlier widths survive a screen that was closed with no
        ' rows loaded.
        If grid.Rows.Count <= 0 Then Exit Sub

        FORMNAME = Form.Name

        ' Only visible columns are written, so the widths stored for hidden columns stay as they
        ' were. The form name is upper-cased to match the other writers.
        For intX = 0 To (NumCols - 1)
            If grid.DisplayLayout.Bands(0).Columns(intX).Hidden = False Then
                strstring = "SOFTWARE\BRINOMEX\AS100\" & UCase(Trim(FORMNAME)) & "\COLWIDTH"
                ' CreateSubKey makes sure the key exists. The key is then reopened with write
                ' access before the value is set.
                objRegKey = Registry.CurrentUser.CreateSubKey(strstring)
                objRegKey.Close()
                ColNum = "" & intX
                objRegKey = Registry.CurrentUser.OpenSubKey(strstring, True)
                ColWidth = "" & grid.DisplayLayout.Bands(0).Columns(intX).Width
                objRegKey.SetValue(ColNum, ColWidth)
                objRegKey.Close()
            End If
        Next intX


    End Sub
    ''' <summary>
    ''' Returns empty text for a missing key or value, through the default passed to GetValue. If an
    ''' exception occurs, it shows the error text in a message box and returns Nothing.
    ''' </summary>
    Public Function gf_RegistryRetrieveItem(ByRef Form As String, ByRef value As String) As Object

        Try

            Dim strstring As String
            Dim StrValue As String

            StrValue = "" & value
            strstring = "Software\BRINOMEX\AS100\" & Trim(Form)
            Dim objRegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(strstring)
            If objRegKey Is Nothing Then
                gf_RegistryRetrieveItem = ""
            Else
                Dim retval As String = CStr(objRegKey.GetValue(value, ""))
                objRegKey.Close()
                gf_RegistryRetrieveItem = retval
            End If

        Catch ex As Exception
            MessageBox.Show(Err.Description, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Reads one named preference from the form's key, the counterpart of fp_SetRegistryPrefs. The
    ''' result is never Nothing: a missing key or value becomes "" after the final concatenation.
    ''' </summary>
    Public Function gf_GetRegistryPrefs(ByRef frmName As String, ByRef valtype As String) As Object
        'gets preference from registry
        'assume HKEY_CURRENT_USER

        Dim strstring As String
        Dim strvalue As String
        Dim g_value1 As String

        strvalue = Trim(valtype)
        strstring = "Software\BRINOMEX\AS100\" & Trim(frmName)
        Dim objregkey As RegistryKey = Registry.CurrentUser.OpenSubKey(strstring)
        If objregkey Is Nothing Then
            g_value1 = ""
        Else
            g_value1 = CStr(objregkey.GetValue(strvalue))
        End If
        If objregkey Is Nothing = False Then
            objregkey.Close()
        End If
        objregkey = Nothing
        gf_GetRegistryPrefs = "" & g_value1
    End Function


End Module
