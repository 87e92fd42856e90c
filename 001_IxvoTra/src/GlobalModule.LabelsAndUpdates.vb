Imports System.IO
Imports System.Data.OleDb
Imports System.Text
Partial Module GlobalModule


    ''' <summary>
    ''' Loads the caption used for projects into slot 0 of gs_Project_CusLabels, reading it from
    ''' CustomLabel rows whose table name is Project. Only a row whose cFieldName is CAPTION,
    ''' compared case-insensitively through UCase, changes the slot; other rows are read and
    ''' ignored. If several CAPTION rows exist, the last one read wins.
    ''' </summary>
    Public Sub gp_GetProjectCustomLabel()
        Dim Cmd As New OleDbCommand
        Dim dr As OleDbDataReader

        Try
            ' gp_cnGlobal runs before cnGlobal is given to the command, so the reader below
            ' executes on that shared connection.
            Call gp_cnGlobal(True)
            With Cmd
                .Connection = cnGlobal
                .CommandType = CommandType.Text
                '-----get data timeout from ini file
                .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                '-----------------------------------------
                .CommandText = "SELECT cFieldName,cFieldCaption FROM CustomLabel WHERE cTableName = 'Project'"
                ' The reader stays open on cnGlobal until the Finally block closes it.
                dr = .ExecuteReader
            End With
            ' The default is set before the loop, so an empty result with no CAPTION row still
            ' leaves a usable label.
            gs_Project_CusLabels(0) = "Project"
            Do While dr.Read()
                If UCase(dr.Item("cFieldName")) = "CAPTION" Then
                    ' And does not short-circuit, so both tests always run; appending "" turns a
                    ' null caption into an empty string, and a null or blank caption falls back to
                    ' the default.
                    If Not IsDBNull(dr.Item("cFieldCaption")) And dr.Item("cFieldCaption") & "" <> "" Then
                        gs_Project_CusLabels(0) = dr.Item("cFieldCaption")
                    Else
                        gs_Project_CusLabels(0) = "Project"
                    End If
                End If
            Loop

        Catch ex As Exception
            ' The error is shown but not rethrown, so the caller carries on with whatever slot 0
            ' already held.
            MessageBox.Show(ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' dr is still Nothing if the connection step or ExecuteReader threw, so the check
            ' keeps cleanup from failing. Closing the reader frees cnGlobal for the next command
            ' that runs on it.
            If dr IsNot Nothing Then dr.Close()
            dr = Nothing
            Cmd.Dispose()
            Cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Works like the project loader, but reads Vendor rows into gs_Vendor_CusLabels(0) with
    ''' "Vendor" as the fallback.
    ''' </summary>
    Public Sub gp_GetVendorCustomLabel()
        Dim Cmd As New OleDbCommand
        Dim dr As OleDbDataReader

        Try
            Call gp_cnGlobal(True)

            With Cmd
                .Connection = cnGlobal
                .CommandType = CommandType.Text
                '-----get data timeout from ini file
                .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                '-----------------------------------------
                .CommandText = "SELECT cFieldName,cFieldCaption FROM CustomLabel WHERE cTableName = 'Vendor'"
                dr = .ExecuteReader
            End With

            gs_Vendor_CusLabels(0) = "Vendor"
            Do While dr.Read()
                If UCase(dr.Item("cFieldName")) = "CAPTION" Then
                    If Not IsDBNull(dr.Item("cFieldCaption")) And dr.Item("cFieldCaption") & "" <> "" Then
                        gs_Vendor_CusLabels(0) = dr.Item("cFieldCaption")
                    Else
                        gs_Vendor_CusLabels(0) = "Vendor"
                    End If

                End If
            Loop

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dr IsNot Nothing Then dr.Close()
            dr = Nothing
            Cmd.Dispose()
            Cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Works like the project loader for rows filed under 'Activity Code'. Note that the fallback
    ''' written to gs_ActivityCode_CusLabels(0) is "Activity", not the table name.
    ''' </summary>
    Public Sub gp_GetActivityCodeCustomLabel()
        Dim Cmd As New OleDbCommand
        Dim dr As OleDbDataReader

        Try
            Call gp_cnGlobal(True)

            With Cmd
                .Connection = cnGlobal
                .CommandType = CommandType.Text
                '-----get data timeout from ini file
                .CommandTimeout = gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90")
                '-----------------------------------------
                .CommandText = "SELECT cFieldName,cFieldCaption FROM CustomLabel WHERE cTableName = 'Activity Code'"
                dr = .ExecuteReader
            End With

            gs_ActivityCode_CusLabels(0) = "Activity"
            Do While dr.Read()
                If UCase(dr.Item("cFieldName")) = "CAPTION" Then
                    If Not IsDBNull(dr.Item("cFieldCaption")) And dr.Item("cFieldCaption") & "" <> "" Then
                        gs_ActivityCode_CusLabels(0) = dr.Item("cFieldCaption")
                    Else
                        gs_ActivityCode_CusLabels(0) = "Activity"
                    End If
                End If
            Loop

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dr IsNot Nothing Then dr.Close()
            dr = Nothing
            Cmd.Dispose()
            Cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns the retainer still available for a project: retainer payments, minus retainer
    ''' amounts applied on invoices, minus the value of billable time not yet billed. For example,
    ''' payments of 1000, 300 applied and 5 unbilled hours at 100 give 1000 - 300 - 500 = 200. Any
    ''' error shows a message, and the function then returns its default of 0.
    ''' </summary>
    Public Function gp_CheckRetainer(ByVal project As String) As Double
        Dim ld_RetainerAmt As Double, ld_RetainerInvApplied As Double, ld_InvoiceLN As Double
        Dim lc_AmountApp As Double, ls_Amount As String
        Dim Cmd As New OleDbCommand
        Dim SQL As String

        'Total Retainer Amount
        Try
            With Cmd
                .CommandType = CommandType.Text
                ' Unlike the label loaders, this does not call gp_cnGlobal, so cnGlobal must
                ' already be open when this is called.
                .Connection = cnGlobal
                .CommandTimeout = gf_GetRegSetting("BQ50", "GENERAL", "CommandTimeOut", "90")
            End With

            SQL = "SELECT Sum(Payment.PayAmt) AS SumOfPayAmt "
            SQL = SQL & "FROM [TransactionTable] INNER JOIN Payment ON TransactionTable.PayID = Payment.PayID "
            SQL = SQL & "WHERE TransactionTable.ProjectID = ? "
            SQL = SQL & "AND Payment.PayRetainer=-1;"

            Cmd.CommandText = SQL
            ' If(project, "") sends an empty string rather than Nothing. This single positional
            ' parameter stays on Cmd and is reused by the second query.
            Cmd.Parameters.AddWithValue("?", If(project, ""))

            ' ExecuteScalar runs twice, once to test for null and once to read the value. A SUM
            ' over no retainer payments is null, which leaves ld_RetainerAmt at 0.
            If Not (IsDBNull(Cmd.ExecuteScalar)) Then
                ld_RetainerAmt = Cmd.ExecuteScalar
            End If
            ' Because of the GROUP BY, a project with nothing applied returns no row at all.
            ' ExecuteScalar then gives Nothing rather than DBNull, which passes the IsDBNull test
            ' and assigns 0 to the Double.
            SQL = "SELECT Sum(TransactionTable.InvRetainerAmtApplied) AS RetAmtApplied "
            SQL = SQL & "From TransactionTable "
            SQL = SQL & "Where (TransactionTable.InvRetainerAmtApplied <> 0) "
            SQL = SQL & "AND (TransactionTable.ProjectID = ?) "
            SQL = SQL & "GROUP BY TransactionTable.ProjectID;"

            ' Only the text changes; the "?" parameter added for the first query is still attached
            ' and binds to the ProjectID placeholder here.
            Cmd.CommandText = SQL

            If Not (IsDBNull(Cmd.ExecuteScalar)) Then
                ld_RetainerInvApplied = Cmd.ExecuteScalar
            End If

            ' The subtraction is done in Decimal and then stored back as Double.
            ld_InvoiceLN = CDec(ld_RetainerAmt) - CDec(ld_RetainerInvApplied)
            lc_AmountApp = ld_InvoiceLN
            SQL = "SELECT SUM(TEHours*TEBillRate) as Amount FROM TimeEntry "
            ' This query embeds the project ID as a literal instead of using a parameter, so
            ' single quotes are doubled to keep the string literal intact.
            SQL = SQL & "WHERE (TEBill = -1) AND (ProjectID = '" & Replace(project, "'", "''") & "') "
            ' Time counts as unbilled when its status is 'N', null or empty.
            SQL = SQL & "AND ((TEBillStatus = 'N') OR (TEBillStatus is Null) OR (TEBillStatus = ''));"
            ls_Amount = gf_ExecuteQueryScalar(SQL)
            ' An empty scalar result, meaning no unbilled billable time, is treated as zero.
            If ls_Amount = "" Then
                ls_Amount = "0"
            End If
            ' FormatCurrency rounds to two decimals, and the formatted string is converted back to
            ' Double when it is assigned; the example above yields 200.
            lc_AmountApp = FormatCurrency(CDec(ld_InvoiceLN) - CDec(ls_Amount), 2)

            gp_CheckRetainer = lc_AmountApp
        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            SQL = Nothing
            ld_RetainerAmt = Nothing
            ld_RetainerInvApplied = Nothing
            ld_InvoiceLN = Nothing
            ls_Amount = Nothing
            lc_AmountApp = Nothing
            Cmd = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Decides whether the current user may access a given item for a contact kind. It selects a
    ''' security module by kind and reads the user's Settings string, falling back to a default
    ''' profile when no row exists. It keeps every second character (positions 0, 2, 4, …) and
    ''' returns False only when the character at the 1-based li_index is "0". For example, Settings
    ''' "11001011" gives "1011", and index 4 is "1", so the result is True.
    ''' </summary>
    Public Function fp_CheckContactSecurity(ByVal ls_ImportContactAS As String, Optional ByVal li_Tempindex As Integer = 12) As Boolean
        Dim lcmd_Setting As New OleDbCommand
        Dim ls_Setting As String, ls_strTemp As String, li_ItemModuleID As Short
        Dim i As Integer, lb_i As Byte, li_index As Integer = 4
        Try
            With lcmd_Setting
                .CommandType = CommandType.Text
                .Connection = cnGlobal
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' li_index starts at 4. For Employee, Vendor, Project and ClientContact, any li_Tempindex
        ' other than 12 replaces it, so passing 12 keeps 4. For Client, the index is always 4.
        If ls_ImportContactAS = "Employee" Then
            lcmd_Setting.CommandText = "SELECT Settings FROM SECURITYTABLE WHERE ModuleID=9 AND EmployeeID=?;"
            li_ItemModuleID = 9
            If li_Tempindex <> 12 Then
                li_index = li_Tempindex
            End If
        ElseIf ls_ImportContactAS = "Vendor" Then
            lcmd_Setting.CommandText = "SELECT Settings FROM SECURITYTABLE WHERE ModuleID=29 AND EmployeeID=?;"
            li_ItemModuleID = 29
            If li_Tempindex <> 12 Then
                li_index = li_Tempindex
            End If
        ElseIf ls_ImportContactAS = "Client" Or ls_ImportContactAS = "ClientContact" Then
            ' Client and ClientContact both read module 6; they differ only in whether
            ' li_Tempindex can override the index.
            lcmd_Setting.CommandText = "SELECT Settings FROM SECURITYTABLE WHERE ModuleID=6 AND EmployeeID=?;"
            If ls_ImportContactAS = "ClientContact" Then
                If li_Tempindex <> 12 Then
                    li_index = li_Tempindex
                End If
            End If
            li_ItemModuleID = 6
        ElseIf ls_ImportContactAS = "Project" Then
            lcmd_Setting.CommandText = "SELECT Settings FROM SECURITYTABLE WHERE ModuleID=16 AND EmployeeID=?;"
            li_ItemModuleID = 16
            If li_Tempindex <> 12 Then
                li_index = li_Tempindex
            End If
        End If
        ' gs_UserID is matched against EmployeeID, and Nothing is sent as an empty string. Any
        ' other contact kind leaves CommandText empty, so the execution below throws, is caught,
        ' and the function returns False.
        lcmd_Setting.Parameters.AddWithValue("?", If(gs_UserID, ""))

        Try
            ' ExecuteScalar returns Nothing when the user has no row for the module. The user
            ' SUPERVISOR then gets the "S" default profile, and everyone else gets "H".
            ls_Setting = lcmd_Setting.ExecuteScalar
            If ls_Setting Is Nothing Then
                If gs_UserID.ToUpper.Trim = "SUPERVISOR" Then
                    ls_Setting = gf_getDefaultSecuritySettings(gs_UserID, "S", li_ItemModuleID)
                Else
                    ls_Setting = gf_getDefaultSecuritySettings(gs_UserID, "H", li_ItemModuleID)
                End If
            End If
            lb_i = 0
            For i = 0 To Len(Trim(ls_Setting)) - 1 Step 2
                ls_strTemp = ls_strTemp & ls_Setting.Substring(i, 1)
                lb_i = lb_i + 1
            Next

            ' If the extracted string is shorter than li_index, Substring throws, the error is
            ' shown, and the function returns False.
            If ls_strTemp.Substring(li_index - 1, 1) = "0" Then '-----Contact Info------
                fp_CheckContactSecurity = False
                Exit Function
            Else
                fp_CheckContactSecurity = True
                Exit Function
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Finally still runs after the Exit Function statements above, so the command is
            ' always disposed.
            lcmd_Setting.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Checks for a newer release by reading a CR-separated manifest, preferring a cached copy when
    ''' a downloaded installer is already waiting. It compares the manifest version with the running
    ''' file's version. When MessageOnly is False, it installs the cached installer or downloads a
    ''' new one. When MessageOnly is True, it shows the release notes in frmUpdate instead. When no
    ''' newer version is found, it tells the user so unless MessageOnly is set.
    ''' </summary>
    Public Sub gp_GetUpdates(Optional ByVal MessageOnly As Boolean = False)
        ' With Resume Next, every failing statement is silently skipped; for example, an
        ' unreachable manifest leaves sDoc empty.
        On Error Resume Next  'do not show error message to user

        Dim UpdatePresente As Boolean = False
        Dim vArray() As String
        Dim sVersion, sMinorVers, sBuildVers As String
        Dim sCurrentVersion, nMajorVers, nMinorVers, nBuildVers As String
        Dim sServerDate, sDownloadLink, sMessage As String
        Dim nMessageOnly, sDescription1, sDescription2, sDescription3, sDescription4 As String

        Dim sDoc As String = ""
        Dim sRtf As String = ""

        'Open file for reading
        'you can download from any other directory, but if UAC is active, the file can't be created in Program Files
        If gs_AutoUpdateFolder <> "" Then
            ' A downloaded installer in the update folder means the cached manifest that came with
            ' it is read instead of the web copy.
            If File.Exists(gs_AutoUpdateFolder & "\AssistantUpdate.exe") = True Then
                Dim srf As StreamReader = New StreamReader(gs_AutoUpdateFolder & "\Assistant2009Updates.txt")
                sDoc = srf.ReadToEnd                    'read from local folder if the update was downloaded but not installed
                srf.Close()
                UpdatePresente = True

            Else
                sDoc = gf_GetWebDoc("https://www.updates.example/UserService/Assistant2009Updates.txt")   'get web doc 
                ' The fresh manifest is cached in the update folder so later checks can pair it
                ' with a downloaded installer.
                Dim mysw As New StreamWriter(gs_AutoUpdateFolder & "\Assistant2009Updates.txt")               'save to local folder
                mysw.Write(sDoc)
                mysw.Close()

            End If

        Else
            sDoc = gf_GetWebDoc("https://www.updates.example/UserService/Assistant2009Updates.txt")
            UpdatePresente = False
        End If

        ' The loop runs at most twice: first on the cached manifest, then, if that is not newer,
        ' once on a freshly fetched one.
        While True
            ' Line feeds are dropped and the text is split on CR. Only the odd entries 1 through
            ' 23 are read, and with two entries or fewer the fields stay empty.
            sDoc = sDoc.Replace(vbLf, "")            'remove line feeds
            vArray = sDoc.Split(vbCr)              'split up into lines


            If UBound(vArray) > 0 Then
                sVersion = vArray(1)                   'version number
                sMinorVers = vArray(3)                 'minor version number
                sBuildVers = vArray(5)                 'build number
                sDownloadLink = vArray(7)           'download link
                sMessage = vArray(9)        'show message only if 1
                sServerDate = vArray(11)
                sCurrentVersion = vArray(13)
                nMessageOnly = vArray(15)
                sDescription4 = vArray(17)
                sDescription1 = vArray(19)
                sDescription2 = vArray(21)
                sDescription3 = vArray(23)
            End If

            ' These are the file version parts of the running executable, not its assembly
            ' version.
            nMajorVers = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart  'x.0.0
            nMinorVers = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart  '0.x.0
            nBuildVers = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart  '0.0.x

            ' Version compares major, then minor, then build numerically, so 3.2.10 is newer than
            ' 3.2.9.
            If New Version(CInt(sVersion), CInt(sMinorVers), CInt(sBuildVers)) > New Version(CInt(nMajorVers), CInt(nMinorVers), CInt(nBuildVers)) Then

                ' A manifest value of "1" marks a notice-only entry; nothing is shown and the sub
                ' exits.
                If sMessage <> "1" Then  'not just message, new update version
                    sDoc = ""

                    If Not MessageOnly Then
                        If UpdatePresente = True Then
                            Dim BytesWritten As Long
                            Err.Clear()
                            ' The copy's success is judged by Err.Number under Resume Next. A True
                            ' comparison stored in a Long becomes -1, which passes the If below.
                            File.Copy(gs_AutoUpdateFolder & "\AssistantUpdate.exe", Application.StartupPath & "\AssistantUpdate.exe", True)    'copy to Program Files from the update folder
                            BytesWritten = (Err.Number = 0)
                            If BytesWritten Then
                                ' RunUpdate is set to "1" only after the installer has reached the
                                ' startup folder.
                                gf_SaveRegSetting("AS100", "GENERAL", "RunUpdate", "1")
                                MessageBox.Show("Download from Network completed successfully!", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        ElseIf sDownloadLink.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                            sDoc = gf_GetWebDoc(sDownloadLink, False, "", 0, "", "", "", True) 'show progress bar and download to local folder
                        End If
                        ' When MessageOnly is False, the release-notes form is never shown.
                        Exit Sub
                    End If

                    Dim sVers As String
                    ' Both versions are formatted as major.minor.build for display.
                    sVers = sVersion & "." & sMinorVers & "." & sBuildVers
                    Dim sCurrVers As String
                    sCurrVers = nMajorVers & "." & nMinorVers & "." & nBuildVers

                    sRtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil Arial;}}" & _
                       "\viewkind4\uc1\pard\b\fs24 There is a free Assistant Update available. \b0\fs20 We recommend " & _
                       "that you download it now. Updates are provided to you via Internet by BRINOMEX Software Inc., " & _
                       "based on the most requested features and known problems.\par" & _
                       "\par" & _
                       "Your Current Version is\b\fs24  \fs20 " & sCurrVers & "\par" & _
                       "\fs24 Upgrade Version available = " & sVers & "\b0\i\f1\par" & _
                       "\b\i0\f0\par" & _
                       "\ul Whats New is this Version?\par" & _
                       "\ulnone\b0\fs20 " & sDescription1 & "\par" & _
                       "\par" & _
                       "\ulnone\b0\fs20 " & sDescription2 & "\par" & _
                       "\par" & _
                       "\ulnone\b0\fs20 " & sDescription3 & "\par" & _
                       "\par" & _
                       "\b For detailed list of changes, click on the log file click below.\par" & _
                       "\par" & _
                       "}"

                    Dim UpdReq As New frmUpdate
                    UpdReq.txtMessage.Rtf = sRtf
                    ' sDescription4 is passed to the form through the link label's Tag.
                    UpdReq.lblLink.Tag = sDescription4
                    ' Show is modeless, so this sub returns while the form stays open.
                    UpdReq.Show()
                    UpdReq.BringToFront()

                End If

                Exit Sub
            Else
                ' A cached manifest that is not newer triggers one fetch of the web copy. Clearing
                ' UpdatePresente guarantees the next pass exits the loop.
                If UpdatePresente = True Then
                    sDoc = gf_GetWebDoc("https://www.updates.example/UserService/Assistant2009Updates.txt")
                    UpdatePresente = False
                Else
                    Exit While
                End If
            End If

        End While

        ' This is reached only when neither manifest is newer.
        If Not MessageOnly Then
            MessageBox.Show("You are using the latest version of VelroVio Assistant 2009.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Fetches a URL in one of two modes. By default it returns the response body decoded as UTF-7.
    ''' With ShowProgress, it streams the body into AssistantUpdate.exe with a cancellable progress
    ''' form and returns "Done". If an exception occurs, it deletes any partial file and returns
    ''' Nothing. A proxy is used only when UseProxy is True.
    ''' </summary>
    Public Function gf_GetWebDoc(ByVal URL As String, Optional ByVal UseProxy As Boolean = False, Optional ByVal ProxyAddress As String = "", Optional ByVal ProxyPort As Integer = 0, Optional ByVal UserName As String = "", Optional ByVal PassWord As String = "", Optional ByVal Domain As String = "", Optional ByVal ShowProgress As Boolean = False) As String

        Dim Buffer(999) As Byte
        Dim BytesRead As Integer
        Dim oreq As System.Net.WebRequest
        Dim oresp As System.Net.WebResponse
        Dim hreq As System.Net.HttpWebRequest
        Dim sHTML As String
        Dim swrite As FileStream
        Dim respStream As Stream
        Dim msg As msgForm
        Dim BytesWritten As Long
        Try
            oreq = System.Net.WebRequest.Create(URL)

            If UseProxy = True Then
                Dim oProxy As New System.Net.WebProxy(ProxyAddress, ProxyPort)
                ' A domain, when given, selects the three-part network credential.
                If Domain <> "" Then
                    oProxy.Credentials = New System.Net.NetworkCredential(UserName, PassWord, Domain)
                Else
                    oProxy.Credentials = New System.Net.NetworkCredential(UserName, PassWord)
                End If
                oreq.Proxy = oProxy
            End If
            oreq.Method = "GET"
            ' The 5000 ms timeout applies to GetResponse.
            oreq.Timeout = 5000                 '5 secs
            oresp = oreq.GetResponse()

            If ShowProgress Then
                ' RunUpdate is reset to "0" before writing, so an interrupted download is never
                ' flagged to run.
                gf_SaveRegSetting("AS100", "GENERAL", "RunUpdate", "0")
                If gs_AutoUpdateFolder <> "" Then
                    If Directory.Exists(gs_AutoUpdateFolder) = True Then
                        ' The installer goes to the update folder when it exists, and otherwise to
                        ' AppPath.
                        swrite = New FileStream(gs_AutoUpdateFolder & "\AssistantUpdate.exe", FileMode.Create)
                    Else
                        swrite = New FileStream(AppPath & "\AssistantUpdate.exe", FileMode.Create)
                    End If
                Else
                    swrite = New FileStream(AppPath & "\AssistantUpdate.exe", FileMode.Create)
                End If

                respStream = oresp.GetResponseStream
                msg = New msgForm
                msg.cmdCancel.Visible = True
                msg.Text2.Text = "Downloading Update:"
                msg.BringToFront()
                msg.Show()
                msg.pbProg.Maximum = oresp.ContentLength
                gb_CancelPressed = False
                Do
                    ' Read may fill less than the 1000-byte buffer, so only BytesRead bytes are
                    ' written. The loop ends when Read returns 0.
                    BytesRead = respStream.Read(Buffer, 0, 1000)
                    swrite.Write(Buffer, 0, BytesRead)
                    ' The progress value is clamped so it never exceeds Maximum.
                    If msg.pbProg.Value + BytesRead <= msg.pbProg.Maximum Then
                        msg.pbProg.Value += BytesRead
                    Else
                        msg.pbProg.Value = msg.pbProg.Maximum
                    End If
                    ' Sizes are shown in kilobytes; for example, 512000 bytes displays as 500kb.
                    msg.txtProg.Text = "Downloading " & CInt(msg.pbProg.Value / 1024) & "kb of " & CInt(oresp.ContentLength / 1024) & "kb"
                    ' DoEvents lets a click on Cancel set gb_CancelPressed. The partial file is
                    ' then closed and deleted.
                    Application.DoEvents()
                    If gb_CancelPressed = True Then
                        gb_CancelPressed = False
                        swrite.Close()
                        File.Delete(swrite.Name)
                        ' The jump skips the success message and the RunUpdate flag but still
                        ' closes everything and returns "Done".
                        GoTo CloseDownload
                    End If

                Loop While BytesRead <> 0
                msg.pbProg.Value = msg.pbProg.Maximum
                If gs_AutoUpdateFolder <> "" Then
                    If File.Exists(gs_AutoUpdateFolder & "\AssistantUpdate.exe") = True Then
                        ' The finished installer is copied from the update folder into AppPath,
                        ' and only then is RunUpdate set.
                        File.Copy(gs_AutoUpdateFolder & "\AssistantUpdate.exe", AppPath & "\AssistantUpdate.exe", True) 'AppPath contains the path of the current installation
                        BytesWritten = 1
                        If BytesWritten Then
                            gf_SaveRegSetting("AS100", "GENERAL", "RunUpdate", "1")
                        End If
                    End If
                Else
                    ' Without an update folder, the file was written straight into AppPath, so the
                    ' flag is set directly.
                    gf_SaveRegSetting("AS100", "GENERAL", "RunUpdate", "1")
                End If
                MsgBox("Download completed successfully!", MsgBoxStyle.Information, "Message")
CloseDownload:
                respStream.Close()
                swrite.Close()
                msg.Close()
                msg = Nothing
                sHTML = "Done"

            Else
                ' Text mode decodes the response body as UTF-7.
                Dim moStream As New StreamReader(oresp.GetResponseStream, System.Text.Encoding.UTF7)
                sHTML = moStream.ReadToEnd
                moStream.Close()
            End If

            gf_GetWebDoc = sHTML


        Catch ex As Exception
            ' Both statements after Then belong to the single-line If, so the partial file is
            ' deleted only when a stream was opened.
            If swrite IsNot Nothing Then swrite.Close() : File.Delete(swrite.Name)
        Finally
            ' The stream and form are closed again here, which covers exceptions thrown before the
            ' CloseDownload cleanup ran.
            If respStream IsNot Nothing Then respStream.Close()
            If msg IsNot Nothing Then msg.Close()
            sHTML = Nothing
            hreq = Nothing
            oresp = Nothing
            oreq = Nothing
            Buffer = Nothing
            BytesRead = Nothing
        End Try

    End Function


End Module
