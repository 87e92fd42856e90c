#Region " Imports "

Imports BQUserManagment100.TimeLockRegLic
Imports IxvoTra.BQInstrument100.MetaDataNETWrapper
Imports IxvoTra.BQInstrument100.EncryptionNET
Imports IxvoTra.BQInstrument100.TimeLockNET
Imports IxvoTra.BQInstrument100.LICRegNETnet
Imports IxvoTra.BQInstrument100.TaskPaneItem
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Runtime.InteropServices
Imports IxvoTra.BQUserManagment100
Imports System.Data.OleDb
Imports ADODB


#End Region


Partial Module GlobalModule

#Region "UI Formatting Subprocedures"

    Public Sub gp_SetGridDefaults(ByRef objGrid As UltraGrid, Optional ByVal AdjustWidths As Boolean = False, Optional ByVal AutoFitColumns As Boolean = False)

        ' The four Appearance objects are built locally and then assigned to the layout, the band
        ' 0 overrides and the header override. Only band 0 gets the row appearances and the fixed
        ' widths, while the header appearance goes on the layout override.
        Dim oApp30 As New Appearance, oAppA As New Appearance

        Dim oAppH As New Infragistics.Win.Appearance

        Dim oApp31 As New Appearance
        Dim intCtr As Int16

        Dim ColCount As Int16 = 0

        ' The column count is read before the Try, so an error here reaches the caller, while
        ' errors inside the Try are swallowed by the empty Catch.
        ColCount = objGrid.DisplayLayout.Bands(0).Columns.Count
        Try
            With objGrid

                'Set default Appearance for normal rows
                oApp30.BackColor = Color.WhiteSmoke
                oApp30.BackColor2 = Color.White
                oApp30.BackColorAlpha = Alpha.Opaque
                oApp30.BackGradientStyle = GradientStyle.Vertical
                ' This gradient is set on the layout's own appearance rather than on a row
                ' appearance, so it forms the grid background behind every band.
                .DisplayLayout.Appearance = oApp30

                'Set default Appearance for Alternate rows
                oAppA.BackColor = Color.WhiteSmoke
                oAppA.BackColor2 = Color.White
                oAppA.BackGradientStyle = GradientStyle.BackwardDiagonal
                .DisplayLayout.Bands(0).Override.RowAlternateAppearance = oAppA

                'Set default Appearance 2 for normal rows
                oApp31.BackColor = Color.White
                oApp31.BackColor2 = Color.White
                oApp31.BackGradientStyle = GradientStyle.BackwardDiagonal
                ' Normal rows fade from White to White, which looks plain white. Alternate rows
                ' start at WhiteSmoke, so band 0 shows a faint stripe.
                .DisplayLayout.Bands(0).Override.RowAppearance = oApp31

                'Set the default Appearance for the Column headers
                oAppH.BackColor = SystemColors.Control
                oAppH.ForeColor = SystemColors.ControlText
                oAppH.TextHAlign = HAlign.Left

                .DisplayLayout.Override.HeaderAppearance = oAppH


                .DisplayLayout.Bands(0).Override.CellAppearance.TextHAlign() = HAlign.Left


                If AdjustWidths = True Then

                    ' Every column in band 0 is set to 74 pixels, hidden columns included, because
                    ' the loop runs over all of them by index.
                    For intCtr = 0 To ColCount - 1
                        .DisplayLayout.Bands(0).Columns(intCtr).Width = 74
                    Next intCtr

                End If

                If AutoFitColumns = True Then
                    .DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
                End If
                .UseFlatMode = True
            End With
        Catch ex As Exception
        Finally
            ' The Finally block only clears local references. If a step above throws, the grid
            ' keeps whatever styling was applied before the failure and no error is shown.
            oApp30 = Nothing
            oAppA = Nothing
            oApp31 = Nothing
            oAppH = Nothing
            intCtr = 0
            ColCount = 0
        End Try

    End Sub
    ''' <summary>
    ''' This is the reading half of gp_SaveFilterSettings. Both use the registry key frmName &amp;
    ''' "\Filters" and use the control names as value names, so renaming a control loses its saved
    ''' filter.
    ''' </summary>
    Public Sub gp_GetFilterSettings(ByVal frmName As String, ByRef chk As CheckBox, ByRef grid As UltraGrid, ByRef txtBox As TextBox)
        Dim strRows As String, strParse() As String


        ' With no saved value the default 0 gives Unchecked. The check box is restored from the
        ' registry and is not derived from how many rows end up selected.
        chk.CheckState = gf_GetRegSetting("AS100", frmName & "\Filters", chk.Name, 0)

        strRows = gf_GetRegSetting("AS100", frmName & "\Filters", grid.Name, "")
        ' Saved row indexes such as "1,4" reselect rows 1 and 4, and the text box then reads "2
        ' Item(s) Selected". Indexes that are no longer valid are skipped, so the count can be
        ' lower than what was saved.
        gp_GridSelectSavedRows(grid, strRows)
        If grid.Selected.Rows.Count > 1 Then
            txtBox.Text = grid.Selected.Rows.Count & " Item(s) Selected"
        Else
            If grid.Selected.Rows.Count = 1 Then
                txtBox.Text = grid.Selected.Rows(0).Cells(0).Text
            Else
                txtBox.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' The check box is written as its numeric CheckState, and the selected rows are written as
    ''' their positional indexes. These only restore the same records if the grid is reloaded in the
    ''' same order.
    ''' </summary>
    Public Sub gp_SaveFilterSettings(ByVal frmName As String, ByRef chk As CheckBox, ByRef grid As UltraGrid)
        Dim i As Int32
        Dim sb As New Text.StringBuilder
        Dim strRows As String = ""
        gf_SaveRegSetting("AS100", frmName & "\Filters", chk.Name, chk.CheckState)
        For i = 0 To grid.Selected.Rows.Count - 1
            sb.Append(grid.Selected.Rows(i).Index & ",")
        Next
        ' The trailing comma is cut off, so rows 0, 3 and 5 are saved as "0,3,5". With no
        ' selection the builder stays empty and "" is written, which gp_GetFilterSettings treats
        ' as nothing to select.
        If sb.ToString.Length > 0 Then
            strRows = sb.ToString.Substring(0, sb.ToString.Length - 1)
        End If
        gf_SaveRegSetting("AS100", frmName & "\Filters", grid.Name, strRows)
    End Sub
#End Region

#Region "Sort Settings Subprocedures"


#End Region

#Region "General Application Wide Subprocedures and Functions"

    ''' <summary>
    ''' pobjList1 receives the web users for gs_ProdCode and pobjList2 receives active employees not
    ''' already in pobjList1. The function returns -1 normally and -2 when pobjList1 ends up empty.
    ''' It returns 0 when the second Try fails before either value is set.
    ''' </summary>
    Public Function gf_CheckWebUserTable(ByRef pobjList1 As ListBox, ByRef pobjList2 As ListBox) As Int16
        Dim strSQL As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        Dim si_NoOfUsers As Int16

        Dim intCtr As Int16
        Dim intCtr2 As Int16
        Dim bError As Boolean
        Dim strEmp1 As String
        Dim intListItmCount As Integer


        strSQL = "SELECT * FROM WebUsers WHERE Misc1 = ?;"
        cmd = New OleDbCommand(strSQL, cnGlobal)
        cmd.Parameters.AddWithValue("@Misc1", gs_ProdCode & "")

        bError = False
        Try

            ' This first run only probes whether WebUsers can be queried; its rows are read later
            ' by ExecuteReader on the same command. An OleDbException with any other error code is
            ' swallowed and leaves bError False, while non-OleDb exceptions reach the caller.
            cmd.ExecuteNonQuery()
        Catch ex As System.Data.OleDb.OleDbException
            If ex.ErrorCode = -2147217865 Then
                'Table does not exist
                Dim strCreate As String
                strCreate = "CREATE TABLE WebUsers ("
                strCreate = strCreate & " EmployeeID VARCHAR(15) NOT NULL,"
                strCreate = strCreate & " Misc1 VARCHAR(50) NULL,"
                strCreate = strCreate & " Misc2 VARCHAR(50) NULL"
                strCreate = strCreate & " );"
                ' The CREATE TABLE text has no placeholder, so the Misc1 parameter is removed
                ' first.
                cmd.Parameters.Clear()
                cmd.CommandText = strCreate
                cmd.ExecuteNonQuery()
                ' Once the table has just been created, the reading block is skipped and pobjList1
                ' is not cleared, so it keeps any items it already held.
                bError = True
            End If
        End Try
        If Not bError Then
            Try
                pobjList1.Items.Clear()
                dr = cmd.ExecuteReader(CommandBehavior.Default)
                Do While dr.Read()

                    pobjList1.Items.Add(dr!EmployeeID)

                Loop
                If Not dr Is Nothing Then
                    If Not dr.IsClosed Then dr.Close()
                    dr = Nothing
                End If

            Catch exc As Exception
                MsgBox("Error Number : " & Err.Number & vbCrLf & "Error Description : " & Err.Description & " occured in gf_CheckWebUserTable", MsgBoxStyle.Information, "Error..")

            End Try


        End If

        Dim lItemExists As Object

        Try
            pobjList2.Items.Clear()
            'If User Deletion fullfill the condition of deletion like "All employee now Inactive", then bring the No. of traditional user

            cmd.Parameters.Clear()
            cmd.CommandText = "SELECT Employee.EmployeeID FROM Employee WHERE (Status='Active' or Status is null) " & _
            " " & _
            "ORDER BY EmployeeID;"
            lItemExists = cmd.ExecuteScalar

            ' ExecuteScalar returns Nothing when no employee row matches. The reader runs only
            ' when at least one active or null-status employee exists.
            If Not lItemExists Is Nothing Or IsDBNull(lItemExists) = True Then
                dr = cmd.ExecuteReader(CommandBehavior.Default)

                Do While dr.Read()
                    pobjList2.Items.Add(dr!EmployeeID)
                Loop

                If pobjList2.Items.Count > 0 Then
                    pobjList2.SetSelected(0, True)
                End If

            End If


            If Not dr Is Nothing Then
                If Not dr.IsClosed Then dr.Close()
                dr = Nothing
            End If

            cmd.Dispose()


            For intCtr = 0 To pobjList1.Items.Count - 1
                'We do this to get rid of users in the list 2, when they are already in list 1 in case the wizard was not run
                strEmp1 = pobjList1.Items(intCtr)
                intListItmCount = pobjList2.Items.Count
                ' The For bound is fixed when the loop starts, so the shrinking count is tracked
                ' in intListItmCount and the loop leaves once the index reaches it. For example, 3
                ' items with one removed give a count of 2, and the loop exits at index 2.
                ' Matching uses a case-sensitive string compare.
                For intCtr2 = 0 To intListItmCount - 1
                    If intCtr2 = intListItmCount Then Exit For
                    If CStr(pobjList2.Items(intCtr2)) = strEmp1 Then
                        pobjList2.Items.RemoveAt(intCtr2)
                        intListItmCount = intListItmCount - 1
                    End If

                Next
            Next

            ' Surplus web users move from the end of pobjList1 to pobjList2. For example, 7 web
            ' users with 5 paid users move the 7th and then the 6th.
            While pobjList1.Items.Count > gvi_NumOfPaidUsers
                'We are going to do this in case they increase their number of licensed users in the web user table before they change it in the license key
                pobjList2.Items.Add(CStr(pobjList1.Items(pobjList1.Items.Count - 1)))
                pobjList1.Items.RemoveAt(pobjList1.Items.Count - 1)
            End While

            si_NoOfUsers = -1
            If pobjList1.Items.Count = 0 Then si_NoOfUsers = -2

        Catch exc As Exception
            MsgBox("Error: " & exc.Message & " occured in gf_CheckWebUserTable", MsgBoxStyle.Information, "Error..")
        End Try

        gf_CheckWebUserTable = si_NoOfUsers
    End Function


    ''' <summary>
    ''' The function returns True only when gf_ValidateLicenseKey gives -1 and the BQLicense write
    ''' succeeds. A blank key or a failed check returns False after a message.
    ''' </summary>
    Public Function gf_ValidateLicKey(ByVal pobjStrLicensekey As String) As Boolean
        'Validate License Key
        Dim strLicenseString As String

        Dim rs As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strSQL As String

        Dim lonCount As Long
        strLicenseString = Trim(pobjStrLicensekey)


        '/*** Check for a null license key ***/
        If strLicenseString = "" Then
            MsgBox("Please Enter the Valid License Key", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "VelroVio Assistant")
            Exit Function
        End If

        strSQL = "SELECT CoName FROM Company;"
        cmd = New OleDbCommand(strSQL, cnGlobal)

        '/*** Get Company info ***/
        Dim o_CheckforNonNull As Object
        o_CheckforNonNull = cmd.ExecuteScalar

        ' With several Company rows, the loop leaves the last CoName in gs_CoName. With no value
        ' the message uses gs_Company_CusLabels(0), and validation still runs with the existing
        ' gs_CoName.
        If Not o_CheckforNonNull Is Nothing Or IsDBNull(o_CheckforNonNull) = True Then
            Try
                rs = cmd.ExecuteReader()
                Do While rs.Read
                    gs_CoName = rs("CoName") & "" & ""
                Loop


            Catch exc As Exception
                MessageBox.Show(exc.Message & vbCrLf & "(" & exc.StackTrace & ")" & vbCrLf, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                gs_CoName = ""
            Finally
                If rs.IsClosed = False Then
                    rs.Close()
                    rs = Nothing
                End If
            End Try
        Else
            MessageBox.Show(gs_Company_CusLabels(0) & " Name is blank! Can not validate license key", "VelroVio Assistant 2009", MessageBoxButtons.OK)
        End If


        If gf_ValidateLicenseKey(gs_CoName, "AS09", "VelroVio Assistant", "2009V100", strLicenseString) = -1 Then

            ' Licensing fewer users than there are employees sets gi_ForceLogin to -1.
            If gl_NumofEmp > gvi_NumOfPaidUsers Then
                'We just downgraded to the Express Version
                gi_ForceLogin = -1
            End If


            lonCount = 0


            'count number of record in license table
            Dim strProd As String

            strProd = gs_ProdCode


            strSQL = "SELECT Count(ProductCode) FROM BQLicense WHERE ProductCode = ?;"
            cmd = New OleDbCommand(strSQL, cnGlobal)
            cmd.Parameters.AddWithValue("@ProductCode", strProd & "")

            ' The row count decides between updating the existing BQLicense row for the product
            ' and inserting a new one. The key stored is gs_Lickey, not the argument passed in.
            lonCount = cmd.ExecuteScalar

            cmd.Cancel()

            cmd.Parameters.Clear()
            ' OleDb placeholders are positional, so parameters must be added in the order their ?
            ' marks appear: LicKey then ProductCode for the UPDATE, and ProductCode then LicKey
            ' for the INSERT. NumofUsers is put into the SQL text, and the UPDATE quotes it.
            If lonCount > 0 Then
                strSQL = "UPDATE BQLicense SET LicKey = ?, NumofUsers='" & gvi_NumOfPaidUsers & "'  WHERE ProductCode = ?;"
                cmd.Parameters.AddWithValue("@LicKey", gs_Lickey & "")
                cmd.Parameters.AddWithValue("@ProductCode", gs_ProdCode & "")
            Else
                cmd.Parameters.AddWithValue("@ProductCode", gs_ProdCode & "")
                cmd.Parameters.AddWithValue("@LicKey", gs_Lickey & "")
                ' JET stores LastUpdated as the number from gf_GetDecimalDate, while other
                ' providers get a quoted ISO string. Both are built from the current time
                ' converted to UTC.
                If gs_DataProvider = "JET" Then
                    strSQL = "INSERT INTO BQlicense(ProductCode,lickey,NumofUsers,LastUpdated) VALUES(? ,?," & gvi_NumOfPaidUsers & "," & gf_GetDecimalDate(System.TimeZone.CurrentTimeZone.ToUniversalTime(Now())) & ");"

                Else
                    strSQL = "INSERT INTO BQlicense(ProductCode,lickey,NumofUsers,LastUpdated) VALUES(? ,?," & gvi_NumOfPaidUsers & ",'" & gf_ConvertDateToISOFormat(System.TimeZone.CurrentTimeZone.ToUniversalTime(Now())) & "');"

                End If
            End If

            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()

            cmd = Nothing
            gf_ValidateLicKey = True

            Exit Function '/* Valid, exit function */
        Else

            Dim strTemp As String

            strTemp = gf_GetfromReg("software\BRINOMEX\AS100", "Load_Wizard")
            ' With no Load_Wizard registry value, gb_Supress is set. When gb_Supress is set, the
            ' product globals are reset to the Enterprise values with 5 paid users before
            ' gs_Lickey is cleared.
            If strTemp = "" Then
                gb_Supress = True
            End If

            If gb_Supress = True Then
                gvi_NumOfPaidUsers = 5
                gs_ProdFlavor = "ENT"
                gs_ProdCode = "AS09E"
                gs_ProdName = "VelroVio Assistant Enterprise"
            End If
            gs_Lickey = ""
            MessageBox.Show("License key is Invalid.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If

    End Function


    ''' <summary>
    ''' Apostrophes are doubled by gf_CleanString before the value is cut to TestRange characters.
    ''' For example, "O'Neil" with TestRange 4 becomes "O''Neil" and then "O''N". An empty input
    ''' makes gf_CleanString return Nothing, which becomes "" here.
    ''' </summary>
    Public Function CheckIt(ByVal TestValue As Object, ByVal TestRange As Integer) As String 'Changed to accept String
        Dim strCleanstring As String, strLarge As String
        strCleanstring = gf_CleanString(TestValue)
        TestValue = strCleanstring & "".Trim

        strLarge = IIf(TestValue.Length > TestRange, "Large", "Small")
        If strLarge = "Large" Then
            CheckIt = TestValue.Substring(0, TestRange)
        Else
            CheckIt = TestValue
        End If
    End Function


#End Region




    ''' <summary>
    ''' gp_cnGlobal is called before cnGlobal is used. The label starts as "Employee" and only a
    ''' CustomLabel row whose cFieldName is CAPTION, in any case, can replace it. A null or blank
    ''' caption puts the default back, and only index 0 of the array is set.
    ''' </summary>
    Public Sub gp_GetEmployeeCustomLabel()
        Dim cmd As New OleDbCommand, rs As OleDbDataReader = Nothing

        Try
            gp_cnGlobal(True)
            With cmd
                .Connection = cnGlobal
                .CommandType = CommandType.Text
                .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                .CommandText = "SELECT cFieldName,cFieldCaption FROM CustomLabel WHERE cTableName = 'Employee'"
                rs = .ExecuteReader
            End With
            gs_Employee_CusLabels(0) = "Employee"
            Do While rs.Read
                If UCase(rs("cFieldName")) = "CAPTION" Then
                    If Not IsDBNull(rs!cFieldCaption) And rs!cFieldCaption & "" <> "" Then
                        gs_Employee_CusLabels(0) = rs!cFieldCaption
                    Else
                        gs_Employee_CusLabels(0) = "Employee"
                    End If
                End If
            Loop
        Catch ex As Exception
            Dim strErrString As String
            strErrString = ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf
            MessageBox.Show(strErrString, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' The reader is closed only when ExecuteReader returned one. The command is disposed
            ' in every case, including after an error has been shown.
            If Not rs Is Nothing Then rs.Close()
            rs = Nothing
            cmd.Dispose()
            cmd = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' This follows the same pattern as gp_GetEmployeeCustomLabel for table 'Client', filling only
    ''' gs_Client_CusLabels(0), with "Client" as the default.
    ''' </summary>
    Public Sub gp_GetClientCustomLabel()
        Dim cmd As New OleDbCommand, rs As OleDbDataReader = Nothing

        Try
            gp_cnGlobal(True)
            With cmd
                .Connection = cnGlobal
                .CommandType = CommandType.Text
                .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                .CommandText = "SELECT cFieldName,cFieldCaption FROM CustomLabel WHERE cTableName = 'Client'"
                rs = .ExecuteReader
            End With
            gs_Client_CusLabels(0) = "Client"
            Do While rs.Read
                If UCase(rs("cFieldName")) = "CAPTION" Then
                    If Not IsDBNull(rs!cFieldCaption) And rs!cFieldCaption & "" <> "" Then
                        gs_Client_CusLabels(0) = rs!cFieldCaption
                    Else
                        gs_Client_CusLabels(0) = "Client"
                    End If
                End If
            Loop
        Catch ex As Exception
            Dim strErrString As String
            strErrString = ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf
            MessageBox.Show(strErrString, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            If Not rs Is Nothing Then rs.Close()
            rs = Nothing
            cmd.Dispose()
            cmd = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' This fills gs_Company_CusLabels(0), defaulting to "Company". gf_ValidateLicKey puts that
    ''' label in its blank-name message, so this should run first for the custom caption to appear.
    ''' </summary>
    Public Sub gp_GetCompanyCustomLabel()
        Dim cmd As New OleDbCommand, rs As OleDbDataReader = Nothing

        Try
            gp_cnGlobal(True)
            With cmd
                .Connection = cnGlobal
                .CommandType = CommandType.Text
                .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                .CommandText = "SELECT cFieldName,cFieldCaption FROM CustomLabel WHERE cTableName = 'Company'"
                rs = .ExecuteReader
            End With
            gs_Company_CusLabels(0) = "Company"
            Do While rs.Read
                If UCase(rs("cFieldName")) = "CAPTION" Then
                    If Not IsDBNull(rs!cFieldCaption) And rs!cFieldCaption & "" <> "" Then
                        gs_Company_CusLabels(0) = rs!cFieldCaption
                    Else
                        gs_Company_CusLabels(0) = "Company"
                    End If
                End If
            Loop
        Catch ex As Exception
            Dim strErrString As String
            strErrString = ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf
            MessageBox.Show(strErrString, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Finally
            If Not rs Is Nothing Then rs.Close()
            rs = Nothing
            cmd.Dispose()
            cmd = Nothing
        End Try
    End Sub


End Module
