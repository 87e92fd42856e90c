' Manages the shared connection `cnGlobal` and checks that the data file's version is one this
' program accepts, recovering from login failures by prompting for a password. `gp_cnGlobal`
' reference-counts opens and closes of that connection. The two version checks reopen `cnGlobal`
' from `gs_ConnectString`, read `VersionNum` from `Miscellaneous`, and return -1 or 0. On certain
' errors they ask for a password, store an encrypted copy (registry, a .PWD file or `BQSTable`),
' rebuild `gs_ConnectString` and retry. All of this runs through module-level state in
' `gDeclartion`, so `gs_ServerName`, `gs_InitialCatalog` or `gs_TempDBDir` must be set first.
Imports VB = Microsoft.VisualBasic
Imports BQTimeLock100Net.BQTimeLocking
Imports System.IO
Imports System.Data.OleDb
Imports BQDupeFinder
Imports System.Runtime.InteropServices
Partial Module GlobalModule


    ''' <summary>
    ''' Opens or releases the shared connection by counting users. Every True call adds one to
    ''' `Num_of_open_Cn`, even if the connection was already open, so each open must be paired with
    ''' one False call. Example: two True calls leave the count at 2. The first False drops it to 1
    ''' and the connection stays open; the second closes it and sets 0.
    ''' </summary>
    Public Sub gp_cnGlobal(ByRef OpenCnFlag As Boolean)
        Try
            If OpenCnFlag Then
                If cnGlobal.State = ConnectionState.Closed Then
                    With cnGlobal
                        .ConnectionString = gs_ConnectString
                        .Open()
                    End With
                End If
                Num_of_open_Cn = Num_of_open_Cn + 1
            Else
                ' A release on an already closed connection only resets the counter, so extra
                ' False calls cannot drive it negative.
                If cnGlobal.State = ConnectionState.Closed Then
                    Num_of_open_Cn = 0
                ElseIf Num_of_open_Cn > 1 Then
                    Num_of_open_Cn = Num_of_open_Cn - 1
                Else
                    cnGlobal.Close()
                    Num_of_open_Cn = 0
                End If
            End If
        Catch myE As Exception
            ' Matches the exact provider message for an unreachable server so the user sees a
            ' shorter text; any other failure shows the raw exception message.
            If myE.Message = "[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied." Then
                MessageBox.Show("SQL Server does not exist or access denied.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(myE.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Trims left then right using `MyLTrim` and `MyRTrim`, so every character with code 32 or
    ''' below is removed, not just spaces. An empty or all-blank input comes back as `Nothing`
    ''' rather than an empty string.
    ''' </summary>
    Public Function MyTrim(ByVal inString As String) As String

        MyTrim = MyRTrim(MyLTrim(inString))

    End Function

    ''' <summary>
    ''' Walks back from the last character while it is a space or control character, then keeps the
    ''' left part. Example: "ab  " has length 4; positions 4 and 3 are spaces, so the loop stops at
    ''' 2 and returns "ab".
    ''' </summary>
    Public Function MyRTrim(ByVal inString As String) As String

        Dim tmpLength As Long

        tmpLength = Len(inString)

        If tmpLength > 0 Then
            ' `Asc` of the character at `tmpLength` is only read while `tmpLength` is at least 1,
            ' which the check inside the loop guarantees.
            While Asc(Mid(inString, tmpLength, 1)) <= 32
                tmpLength = tmpLength - 1
                If tmpLength = 0 Then
                    ' Leaving here without assigning the result returns `Nothing` for an all-blank
                    ' string.
                    Exit Function
                End If
            End While
            MyRTrim = Left(inString, tmpLength)
        End If

    End Function

    ''' <summary>
    ''' Walks forward from position 1 past spaces and control characters and returns the rest.
    ''' Example: "  ab" stops at position 3 and returns "ab". All-blank or empty input returns
    ''' `Nothing`.
    ''' </summary>
    Public Function MyLTrim(ByVal inString As String) As String

        Dim tmpLength As Long
        Dim tmpPosn As Long

        tmpLength = Len(inString)

        If tmpLength > 0 Then
            tmpPosn = 1
            While Asc(Mid(inString, tmpPosn, 1)) <= 32
                tmpPosn = tmpPosn + 1
                If tmpPosn > tmpLength Then
                    Exit Function
                End If
            End While

            ' `Mid` without a length returns everything from `tmpPosn` to the end.
            MyLTrim = Mid(inString, tmpPosn)
        End If

    End Function

    ''' <summary>
    ''' Checks a SQL Server database's version through `cnGlobal`. Returns -1 only when `VersionNum`
    ''' is "10.00". The other listed versions return 0 with no message, and an unlisted version
    ''' shows a message and ends the application. On errors the handler may prompt for the SQL login
    ''' password, save it and jump back to `Lp1` to try again.
    ''' </summary>
    Public Function gf_CheckVersion4SQL(ByVal filetocheck As String, ByVal ls_ConnectString As String, ByVal ls_DBPwd As String) As Short

        Dim databaseversion, Message As String
        On Error GoTo ERRTable
        Dim bWinAuth As Boolean
        Dim cnOpen As OleDbConnection
        Dim objfrmDLg As New frmPwdinputDlg
        Dim sqlcmd As New OleDbCommand
' Retry target. After a new password is saved, the handler rebuilds `gs_ConnectString` and
' restarts the whole check from here.
Lp1:
        Dim cmdACCInfo As New OleDbCommand
        Dim dtrACCinfo As OleDbDataReader
        Dim Ls_DBPWDsql As String
        Dim ln_trycount As Short

        ' An empty registry value means SQL login; any other value is converted to Boolean and
        ' decides between integrated security and the fixed SQL login when the handler rebuilds
        ' the connection string.
        If DeclareRegistry.gf_GetfromReg("software\BRINOMEX\AS100", "WindowAuthentication") = "" Then
            bWinAuth = False
        Else
            bWinAuth = DeclareRegistry.gf_GetfromReg("software\BRINOMEX\AS100", "WindowAuthentication")
        End If
        ' Closing first forces the connection to be reopened with the current `gs_ConnectString`,
        ' which may have just been rebuilt by the handler.
        If gDeclartion.cnGlobal.State = ConnectionState.Open Then
            gDeclartion.cnGlobal.Close()
        End If
        With gDeclartion.cnGlobal
            .ConnectionString = gDeclartion.gs_ConnectString
            .Open()
        End With
        'Open the database and get the database version from version table.

        With sqlcmd
            .Connection = gDeclartion.cnGlobal
            .CommandType = CommandType.Text
            .CommandText = "SELECT Miscellaneous.VersionNum From Miscellaneous"
            dtrACCinfo = .ExecuteReader
        End With

        'Loop through the DB and Get version number and assign it to databaseversion

        While dtrACCinfo.Read()
            ' If `Miscellaneous` holds several rows, the last one read wins; with no rows
            ' `databaseversion` stays empty.
            databaseversion = dtrACCinfo("versionNum")
            gs_versionNum = dtrACCinfo("versionNum")
        End While

        dtrACCinfo.Close()
        dtrACCinfo = Nothing
        sqlcmd.Dispose()
        sqlcmd = Nothing

        Message = "VelroVio Assistant has detected that the data file: " & vbLf & vbLf
        Message = Message & filetocheck & vbLf & vbLf
        Message = Message & "needs to be updated to the current version. VelroVio Assistant " & vbLf
        Message = Message & "can not open this file unless the file is updated. " & vbLf
        Message = Message & vbLf
        Message = Message & "CAUTION: Archived data will NOT be updated unless it is  " & vbLf
        Message = Message & "restored prior to conversion." & vbLf & vbLf
        Message = Message & "Would you like to update your data file? " & vbLf
        Message = Message & vbLf & vbLf

        ' Only "10.00" reaches `Lp2`; the empty `Case` branches for 3.00 through 9.00 fall out of
        ' the `Select` to the return of 0 below.
        Select Case VB.Trim(databaseversion)
            Case "3.00"
            Case "4.00"
            Case "5.00"
            Case "6.00"
            Case "7.00"
            Case "8.00"
            Case "9.00"
            Case "10.00"
                GoTo Lp2

            Case Else

                If VB.Trim(databaseversion) = "" Then
                    databaseversion = "Unknown"
                End If
                gf_CheckVersion4SQL = 0
                ' An empty version is shown as "Unknown"; the `End` statement that follows
                ' terminates the whole application, not just this function.
                MessageBox.Show("Database indicates version number: " & VB.Trim(databaseversion) & " Please contact your Software vendor", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
        End Select

        gf_CheckVersion4SQL = 0
        Exit Function

Lp2:
        gf_CheckVersion4SQL = -1
        Exit Function

ERRTable:
        ' These two error codes send control into the password-recovery path; every other error
        ' goes to the message branch further down.
        If Err.Number = -2147217843 Or Err.Number = 5 Then ' Error 5 - Illegal function call

            If gDeclartion.Fromwizrad = False Then
                gDeclartion.objSplash.TopMost = True
            End If
            ' `ln_trycount` caps the recovery attempts. Once it passes 3, the stored server and
            ' database registry values are cleared so they are not reused, and 0 is returned.
            If ln_trycount > 3 Then
                gf_CheckVersion4SQL = 0
                MessageBox.Show("Connection establishment failed." & ControlChars.CrLf & vbTab & "   OR" & ControlChars.CrLf & "Possible PASSWORD or USER ID is incorrect or deleted", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "CHKSQLSERVER", "0")
                DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "SQLSERVER", "")
                DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "Database", "")
                Exit Function
            Else
                ln_trycount = ln_trycount + 1
                ' `Resume` to the label, rather than `GoTo`, ends the active error handler, so an
                ' error raised during recovery is trapped by `ERRTable` again instead of escaping
                ' to the caller.
                Resume 222
            End If
222:

            ' A second connection, `cnOpen`, is opened with a connection string built from server
            ' and catalog, so the stored password can be read even though `cnGlobal` failed.
            If bWinAuth = True Then
                gDeclartion.gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & gDeclartion.gs_ServerName & ";Initial Catalog=" & gDeclartion.gs_InitialCatalog & ";Integrated Security = SSPI;"
            Else
                gDeclartion.gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & gDeclartion.gs_ServerName & ";Initial Catalog=" & gDeclartion.gs_InitialCatalog & ";User ID= VelroVioSQL;Password=<db-password>"
            End If
            cnOpen = New OleDbConnection(gDeclartion.gs_ConnectString)
            cnOpen.Open()
            With cmdACCInfo
                .Connection = cnOpen
                .CommandType = CommandType.Text
                ' The encrypted database password is kept as a `BQSTable` row keyed by
                ' `ParamName`; `ExecuteScalar` yields the first column of the first row.
                .CommandText = "Select ParamValue from BQSTable where ParamName = 'BQDBPassword';"
                ls_DBPWDsql = .ExecuteScalar
            End With
            cmdACCInfo.Dispose()
            cmdACCInfo = Nothing
            ' With no matching row `ExecuteScalar` gives `Nothing`, which VB compares equal to "",
            ' so a missing row takes the insert branch below.
            If ls_DBPWDsql <> "" Then
                gDeclartion.gs_DBPassword = Trim(ls_DBPWDsql)
                gDeclartion.gs_DBPassword = DoDecrypt(gDeclartion.gs_DBPassword)
                If gDeclartion.gs_DBPassword = "" Then
                    ' The splash screen loses `TopMost` while the password dialog is shown so it
                    ' cannot cover the dialog, then regains it; this toggling is skipped when
                    ' running from the wizard.
                    If gDeclartion.Fromwizrad = False Then
                        gDeclartion.objSplash.TopMost = False
                    End If
                    objfrmDLg.Label1.Text = "Please enter password for VelroVioSQL User"
                    objfrmDLg.ShowDialog()
                    gDeclartion.gs_DBPassword = objfrmDLg.StrtempPwd.ToString
                    If gDeclartion.Fromwizrad = False Then
                        gDeclartion.objSplash.TopMost = True
                    End If
                    ' Round-tripping through `DoEncrypt` and `DoDecrypt` keeps `gs_DBPassword`
                    ' equal to what a later decryption of the stored value will produce.
                    Dim strupdatepwd As String = DoEncrypt(gDeclartion.gs_DBPassword)

                    gDeclartion.gs_DBPassword = DoDecrypt(strupdatepwd)
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "SQLsaPwd", strupdatepwd)
                    ' The `?` placeholder is positional for OleDb, so the parameter name given to
                    ' `AddWithValue` does not matter, only its order.
                    Dim strSQL As String = "UPDATE BQSTable SET ParamValue = ? WHERE ParamName = " & "'BQDBPassword'"
                    Dim cmd As New OleDbCommand
                    cmd.CommandText = strSQL
                    cmd.Parameters.AddWithValue("ParamValue", strupdatepwd)
                    cmd.Connection = cnOpen
                    cmd.ExecuteNonQuery()
                    cmd = Nothing
                Else
                    If gDeclartion.Fromwizrad = False Then
                        gDeclartion.objSplash.TopMost = False
                    End If
                    objfrmDLg.Label1.Text = "Please enter password for VelroVioSQL User"
                    objfrmDLg.ShowDialog()
                    gDeclartion.gs_DBPassword = objfrmDLg.StrtempPwd.ToString
                    If gDeclartion.Fromwizrad = False Then
                        gDeclartion.objSplash.TopMost = True
                    End If
                    Dim strupdatepwd As String = DoEncrypt(gDeclartion.gs_DBPassword)

                    gDeclartion.gs_DBPassword = DoDecrypt(strupdatepwd)
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "SQLsaPwd", strupdatepwd)
                    Dim strSQL As String = "UPDATE BQSTable SET ParamValue = ? WHERE ParamName = " & "'BQDBPassword'"
                    Dim cmd As New OleDbCommand
                    cmd.CommandText = strSQL
                    cmd.Parameters.AddWithValue("ParamValue", strupdatepwd)
                    cmd.Connection = cnOpen
                    cmd.ExecuteNonQuery()

                    cmd = Nothing
                End If
                Err.Clear()
                If bWinAuth = True Then
                    gDeclartion.gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & gDeclartion.gs_ServerName & ";Initial Catalog=" & gDeclartion.gs_InitialCatalog & ";Integrated Security = SSPI;"
                Else
                    ' The connection string now carries the newly entered password, so the jump
                    ' back to `Lp1` reopens `cnGlobal` with it.
                    gDeclartion.gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & gDeclartion.gs_ServerName & ";Initial Catalog=" & gDeclartion.gs_InitialCatalog & ";User ID=VelroVioSQL;Password=" & gDeclartion.gs_DBPassword
                End If
                cnOpen.Close()
                ' `cnOpen` is closed before retrying so each recovery pass opens its own fresh
                ' helper connection.
                GoTo Lp1
            Else
                ' No stored password row exists, so one is inserted with the encrypted value
                ' instead of updated.
                objfrmDLg.Label1.Text = "Please enter password for VelroVioSQL User"
                objfrmDLg.ShowDialog()
                gDeclartion.gs_DBPassword = objfrmDLg.StrtempPwd.ToString
                Dim strupdatepwd As String = DoEncrypt(gDeclartion.gs_DBPassword)
                gDeclartion.gs_DBPassword = DoDecrypt(strupdatepwd)
                ' This branch writes the encrypted password under a different registry key than
                ' the update branches above.
                DeclareRegistry.gp_WritetoReg("Software\BRINOMEX\BQAssistant 2009", "SQLsaPwd", strupdatepwd)
                Dim strSQL As String = "INSERT INTO BQSTable (ParamName, ParamValue) VALUES ('BQDBPassword', ?)"
                Dim cmd As New OleDbCommand
                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("ParamValue", strupdatepwd)
                cmd.Connection = cnOpen
                cmd.ExecuteNonQuery()

                If bWinAuth = True Then
                    gDeclartion.gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & gDeclartion.gs_ServerName & ";Initial Catalog=" & gDeclartion.gs_InitialCatalog & ";Integrated Security = SSPI;"
                Else
                    gDeclartion.gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & gDeclartion.gs_ServerName & ";Initial Catalog=" & gDeclartion.gs_InitialCatalog & ";User ID=VelroVioSQL;Password=" & gDeclartion.gs_DBPassword
                End If
                cmd = Nothing
                Err.Clear()
                If cnOpen.State = ConnectionState.Open Then
                    cnOpen.Close()
                End If
                GoTo Lp1
            End If
        Else
            ' Errors outside the recovery path return 0 and show a message chosen by error number,
            ' then leave through `Lp3`.
            If gDeclartion.Fromwizrad = False Then
                gDeclartion.objSplash.TopMost = False
            End If
            gf_CheckVersion4SQL = 0
            If Err.Number = 3356 Then

                Message = "An error was detected while trying to open the data file." & vbLf
                Message = Message & " Seems like the data file is open Exclusively by another user" & vbLf
                Message = Message & " Error reported by Data Engine is:" & vbLf
                Message = Message & VB.ErrorToString(Err.Number)
                MessageBox.Show(Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


                Resume Lp3
            End If
            If Err.Number = -2147467259 Then ' Error cannot locate your datafile

                Message = "VelroVio Assistant can not locate your database on [" & gDeclartion.gs_ServerName & "] SQL Server.." & vbLf
                Message = Message & "Database Name : " & filetocheck & vbLf


                MessageBox.Show(Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Resume Lp3
            End If
            ' A missing table returns 0 silently, without a message.
            If Err.Number = -2147217865 Then ' Missing table
                Resume Lp3
            End If
            ' Error 3024 gets no message here and simply falls through to return 0.
            If Err.Number <> 3356 And Err.Number <> 3024 Then
                Message = "VelroVio Assitant can not open your database.." & vbLf
                Message = Message & " Database Name: " & filetocheck & vbLf
                Message = Message & " Error reported by Data Engine is:" & vbLf
                Message = Message & VB.ErrorToString(Err.Number) & vbLf
                MessageBox.Show(Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Resume Lp3
            End If
        End If
Lp3:
        On Error Resume Next
    End Function


    ''' <summary>
    ''' Test-opens a local connection with `gs_ConnectString`. Only on error 5 does it prompt for a
    ''' new password, save it encrypted to a .PWD file and the registry, and rebuild the Jet
    ''' connection string. It sets no return value and does not retry the open.
    ''' </summary>
    Public Function CheckPassword(ByRef filetocheck As String)
        Dim tmpPassword As String
        Dim cn As New System.Data.OleDb.OleDbConnection
        Dim strnewpwd As String
        Dim strPWDFile As String
        Dim objPWDStream As StreamWriter
        Dim objfrmDLg As New frmPwdinputDlg
        On Error GoTo Lp1

        ' Closing first is harmless on a new connection.
        cn.Close()
        With cn
            .ConnectionString = gDeclartion.gs_ConnectString
            .Open()
        End With
        cn.Close()

        Exit Function
Lp1:
        If Err.Number = 5 Then ' Error 5 - Illegal function call
            ' Replaces the last three characters of the file name with "PWD". Example:
            ' "C:\data\x.mdb" becomes "C:\data\x.PWD".
            strPWDFile = Left(filetocheck, Len(filetocheck) - 3) & "PWD"
            If gDeclartion.Fromwizrad = False Then
                gDeclartion.objSplash.TopMost = False
            End If
            objfrmDLg.Label1.Text = "Invalid Password! Please retype your Password"
            objfrmDLg.ShowDialog()
            strnewpwd = objfrmDLg.StrtempPwd.ToString
            If gDeclartion.Fromwizrad = False Then
                gDeclartion.objSplash.TopMost = True
            End If
            tmpPassword = Trim(strnewpwd)
            tmpPassword = DoEncrypt(tmpPassword)
            ' If encryption yields nothing, nothing is saved and the connection string is left
            ' unchanged.
            If tmpPassword = "" Then Exit Function
            objPWDStream = New StreamWriter(strPWDFile, False, System.Text.Encoding.Default)
            objPWDStream.WriteLine(tmpPassword)
            objPWDStream.Close()
            BQUserManagment100.DeclareRegistry.gf_SaveRegSetting("AS100", "GENERAL", "PWD", tmpPassword)
            ' The connection string takes the password as typed (`strnewpwd`, untrimmed), while
            ' the files hold the trimmed, encrypted form.
            gDeclartion.gs_ConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & gDeclartion.gs_TempDBDir & ";" & "Jet OLEDB:Database Password=" & strnewpwd
        End If
        cn.Close()
    End Function

    ''' <summary>
    ''' Checks an Access data file's version through `cnGlobal`. Returns -1 and records
    ''' `gs_TempDBDir` as the current database only for "10.00"; other listed versions and unknown
    ''' ones return 0. On a bad-password error it asks for a password, rewrites the connection
    ''' string in `filetocheck` and calls itself.
    ''' </summary>
    Public Function gf_checkversion2(ByRef filetocheck As String) As Short

        '***** This checks BQ data file version from this program.
        Dim changePassword As String
        Dim databaseversion, Message As String
        Dim ld_version As Double
        Dim cndatacon As OleDbConnection
        Dim tempPassword, tempEncPassword As String
        Dim ln_pwdtrycount As Short
        Dim iret, ln_trycount As Short
        Dim SqlDRead As OleDbDataReader
        'Open the database and get the database version from version table.

        On Error GoTo ErrTable
        Dim objfrmDLg As New frmPwdinputDlg
        ' An empty argument returns 0, the default `Short` value, without touching the connection.
        If filetocheck = "" Then
            Exit Function
        End If
        Dim sqlcmd As New OleDbCommand

        If gDeclartion.cnGlobal.State = ConnectionState.Open Then
            gDeclartion.cnGlobal.Close()
        End If
        With gDeclartion.cnGlobal
            .ConnectionString = gDeclartion.gs_ConnectString
            .Open()
        End With
        With sqlcmd
            .Connection = gDeclartion.cnGlobal
            .CommandType = CommandType.Text
            .CommandText = "SELECT Miscellaneous.VersionNum From Miscellaneous"
            SqlDRead = .ExecuteReader
        End With

        'Loop through the DB and Get version number and assign it to databaseversion

        While SqlDRead.Read()
            databaseversion = SqlDRead("versionNum")
            gs_versionNum = SqlDRead("versionNum")
        End While

        SqlDRead.Close()
        SqlDRead = Nothing

        sqlcmd.Dispose()
        sqlcmd = Nothing
        ' As in the SQL check, the empty `Case` branches for 2.00 through 9.00 do nothing, so they
        ' return 0 at the line after the `Select`.
        Select Case VB.Trim(databaseversion)
            Case "2.00"
            Case "2.01"
            Case "2.02"
            Case "2.03"
            Case "2.04"
            Case "2.06"
            Case "3.00"
            Case "4.00"
            Case "5.00"
            Case "6.00"
            Case "7.00"
            Case "8.00"
            Case "9.00"
            Case "10.00"
                gDeclartion.gs_DBDir = gDeclartion.gs_TempDBDir 'store path as current DB location
                gf_checkversion2 = -1
                Exit Function
        End Select
        gf_checkversion2 = 0
        Exit Function
ErrTable:
        ' The handler treats this code as a rejected stored password and offers a retry;
        ' `ErrTable` handles all other codes after it.
        If Err.Number = -2147217843 Then
            'If the password stored is not good, then ask user to input password again.
            Message = "VelroVio Assistant can not open your data file " & vbLf
            Message = Message & filetocheck & vbLf
            Message = Message & "because the memorized password is not valid" & vbLf & vbLf
            Message = Message & "Would you like to provide the correct Password?" & vbLf & vbLf

            iret = MsgBox(Message, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "VelroVio Assistant")
            ' Answering No returns 0 through Lp1.
            If iret = MsgBoxResult.Yes Then

                objfrmDLg.Label1.Text = "Please enter your database password"
                objfrmDLg.ShowDialog()

                tempPassword = objfrmDLg.StrtempPwd.ToString  'Retrieve Password from the dlg box
TryAgain:
                ' Encrypts with a fixed key, then checks that decryption returns the same text. If
                ' not, it loops to re-encrypt, counting attempts.
                tempEncPassword = gf_crypt("E", "BRINOMEX", tempPassword)  'encrypt password received
                changePassword = gf_crypt("D", "BRINOMEX", tempEncPassword) 'check encrypted password can be decrypted 
                'to itself (with password) or not
                If changePassword <> tempPassword Then 'compare password value
                    'if not satisfied, try encrypt/decrypt again
                    ln_pwdtrycount = ln_pwdtrycount + 1
                    ' After 100 failed round-trips a message is shown, but execution continues and
                    ' the last encrypted value is still saved.
                    If ln_pwdtrycount > 100 Then
                        MessageBox.Show("Error encrypting the password", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        GoTo TryAgain
                    End If
                End If
                gf_SaveRegSetting("BQ100", "GENERAL", "PWD", tempEncPassword)  'save encrypted password


                'look on password place, put password in file, write password 
                Dim stroldFilename, strNewFileName As String
                Dim ostreamw As StreamWriter
                ' The .PWD file sits beside `gs_TempDBDir` with its last three characters
                ' replaced, the same rule `CheckPassword` uses.
                strNewFileName = Left(gDeclartion.gs_TempDBDir, Len(gDeclartion.gs_TempDBDir) - 3) & "PWD"
                ' From here on, errors such as a failed file write are skipped so the retry below
                ' still runs.
                On Error Resume Next

                ostreamw = New StreamWriter(strNewFileName, False, System.Text.Encoding.Default)
                ostreamw.WriteLine(tempEncPassword)
                ostreamw.Close()

                stroldFilename = gDeclartion.gs_DBPwd  'old password
                ' `filetocheck` holds the connection string here: the old password text is
                ' replaced by the new one. Example: "...Password=old" with `gs_DBPwd` "old" and
                ' new "new" becomes "...Password=new". It is `ByRef`, so the caller's variable
                ' changes too.
                filetocheck = Replace(filetocheck, stroldFilename, tempPassword)
                stroldFilename = tempPassword  'set new password 
                gDeclartion.gs_ConnectString = filetocheck
                gDeclartion.gs_DBPwd = tempPassword
                gDeclartion.gs_ConnectString = filetocheck
                ' The recursive call's result becomes this call's result; recursion continues for
                ' as long as the user keeps answering Yes and the password keeps failing.
                gf_checkversion2 = gf_checkversion2(filetocheck)  'open again with the new password
                Resume Lp1
            Else

                Resume Lp1
            End If

        End If

        ' Every remaining error path returns 0; only the message shown differs.
        gf_checkversion2 = 0
        If Err.Number = 3356 Then ' Error reported by the data engine 
            Message = " An error was detected while trying to open the data file." & vbLf
            Message = Message & " Seems like the data file is open Exclusively by another user" & vbLf
            Message = Message & " Error reported by Data Engine is:" & vbLf
            Message = Message & VB.ErrorToString(Err.Number)

            MessageBox.Show(Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Resume Lp1
        End If

        If Err.Number = -2147467259 Then ' Error cannot locate your datafile
            Message = "VelroVio Assistant can not locate your data file.." & vbLf
            Message = Message & "File Name: " & filetocheck & vbLf
            MessageBox.Show(Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Resume Lp1
        End If

        If Err.Number = -2147217865 Then ' Missing table

            Message = "VelroVio Assistant found your VelroVio datafile has missing table."
            Message = Message & vbCrLf & "It seems you have selected incorrect VelroVio "
            Message = Message & vbCrLf & "Data file or it is corrupted." & vbLf
            Message = Message & "File Name: " & filetocheck & vbLf & "Application terminated."

            MessageBox.Show(Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Resume Lp1
        End If
        If Err.Number <> 3356 And Err.Number <> 3024 Then
            Message = "VelroVio Assistant can not open your VelroVio data file....." & vbLf

            ' Clearing the stored database path means no database is remembered in the registry
            ' after this failure.
            gp_WritetoReg("software\BRINOMEX\AS100", "Database", "")
            Message = Message & "Check if you are selecting a VelroVio database & if the password has been changed."

            MessageBox.Show(Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Resume Lp1
        End If
Lp1:
        On Error Resume Next
    End Function
    ''' <summary>
    ''' Lets the user pick an .mdb file. The dialog starts from the database path stored under one
    ''' registry key, and the chosen file and that key's `DataProvider` are copied to another key.
    ''' `gp_GetDBInfo("REG")` then runs and the choice is accepted only if `gb_fileOK` is True.
    ''' Returns True on acceptance, False on cancel, and `Nothing` when the file is rejected.
    ''' </summary>
    Public Function fp_filedialog()  'let the user pick a database file and store it in the registry
        Dim fd As New OpenFileDialog
        Dim strReg, strReg1 As String
        Dim Fname As String
        fd.Filter = "VelroVio Files(*.mdb)|*.mdb"
        fd.Title = "Select A VelroVio Database"

        ' The stored value is used directly as `InitialDirectory`.
        strReg1 = DeclareRegistry.gf_GetfromReg("software\BRINOMEX\BQ100", "Database")
        fd.InitialDirectory = strReg1
        fd.DefaultExt = ".mdb"

        If fd.ShowDialog = DialogResult.OK Then
            Fname = fd.FileName
            strReg = DeclareRegistry.gf_GetfromReg("software\BRINOMEX\BQ100", "DataProvider")
            DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "Database", Fname)
            DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "DataProvider", strReg)
            gp_GetDBInfo("REG")
            ' Only an accepted file becomes `gs_DBDir` and clears `gi_askforDatafile`; a rejected
            ' one leaves both unchanged.
            If gDeclartion.gb_fileOK = True Then
                gDeclartion.gs_DBDir = Fname
                gDeclartion.gi_askforDatafile = 0
                Return True
            End If

        Else
            Return False
        End If

    End Function
End Module
