Option Strict Off
Option Explicit On 
Partial Module GlobalModule

#Region "main"
    ' <summary>
    ' Creates connection, checks security and determines if splash is on.
    ' </summary>
    <STAThread()> _
    Public Sub main()
        Dim lCounter As Integer
        Dim lRegistration As Integer
        ' Visual styles must be enabled before any form is created, so this comes ahead of every
        ' dialog and form shown below.
        Application.EnableVisualStyles()

        ' PrevInstance looks for other processes with this executable's process name, so a second
        ' launch shows a notice and leaves before any global state or connection is set up.
        If PrevInstance() Then
            MessageBox.Show("Instance of VelroVio Assistant is already running", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        gs_ProdCode = "ENT"
        gs_Version = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        gs_Major = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart
        gs_Minor = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart
        '  Validate Application Path & Help File
        AppPath = Application.StartupPath
        ' The help file path is built from the startup folder, and gp_ShowHelp later hands it to
        ' Help.ShowHelp.
        gsHelpFilePath = AppPath & "\BQAssistant10.chm"

        ' These are default connection globals that gp_GetDBInfo("REG") may replace.
        ' gi_askforDatafile is tested after that call: 0 runs the main startup, -1 opens the file
        ' dialog first, and any other value skips straight to the update check and cleanup at the
        ' end.
        gi_askforDatafile = 0
        gs_SecurityOn = "False"
        gs_DBPwd = "admin"
        gs_DataProvider = "JET"
        gl_CursorLocation = 3 ' adUseClient
        gl_ConnectTimeout = 15
        gs_ConnectString = ""
        gb_DatabaseFound = True

        ' When the Load_Wizard registry value is empty, the startup form runs its own message loop
        ' first. FirstLoad is then set to "1", so the sync prompt further down appears during this
        ' same run.
        If gf_GetfromReg("software\BRINOMEX\AS100", "Load_Wizard") = "" Then
            Application.Run(FrmStartUp.DefInstance)
            Restart = False
            gp_WritetoReg("software\BRINOMEX\AS100", "FirstLoad", "1")
        End If

        ' The splash form is always created, even when it is not shown, because the progress bar
        ' updates and the Dispose call below use objSplash without checking.
        If objSplash Is Nothing Then
            objSplash = New frmsplash()
        End If
        If gs_checksplash Then 'ok do splash

            objSplash.Show()
            objSplash.pbar.Value = 10
            objSplash.Refresh()
        End If
        Dim sCheck As String = gf_GetfromReg("software\BRINOMEX\AS100", "CHKSQLSERVER")
        Dim sProvider As String = gf_GetfromReg("software\BRINOMEX\AS100", "DataProvider")
        ' A stored CHKSQLSERVER flag of "1" is cleared whenever the stored provider is JET.
        If sCheck = "1" And sProvider = "JET" Then
            gp_WritetoReg("software\BRINOMEX\AS100", "CHKSQLSERVER", "0")
        End If
        ' Fromwizrad is False only while gp_GetDBInfo("REG") runs and True from then on.
        Fromwizrad = False
        gp_GetDBInfo("REG")
        Fromwizrad = True
        ' Confirm or Change Datafiles passed
        If gi_askforDatafile = -1 Then
            fp_filedialog()
        End If

        If gi_askforDatafile = 0 Then
            ' The company name has to be loaded first, because both licensing checks below are
            ' passed gs_CoName.
            gp_GetCompanyInfo()
            objSplash.pbar.Value = 20
            ' Val turns the scalar result into a number, so a blank or non-numeric result counts
            ' as 0 employees.
            gl_NumofEmp = Val(gf_ExecuteQueryScalar("SELECT COUNT(*) FROM Employee"))
            ' When licensing returns 0 and employees outnumber paid users (for example, 8
            ' employees against 5 paid users), login is forced even with security off. This
            ' comparison uses the paid-user count as it stands before the time-lock check below
            ' can set it to 5.
            If gf_CheckLicensing(gs_CoName, "AS09", "VelroVio Assistant", "2009V100", gf_StoredLicenseKey("AS09"), "") = 0 Then
                If gl_NumofEmp > gvi_NumOfPaidUsers Then
                    gi_ForceLogin = -1
                End If
            End If

            ' If the time-lock result is 0 or less, startup goes on unchanged. A result of 999 or
            ' 1000 switches to the enterprise product code and name with five paid users. Any
            ' other positive value ends the process at once.
            lRegistration = gf_CheckTimeLock(gs_CoName, gs_ProdCode, gs_ProdName, "2009V100")
            If lRegistration > 0 Then
                If lRegistration = 999 Or lRegistration = 1000 Then
                    gvi_NumOfPaidUsers = 5
                    gs_ProdFlavor = "ENT"
                    gs_ProdCode = "AS09E"
                    gs_ProdName = "VelroVio Assistant Enterprise"
                Else
                    System.Windows.Forms.Application.Exit()
                    End
                End If
            End If

            ' The security flag is kept as a string. It is later trimmed and used as a Boolean in
            ' the login test through late-bound conversion, so it must hold text such as "True" or
            ' "False".
            gs_SecurityOn = isSecurityOn()

            Dim AssistantDBPath As String
            ' If the registry has no assistant database path, a new file is created in the startup
            ' folder and the registry is read again for the path.
            AssistantDBPath = gf_GetfromReg("software\BRINOMEX\AS100", "AssistantDB")
            If AssistantDBPath = "" Then
                gf_CreateNewFile(Application.StartupPath & "\AssistantDB.mdb")
                AssistantDBPath = gf_GetfromReg("software\BRINOMEX\AS100", "AssistantDB")
            End If

            ' If the path is still missing on disk, including an empty path, the file is created
            ' again and the path is set directly to the copy in the startup folder.
            If IO.File.Exists(AssistantDBPath) = False Then
                gf_CreateNewFile(Application.StartupPath & "\AssistantDB.mdb")
                AssistantDBPath = Application.StartupPath & "\AssistantDB.mdb"
            End If
            ' The assistant database is opened through the Jet 4.0 OLE DB provider with a database
            ' password.
            AssistantDBConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AssistantDBPath & ";Jet OLEDB:Database Password=admin"

            objSplash.Refresh()
            objSplash.pbar.Value = 30
            ' The sync prompt appears once on first load, and FirstLoad is then reset to "0".
            ' Otherwise it appears only when ChkSync equals 1.
            If gf_GetfromReg("software\BRINOMEX\AS100", "FirstLoad") = "1" Then
                objSyncFrm = New frmSyncPrompt()
                objSyncFrm.ShowDialog()
                gp_WritetoReg("software\BRINOMEX\AS100", "FirstLoad", "0")
            ElseIf gf_GetfromReg("software\BRINOMEX\AS100", "ChkSync") = 1 Then
                objSyncFrm = New frmSyncPrompt()
                objSyncFrm.ShowDialog()
            End If

            objSplash.pbar.Value = 40
            ' Custom labels for each entity type and the contact settings are loaded before any
            ' main form opens. The splash is then disposed and set to Nothing.
            gp_GetEmployeeCustomLabel()
            gp_GetClientCustomLabel()
            gp_GetCompanyCustomLabel()
            gp_GetProjectCustomLabel()
            gp_GetVendorCustomLabel()
            gp_GetActivityCodeCustomLabel()
            fillContactsettings()
            objSplash.pbar.Value = 60
            objSplash.Dispose()
            objSplash = Nothing

            ' LoginSucess is cleared before the password dialog opens, so the main form opens only
            ' if that dialog sets it to True; otherwise the application exits. gi_ForceLogin is
            ' reset to False, which is 0, so it does not carry over.
            If gs_SecurityOn.Trim Or gi_ForceLogin = -1 Then
                gi_ForceLogin = False
                LoginSucess = False
                FrmPassword.DefInstance.ShowDialog()
                If LoginSucess Then

                    ' The My.Forms default instance is reused. The form is shown before the update
                    ' check, and Application.Run then blocks until the main form closes.
                    If frm_MainApp Is Nothing Then frm_MainApp = My.Forms.frmMain

                    frm_MainApp.Show()

                    ' The update folder is read from UPDATE_FOLDER only when chkAutoUpdateLoc is
                    ' 1. Otherwise gp_GetUpdates runs with an empty folder.
                    If gf_GetRegSetting("AS100", "GENERAL", "Auto_Update", "0") = "1" Then

                        If gf_GetRegSetting("AS100", "GENERAL", "chkAutoUpdateLoc", "0") = 1 Then
                            gs_AutoUpdateFolder = gf_GetRegSetting("AS100", "GENERAL", "UPDATE_FOLDER", "0")
                        Else
                            gs_AutoUpdateFolder = ""
                        End If

                        gp_GetUpdates(True)
                    End If
                    Application.Run(frm_MainApp)
                Else
                    Application.Exit()
                End If
            Else
                lCounter = -1
                If frm_MainApp Is Nothing Then frm_MainApp = My.Forms.frmMain

                ' This is the same auto-update sequence as the login path, run when neither
                ' security nor a forced login applies.
                If gf_GetRegSetting("AS100", "GENERAL", "Auto_Update", "0") = "1" Then

                    If gf_GetRegSetting("AS100", "GENERAL", "chkAutoUpdateLoc", "0") = 1 Then
                        gs_AutoUpdateFolder = gf_GetRegSetting("AS100", "GENERAL", "UPDATE_FOLDER", "0")
                    Else
                        gs_AutoUpdateFolder = ""
                    End If

                    gp_GetUpdates(True)
                End If
                Application.Run(frm_MainApp)
            End If
        End If

        ' This check runs after the main message loop ends. RunUpdate "1" marks a downloaded
        ' update. On Yes, the updater starts minimized and the flag is cleared. On No, the flag
        ' stays set, so the question comes back at the next exit.
        If gf_GetRegSetting("AS100", "GENERAL", "RunUpdate", "0") = "1" Then
            If MessageBox.Show("Would you like to install the recently downloaded update?", "VelroVio Assistant 2009", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Shell(AppPath & "\AssistantUpdate.exe", AppWinStyle.MinimizedFocus) 'run the launchUpdate here
                gf_SaveRegSetting("AS100", "GENERAL", "RunUpdate", "0")
            End If
        End If

        ' gp_cnGlobal(False) is the last step of every path that has not already left through an
        ' earlier exit.
        gp_cnGlobal(False)
    End Sub
#End Region

    ''' <summary>
    ''' Processes are matched only by name, so any process sharing this name counts as a prior
    ''' instance. If the process list cannot be read, the function returns False and startup goes
    ''' ahead.
    ''' </summary>
    Function PrevInstance() As Boolean
        Try
            'Get the current running process 
            Dim strProcess2 As String
            strProcess2 = System.Diagnostics.Process.GetCurrentProcess.ProcessName
            'Check if there is more than one instance of this application running
            If System.Diagnostics.Process.GetProcessesByName(strProcess2).Length > 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Pages are zero-based. Page 2 with a page size of 50 skips 100 rows and loads the next 50.
    ''' GetAllRows loads up to maxRecords rows from the first row instead. Any exception during the
    ''' fill returns Nothing. DataAdapter.Fill opens a closed connection and closes it again
    ''' afterwards.
    ''' </summary>
    Function gf_GetDataTable(ByRef pcnGlobal As OleDb.OleDbConnection, SQL As String, pCurrentPage As Short, pPageSize As Short, maxRecords As Integer, Optional GetAllRows As Boolean = False) As DataTable
        ' Create a DataAdapter. 
        Dim oDa As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(SQL, pcnGlobal)
        Dim oDs As DataSet = New DataSet
        Dim oDt As DataTable = New DataTable
        Dim startIndex As Integer

        ' Both operands are Short, so the multiplication is done in Short. A product above 32767,
        ' such as page 700 with size 50, throws an OverflowException here, outside the Try block.
        startIndex = CShort(pCurrentPage * pPageSize)
        ' Fill the DataSet.
        Try
            ' Constraint checking is turned off so that rows load into the dataset without
            ' constraint validation.
            oDs.EnforceConstraints = False
            If GetAllRows Then
                oDa.Fill(oDs, 0, maxRecords, "WS")
                oDt = oDs.Tables("WS")
            Else
                oDa.Fill(oDs, startIndex, pPageSize, "WS")
                oDt = oDs.Tables("WS")
            End If

            Return oDt
        Catch ex As Exception
            Return Nothing
        Finally
            oDt.Dispose()
            oDs.Dispose()
            oDa.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The function returns -1 when an action completes. It returns 0 for a blank EmpID, when the
    ''' license limit blocks a logon, or for an unrecognised action, because in those cases the
    ''' return value is never assigned. It uses cnGlobal, which must already be open.
    ''' </summary>
    Function gf_UserLog(ByVal EmpID As String, ByVal fAction As String) As Integer

        ' Purpose : This function determines if the number of users logged
        '           can be increased of NOT
        '
        ' Inputs  : EmpID - the logged on User.
        '           fAction - processing action could be:
        '                     LOGON = User logging on
        '                     LOGOFF = User logging off
        '                     RESET = Clear all users
        ' Outputs : has the value for exiting or continuing the processs:
        '             -1 means Yes
        '              0 means No

        Dim msg As String
        Dim SQL As String

        ' 1. Check for Zero Length
        If Trim(EmpID) = "" Then
            gf_UserLog = 0
            Exit Function
        End If

        '--------------------------- Start Code
        Dim iNumberOfRec As Integer
        Dim adoCommandBuilder As OleDb.OleDbCommandBuilder
        Dim adoCommand As OleDb.OleDbCommand
        Dim rsCommand As OleDb.OleDbDataReader
        Dim rsRowsFound As Integer
        Dim adoCmd As OleDb.OleDbCommand
        Dim adoDataSet As DataSet
        Dim ds_NewRow As DataRow
        Dim adoDataAdapter As OleDb.OleDbDataAdapter
        Dim adoCommand1 As OleDb.OleDbCommand
        Dim rsCommand1 As OleDb.OleDbDataReader
        Dim sComputerName As String

        ' The action is matched case-insensitively through ToUpper.
        Select Case fAction.ToUpper
            Case "LOGON"
                'Open a Recordset Object, Add a Record and make Appropriate assignments
                'First we want to delete the record inserted by this workstation that was logged
                'out improperly.
                adoCmd = New OleDb.OleDbCommand
                adoCommand1 = New OleDb.OleDbCommand
                sComputerName = SYSGetComputerName()
                If sComputerName <> "" Then
                    ' The cleaned name is used both in this delete and in the Misc2 value stored
                    ' below, so later logons from the same machine match the stored rows.
                    sComputerName = gf_CleanString(sComputerName)
                    With adoCmd
                        .Connection = cnGlobal
                        .CommandType = CommandType.Text
                        .CommandText = "DELETE FROM BQUsers " & _
                                        "WHERE (BQUsers.Misc1=?) AND " & _
                                        "(BQUsers.Misc2=?);"
                        .Parameters.AddWithValue("@Misc1", gs_ProdCode & "")
                        .Parameters.AddWithValue("@Misc2", sComputerName & "")
                        ' The DELETE runs through ExecuteReader, and the reader is closed right
                        ' away so that cnGlobal is free for the next command.
                        rsCommand = .ExecuteReader
                    End With
                    rsCommand.Close()
                    adoCmd.Dispose()
                End If
                ' Rows for the current product are counted by reading every row of the reader.
                SQL = "SELECT BQUsers.* FROM BQUsers " & _
                    "WHERE Misc1 = ?"
                With adoCommand1
                    .Connection = cnGlobal
                    .CommandType = CommandType.Text
                    .CommandText = SQL
                    .Parameters.AddWithValue("@Misc1", gs_ProdCode & "")
                    rsCommand1 = .ExecuteReader
                End With
                While rsCommand1.Read
                    iNumberOfRec = iNumberOfRec + 1
                End While
                rsCommand1.Close()
                adoCommand1.Dispose()
                If iNumberOfRec > 0 Then
                    rsRowsFound = iNumberOfRec
                    ' The limit check uses greater-or-equal. With 5 paid users and 5 rows already
                    ' logged, the logon is refused after a message and the function returns 0.
                    If rsRowsFound >= gvi_NumOfPaidUsers Then
                        msg = " Number of purchased licenses = " & gvi_NumOfPaidUsers & vbLf
                        msg = msg & " Number of users currently logged = " & rsRowsFound & vbLf
                        msg = msg & " If you like to purchase additional licenses, please call " & vbLf
                        msg = msg & " BRINOMEX Software at 555-555-0100.  " & vbLf
                        MsgBox(msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Maximum licenses in use")
                        Exit Function
                    End If
                End If
                ' The whole BQUsers table is filled so the command builder can generate an INSERT
                ' from the SELECT. The new row is then appended and sent through Update.
                adoDataAdapter = New OleDb.OleDbDataAdapter
                adoDataSet = New DataSet
                SQL = "SELECT BQUsers.* FROM BQUsers"
                adoDataAdapter = New OleDb.OleDbDataAdapter(SQL, cnGlobal)
                adoCommandBuilder = New OleDb.OleDbCommandBuilder(adoDataAdapter)
                adoDataAdapter.Fill(adoDataSet, "BQUser")
                ds_NewRow = adoDataSet.Tables.Item("BQUser").NewRow
                'Add the record
                ds_NewRow.Item("UserID") = Guid.NewGuid
                ds_NewRow.Item("EmployeeID") = EmpID.ToUpper
                ds_NewRow.Item("LoginTime") = Now
                ds_NewRow.Item("Misc1") = gs_ProdCode
                If Not sComputerName = "" Then
                    ds_NewRow.Item("Misc2") = sComputerName
                End If
                adoDataSet.Tables.Item("BQUser").Rows.Add(ds_NewRow)
                ' After Rows.Add, HasChanges reports the added row, so Update always sends the
                ' insert here.
                If adoDataSet.HasChanges(DataRowState.Modified) Or adoDataSet.HasChanges(DataRowState.Added) Then adoDataAdapter.Update(adoDataSet.Tables.Item("BQUser"))
                ds_NewRow = Nothing
                adoDataAdapter.Dispose()
                adoDataSet.Dispose()
                adoCommandBuilder.Dispose()
                adoCommandBuilder = Nothing
                'End the Adding of a record to the BQUsers table

                gf_UserLog = -1

            Case "LOGOFF"
                'Open a Recordset Object, Add a Record and make Appropriate assignments
                adoCmd = New OleDb.OleDbCommand
                ' A logoff removes every row for this employee under the current product code,
                ' whichever machine created it.
                SQL = "DELETE FROM BQUsers " & _
                    "WHERE (EmployeeID=?) "
                SQL = SQL & "AND (Misc1 = ?);"
                With adoCmd
                    .Connection = cnGlobal
                    .CommandType = CommandType.Text
                    .CommandText = SQL
                    .Parameters.AddWithValue("@EmployeeID", EmpID.ToUpper)
                    .Parameters.AddWithValue("@Misc1", gs_ProdCode & "")
                    rsCommand = .ExecuteReader
                End With
                gf_UserLog = -1
                rsCommand.Close()
                adoCmd.Dispose()
            Case "RESET"
                'Open a Recordset Object, Delete All Records
                adoCommand = New OleDb.OleDbCommand
                ' A reset deletes all rows for the current product code and leaves rows for other
                ' product codes untouched.
                SQL = "DELETE FROM BQUsers WHERE Misc1 = ?;"
                With adoCommand
                    .Connection = cnGlobal
                    .CommandType = CommandType.Text
                    .CommandText = SQL
                    .Parameters.AddWithValue("@Misc1", gs_ProdCode & "")
                    rsCommand = .ExecuteReader
                End With
                gf_UserLog = -1
                rsCommand.Close()
                adoCommand.Dispose()
        End Select

    End Function

    Public Function SYSGetComputerName() As String
        SYSGetComputerName = Environment.MachineName
    End Function


    ''' <summary>
    ''' HelpIndex is passed as a topic ID string. Any failure to open help is swallowed, so the
    ''' caller carries on regardless.
    ''' </summary>
    Public Sub gp_ShowHelp(ByVal HelpIndex As Short, ByRef pForm As System.Windows.Forms.Form)
        Try
            Help.ShowHelp(pForm, (gsHelpFilePath), HelpNavigator.TopicId, CStr(HelpIndex))
        Catch ex As Exception

        End Try
    End Sub

#Region "Login Modules"
    ''' <summary>
    ''' A nonzero result from gf_getSecuritySettings returns False without a message. Otherwise the
    ''' stored value, or only its part before the first "|", is compared case-insensitively with
    ''' tempPassword. For example, a stored "abc|xyz" is compared as "ABC".
    ''' </summary>
    Public Function checkLogin(ByVal UserID As String, ByVal tempPassword As String) As Boolean
        Dim sPassword As String
        Dim sPermission As String
        'Security stuff
        Dim lCounter As Integer = 0
        Try

            Dim iSecuritySuccess As Integer = gf_getSecuritySettings(lCounter, UserID, sPassword, sPermission)
            If iSecuritySuccess Then
                Return False
            End If

            Dim sUser As String
            Dim iUserPWDIdx As Integer = sPassword.IndexOf("|")
            If iUserPWDIdx <> -1 Then
                sUser = sPassword.Substring(0, iUserPWDIdx)
                If sUser.ToUpper = tempPassword.ToUpper Then
                    Return True
                Else
                    Dim sMessageString As String
                    sMessageString = "You have entered an invalid User ID or " & vbCrLf
                    sMessageString = sMessageString & "password. Please re-enter your information," & vbCrLf
                    sMessageString = sMessageString & "or contact your System Administrator."
                    System.Windows.Forms.MessageBox.Show(sMessageString, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Else
                sUser = sPassword
                If sUser.ToUpper = tempPassword.ToUpper Then
                    Return True
                Else
                    Dim sMessageString As String
                    sMessageString = "You have entered an invalid User ID or " & vbCrLf
                    sMessageString = sMessageString & "password. Please re-enter your information," & vbCrLf
                    sMessageString = sMessageString & "or contact your System Administrator."
                    System.Windows.Forms.MessageBox.Show(sMessageString, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        Catch ex As Exception
            ' The exact SQL Server connection failure text is replaced by a shorter message. Any
            ' other exception shows its own message, and the login fails.
            If ex.Message = "[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied." Then
                MessageBox.Show("SQL Server does not exist or access denied.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            checkLogin = False
        Finally

        End Try

    End Function
#End Region

#Region "Comanpany Information"
    ' <summary>
    ' retrieves company information
    ' </summary>
    Public Sub gp_GetCompanyInfo()
        ' Each Company row overwrites gs_CoName, so the last row read wins, and no rows leave the
        ' previous value unchanged. The Exit Sub inside the Try still runs the Finally block,
        ' which closes the reader.
        Dim adcmd As New OleDb.OleDbCommand("SELECT * FROM Company;", cnGlobal)
        Dim adoReader As OleDb.OleDbDataReader
        Try
            adoReader = adcmd.ExecuteReader
            While adoReader.Read
                gs_CoName = adoReader.Item("CoName") & ""
            End While

            Exit Sub

        Catch ex As Exception
            ' On any error the message and stack trace are shown and gs_CoName is blanked, so the
            ' licensing checks in main then receive an empty company name.
            MessageBox.Show(ex.Message & ControlChars.CrLf & "(" & ex.StackTrace & ")" & ControlChars.CrLf, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
            gs_CoName = ""

        Finally
            If adoReader IsNot Nothing AndAlso Not adoReader.IsClosed Then
                adoReader.Close()
                adoReader = Nothing
            End If

        End Try

    End Sub
#End Region
End Module
