Imports System.IO
Imports System.Data.DataSet
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.win32.Registry
Imports System.Security.Cryptography
Imports System.Text
Imports ADOX
Partial Module GlobalModule

    ''' <summary>
    ''' Reads the registry to choose between a Jet database file and SQL Server. It then fills the
    ''' shared globals gs_ConnectString, gs_Provider, gs_DBDir and related fields, and finally
    ''' checks the database and sets gb_fileOK. Whenever no usable location or server is found, it
    ''' sets gi_askforDatafile and returns early, so callers should check that flag before using the
    ''' connection string.
    ''' </summary>
    Public Sub gp_GetDBInfo(ByVal filename As String)
        Dim vl_Directory As String
        Dim vl_Provider As String
        Dim vl_DataSource As String
        Dim vl_SQLServer As String
        Dim vl_SQL_user_Id As String
        Dim vl_SQLUserPwd As String
        Dim vl_intChk As String
        Dim vl_DB_Provider As String

        Dim vi_rc As Short
        Dim vi_len1 As Short
        Dim vi_len2 As Short
        Dim vi_RC2 As Short

        Dim vl_WinAuth As Boolean

        ' Cleared first so an early exit never leaves a name or directory from an earlier call
        ' behind.
        gs_DBName = ""
        gs_DBDir = ""

        '---Get the database provider from registry.
        vl_intChk = gf_GetRegSetting("AS100", "", "CHKSQLSERVER", "")
        ' A CHKSQLSERVER value of "0" or an empty value selects Jet; any other text selects SQL
        ' Server.
        If vl_intChk = "0" Or vl_intChk = "" Then
            gs_DataProvider = "JET"
        Else
            gs_DataProvider = "SQL"
        End If
        If gs_DataProvider = "JET" Then
            ' The AS100 Database entry wins; the BQ100 entry is read only when AS100 has none.
            vl_Directory = gf_GetRegSetting("AS100", "", "Database", "")
            If vl_Directory = "" Then
                vl_Directory = gf_GetRegSetting("BQ100", "", "Database", "")
                gs_DBDir = vl_Directory
            Else
                gs_DBDir = vl_Directory
            End If
        ElseIf gs_DataProvider = "SQL" Then
            vl_Directory = gf_GetRegSetting("AS100", "", "Database", "")
            ' Four spaces are prepended so the Substring below always starts at index zero or
            ' more, even for a short or empty value: "" becomes "    ", whose last four characters
            ' are not ".mdb".
            vl_Directory = "    " & vl_Directory
            ' If the SQL setup still has an .mdb path stored, the catalog name is taken from the
            ' BQ100 InitialCatalog entry instead.
            If vl_Directory.Substring(vl_Directory.Length - 4, 4) = ".mdb" Then
                vl_Directory = gf_GetRegSetting("BQ100", "", "InitialCatalog", "")
                gs_DBDir = vl_Directory
            End If
            ' Trim removes the padding added above before the value becomes the catalog name.
            gs_DBDir = vl_Directory.Trim
            vl_SQLServer = gf_GetRegSetting("AS100", "", "SQLSERVER", "")
            gs_ServerName = vl_SQLServer
            gs_DBUserid = gf_GetRegSetting("AS100", "", "SQLUser", "")
            gs_DBPwd = gf_GetRegSetting("AS100", "", "SQLsaPwd", "")
            ' An empty stored password falls back to "admin"; a stored one is decrypted with
            ' DoDecrypt.
            If gs_DBPwd = "" Then
                gs_DBPwd = "admin"
            Else
                gs_DBPwd = DoDecrypt(gs_DBPwd)
            End If
            gs_DBPassword = gs_DBPwd
        End If
        ' With no database location nothing can be opened, so the caller is told to ask for a data
        ' file and no connection string is built.
        If vl_Directory = "" Then
            If vl_Directory = "" Then
                gi_askforDatafile = True
                Exit Sub
            Else
                gs_DataProvider = vl_Directory.Trim
                gs_ConnectString = ""
                gl_ConnectTimeout = 15
                gl_ConnectMode = 3
            End If
        End If

        ' Second pass builds the connection string for the chosen provider; ToUpper makes the
        ' match case-insensitive.
        Select Case gs_DataProvider.ToUpper
            Case ("SQL")
                ' vl_SQLServer is only filled in the SQL branch above, and this case is only
                ' reached for that provider.
                If vl_SQLServer = "" Then
                    MsgBox("Server name is required. Application aborted!", MsgBoxStyle.Critical, "VelroVio  Assistant")
                    gi_askforDatafile = True
                    gs_DBDir = ""
                    Exit Sub
                End If
                If gs_DBDir = "" Then
                    MsgBox("Database name is required. Application aborted!", MsgBoxStyle.Critical, "VelroVio  Assistant")
                    gi_askforDatafile = True
                    gs_DBDir = ""
                    Exit Sub
                End If
                ' The catalog is kept in gs_InitialCatalog because gs_DBDir is overwritten with a
                ' display label further down.
                gs_InitialCatalog = gs_DBDir
                '---Check if use integrated security
                If gf_GetRegSetting("AS100", "", "WindowAuthentication", "") = "" Then
                    vl_WinAuth = False
                Else
                    vl_WinAuth = gf_GetRegSetting("AS100", "", "WindowAuthentication", "")
                End If
                If vl_WinAuth Then
                    ' SSPI logs in with the current Windows account, so user and password are left
                    ' out.
                    gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & vl_SQLServer & ";Initial Catalog=" & _
                    gs_InitialCatalog & ";Integrated Security = SSPI;"
                Else
                    ' SQL login uses the user read from SQLUser and the decrypted or default
                    ' password from above.
                    gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & vl_SQLServer & ";Initial Catalog=" & _
                        gs_InitialCatalog & ";User ID=" & gs_DBUserid & ";Password=" & gs_DBPassword
                End If
                ' From here on gs_DBDir holds a label such as "srv :: books[SQL Server]" rather
                ' than a path, so later code must use gs_InitialCatalog for the catalog.
                gs_DBDir = gs_ServerName & " :: " & gs_InitialCatalog & "[SQL Server]"
                gs_Provider = "SQLOLEDB"
            Case Else
                Dim vl_TempDBDir As String
                If gs_DBDir = "" Then
                    gi_askforDatafile = True
                    gs_DBDir = ""
                    Exit Sub
                End If
                ' From here any runtime error in this Sub is skipped and execution goes on with
                ' the next statement, so a failing Dir or password read does not stop the method;
                ' the empty checks below depend on that.
                On Error Resume Next
                'open the file and get the passwords and db_files.

                gs_DBName = Dir(gs_DBDir).Trim
                If gs_DBName.Trim = "" Then
                    MsgBox("Unable to find the specified database file  " & gs_DBDir & "", MsgBoxStyle.Critical, "VelroVio  Assistant")
                    gi_askforDatafile = True
                    gs_DBDir = ""
                    Exit Sub
                Else
                    ' Everything from the first Chr(0) on is cut off so the name can be measured
                    ' and compared as plain text.
                    vi_RC2 = InStr(1, gs_DBName, Chr(0))
                    If vi_RC2 > 0 Then
                        gs_DBName = Left(gs_DBName, vi_RC2 - 1)
                    End If
                End If
                ' The folder is the full path minus the file name: "C:\Data\books.mdb" (17
                ' characters) with the name "books.mdb" (9) keeps the left 8 characters, giving
                ' "C:\Data\".
                gs_directory = Microsoft.VisualBasic.Left(gs_DBDir, gs_DBDir.Trim.Length - gs_DBName.Trim.Length)

                gs_TempDBDir = gs_DBDir
                ' gf_GetPwd takes its argument ByRef and writes a trimmed value back, so
                ' gs_TempDBDir may change before it goes into the connection string on the next
                ' line.
                gs_DBPwd = gf_GetPwd(gs_TempDBDir)
                ' The Jet database password is the decrypted value returned by gf_GetPwd.
                gs_ConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gs_TempDBDir & ";Jet OLEDB:Database Password=" & gs_DBPwd & ""

                gs_Provider = "Microsoft.Jet.OLEDB.4.0"
        End Select

        ' Third pass checks that the configured database is usable, with a different check for
        ' each provider.
        Select Case gs_DataProvider.ToUpper
            Case ("SQL")
                ' A True result stored in a Short becomes -1, which compares equal to True; any
                ' other value counts as failure.
                vi_rc = gf_CheckVersion4SQL(gs_InitialCatalog, gs_ConnectString, gs_DBPassword)
                If vi_rc = True Then
                    gb_fileOK = True
                Else
                    gb_fileOK = False
                    End
                End If
            Case Else
                ' CheckPassword runs on the file path before the version check opens the database
                ' with the connection string.
                CheckPassword(gs_DBDir)
                vi_rc = gf_checkversion2(gs_ConnectString)
                If vi_rc = True Then
                    gb_fileOK = True
                Else
                    gb_fileOK = False
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Reports whether security is on by reading the module 0 settings for SUPERVISOR. The flag is
    ''' the single character right after the first "|", and only "1" gives True. When the lookup
    ''' fails, supervisor defaults are written to the table and False is returned. Any exception is
    ''' shown to the user and also yields False.
    ''' </summary>
    Public Function isSecurityOn() As Boolean
        Dim vl_rc As Integer
        Dim vl_strResult As String
        Dim vl_ErrMsg As String
        Dim vl_firstBit As String
        Dim vl_securityvalue As String
        Dim vl_secValue As Char
        Dim strSec As String
        Dim retVal As Boolean

        Try
            retVal = False
            Dim moduleid As Integer
            Dim empid As String
            moduleid = 0
            empid = "SUPERVISOR"
            ' A return of 0 means the lookup ran, not that a row was stored:
            ' gf_getSecuritySettings substitutes defaults when none exist, so this branch also
            ' covers new users.
            vl_rc = gf_getSecuritySettings(moduleid, empid, vl_strResult, vl_ErrMsg)

            If vl_rc = 0 Then
                'Security exists for user
                Dim vl_pos As Integer
                vl_pos = vl_strResult.IndexOf("|")
                If vl_pos >= 0 Then
                    ' For the supervisor defaults "SUPERVISOR|0|1|1|..." the character after the
                    ' first "|" is "0", so security reads as off.
                    vl_securityvalue = vl_strResult.Substring(vl_pos + 1, 1)
                    ' The one-character string is converted to a number for this test: "1" gives
                    ' True and "0" gives False, while a non-digit raises an error that the Catch
                    ' turns into False.
                    If vl_securityvalue = 1 Then
                        retVal = True
                    Else
                        retVal = False
                    End If
                Else
                    retVal = False
                End If
            Else
                'New user... Setup Security based on default settings for the employee type.
                vl_ErrMsg = Space(255)

                ' Writing the defaults creates the row, so later lookups read a stored value
                ' instead of defaults.
                vl_strResult = gf_getDefaultSecuritySettings("SUPERVISOR", "S", 0)
                vl_rc = gf_setSecuritySettings(moduleid, empid, vl_strResult, vl_ErrMsg)
                If vl_rc = 0 Then
                    'No error
                    retVal = False
                Else
                    MessageBox.Show("Error Occurred! " & vl_ErrMsg, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    retVal = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
            retVal = False
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Creates or replaces the Settings row for one employee and module. It selects the row first,
    ''' then runs an update if a row was found or an insert if not. Returns 0 on success and 1 on
    ''' failure, with the message and stack trace in strErrMsg. It runs on the shared connection
    ''' gDeclartion.cnGlobal, which must already be open.
    ''' </summary>
    Public Function gf_setSecuritySettings(ByVal moduleID As Integer, _
                                             ByVal EmpId As String, _
                                             ByVal strSettings As String, _
                                             ByRef strErrMsg As String) As Integer
        Dim vl_drTimer As System.Data.OleDb.OleDbCommand
        Dim vl_drMessage As OleDbDataReader
        Dim vl_sSQL As String
        Dim vl_id As Integer

        '*****================================================
        '*****Program Flow
        '*****================================================
        vl_sSQL = "Select * from SecurityTable where ModuleID="
        ' The module number is an Integer and is written into the SQL text, while the employee id
        ' goes in as a parameter.
        vl_sSQL = vl_sSQL & moduleID & " and EmployeeId=?"
        'Responsible for setting security for the given Employee and Module

        Dim vl_sSQLInsert As String
        ' OleDb binds "?" markers by position, so the insert expects the employee id first and the
        ' settings second.
        vl_sSQLInsert = "Insert into SecurityTable(ModuleID,EmployeeID,Settings) values("
        vl_sSQLInsert = vl_sSQLInsert & moduleID & ","
        vl_sSQLInsert = vl_sSQLInsert & "?,"
        vl_sSQLInsert = vl_sSQLInsert & "?)"
        '*****================================================
        '*****UPDATE IO: Updating the security value in DB *
        '*****================================================
        Dim vl_sSQLUpdate As String
        ' In the update the order is reversed: settings first, employee id second.
        vl_sSQLUpdate = "Update SecurityTable set Settings="
        vl_sSQLUpdate = vl_sSQLUpdate & "? where EmployeeId="
        vl_sSQLUpdate = vl_sSQLUpdate & "? and ModuleID="
        vl_sSQLUpdate = vl_sSQLUpdate & moduleID & ""

        Try
            vl_drTimer = New System.Data.OleDb.OleDbCommand(vl_sSQL, gDeclartion.cnGlobal)
            ' If() passes an empty string when the employee id is Nothing, so the parameter always
            ' has a value.
            vl_drTimer.Parameters.AddWithValue("@EmployeeId", If(EmpId, ""))
            vl_drMessage = vl_drTimer.ExecuteReader

            If vl_drMessage.Read = True Then
                'Conduct update of security table 
                vl_drMessage.Close()
                vl_drTimer.CommandText = vl_sSQLUpdate
                vl_drTimer.Parameters.Clear()
                ' OleDb ignores parameter names; only this add order, matching the "?" order in
                ' the update text, decides which value goes where.
                vl_drTimer.Parameters.AddWithValue("@Settings", If(strSettings, ""))
                vl_drTimer.Parameters.AddWithValue("@EmployeeId", If(EmpId, ""))
                Try
                    vl_drTimer.ExecuteNonQuery()
                    vl_id = 0
                Catch ex As Exception
                    vl_id = 1
                    strErrMsg = ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf
                End Try
            Else
                'Conduct insert security table 
                vl_drMessage.Close()
                vl_drTimer.CommandText = vl_sSQLInsert
                vl_drTimer.Parameters.Clear()
                ' Here the employee id is added first, to match the column list of the insert.
                vl_drTimer.Parameters.AddWithValue("@EmployeeId", If(EmpId, ""))
                vl_drTimer.Parameters.AddWithValue("@Settings", If(strSettings, ""))
                Try
                    vl_drTimer.ExecuteNonQuery()
                    vl_id = 0
                Catch ex As Exception
                    vl_id = 1
                    strErrMsg = ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf
                End Try
            End If
            ' Because the command is set to Nothing here, the Dispose in Finally only runs when an
            ' exception left it set.
            vl_drTimer = Nothing
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf
            vl_id = 1
        Finally
            If Not vl_drMessage Is Nothing Then
                vl_drMessage.Close()
            End If
            If Not vl_drTimer Is Nothing Then
                vl_drTimer.Dispose()
            End If
        End Try
        gf_setSecuritySettings = vl_id
    End Function

    ''' <summary>
    ''' Reads the Settings text for one employee and module into strResult, falling back to built-in
    ''' defaults when no row exists. For module 0, and for every default, it also fills the shared
    ''' array gi_TESecurity with one flag per field and puts the text before the first "|" in
    ''' strFirstBit. It opens its own connection from gs_ConnectString, so gp_GetDBInfo must have
    ''' run first. The Open is outside the Try, so a connection failure reaches the caller as an
    ''' exception. Returns 0 on success, or 1 with strErrMsg on error.
    ''' </summary>
    Public Function gf_getSecuritySettings(ByVal moduleID As Integer, _
                                          ByVal EmpID As String, _
                                          ByRef strResult As String, _
                                          ByRef strErrMsg As String) As Integer
        Dim SQLCntAdminPWD As String
        Dim adoCommand As System.Data.OleDb.OleDbCommand

        'Responsible for getting the security settings for the selected user and module

        SQLCntAdminPWD = "SELECT Settings FROM SecurityTable WHERE ModuleID="
        SQLCntAdminPWD = SQLCntAdminPWD & moduleID & " AND EmployeeID=?;"

        Dim adoConn As OleDbConnection

        adoConn = New OleDbConnection
        adoConn.ConnectionString = gs_ConnectString
        adoConn.Open()
        Try
            adoCommand = New System.Data.OleDb.OleDbCommand(SQLCntAdminPWD, adoConn)
            adoCommand.Parameters.AddWithValue("@EmployeeID", If(EmpID, ""))
            ' ExecuteScalar gives Nothing when no row matches; the next line turns that into an
            ' empty string, which selects the defaults branch.
            strResult = adoCommand.ExecuteScalar
            If strResult Is Nothing Then strResult = ""
            Dim i As Short
            If strResult <> "" Then
                '*****================================================
                '*****EXE: security value found to be checked for user *
                '*****================================================
                If moduleID = 0 Then 'Future change module explorer impacts this functionality
                    ' A stored module 0 value with no "|" makes IndexOf return -1 and Substring
                    ' throw, which the Catch turns into a return of 1.
                    strFirstBit = strResult.Substring(0, strResult.IndexOf("|"))
                    Dim k As Integer
                    Dim strRR As String
                    Dim vl_strResult As String
                    Dim vl_security_2 As String
                    Dim vl_StrLen As Integer
                    ' Remove keeps the text from the first "|" on, so the flags sit at the odd
                    ' positions 1, 3, 5 and so on: "AB|1|0|1|" leaves "|1|0|1|", length 7, so
                    ' vl_StrLen is 6 and the loop reads positions 1, 3 and 5.
                    strRR = strResult.Remove(0, strResult.IndexOf("|"))
                    vl_strResult = strRR
                    vl_StrLen = Len(Trim(vl_strResult)) - 1
                    vl_security_2 = String.Empty
                    ' The array is first sized to the string length, larger than needed, and
                    ' shrunk after the loop once the flag count k is known.
                    ReDim gi_TESecurity(vl_StrLen)
                    For i = 1 To vl_StrLen Step 2
                        gi_TESecurity(k) = CByte("1")
                        ' The one-character string is converted to Byte; a non-digit raises an
                        ' error and the method returns 1 through the Catch.
                        gi_TESecurity(k) = vl_strResult.Substring(i, 1)
                        k = k + 1
                    Next
                    ' With three flags k ends at 3, so the array keeps indexes 0 to 3.
                    ReDim Preserve gi_TESecurity(k)
                    strFirstBit = DoDecrypt(strFirstBit)
                    ' The value handed back is the decrypted first part followed by the flags with
                    ' their leading "|", so callers find the flags after the first "|".
                    strResult = strFirstBit.Trim & vl_strResult.Trim
                End If
            Else
                'Default settings for Supervisor /new users / technical users.
                If EmpID.Trim.ToUpper = "SUPERVISOR" Then
                    strResult = gf_getDefaultSecuritySettings(EmpID, "S", moduleID)
                Else
                    strResult = gf_getDefaultSecuritySettings(EmpID, "H", moduleID)
                End If
                ' For modules other than 0 the defaults have no leading id, so the first flag
                ' lands in strFirstBit: "1|1|1|" for module 3 leaves "|1|1|", which gives two
                ' flags. A module or level with no default makes strResult Nothing, and IndexOf
                ' then fails into the Catch. Unlike the stored case, strFirstBit is not decrypted
                ' here.
                strFirstBit = strResult.Substring(0, strResult.IndexOf("|"))
                Dim k As Integer
                Dim strRR As String
                Dim vl_strResult As String
                Dim vl_security_2 As String
                Dim vl_StrLen As Integer
                strRR = strResult.Remove(0, strResult.IndexOf("|"))
                vl_strResult = strRR
                vl_StrLen = Len(Trim(vl_strResult)) - 1
                vl_security_2 = String.Empty
                ReDim gi_TESecurity(vl_StrLen)
                For i = 1 To vl_StrLen Step 2
                    gi_TESecurity(k) = CByte("1")
                    gi_TESecurity(k) = vl_strResult.Substring(i, 1)
                    k = k + 1
                Next
                ReDim Preserve gi_TESecurity(k)
            End If

            adoCommand = Nothing
            adoConn.Close()
            adoConn = Nothing
            ' 0 signals success even when defaults were used in place of a stored row.
            gf_getSecuritySettings = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf
            strResult = String.Empty
            gf_getSecuritySettings = 1
        Finally
            If Not adoCommand Is Nothing Then
                adoCommand = Nothing
            End If
            If Not adoConn Is Nothing Then adoConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the built-in settings string for a level and module: "S" for supervisors and "H" for
    ''' technical users, each covering modules 0 to 31. Module 0 starts with the employee id, and
    ''' its first flag decides whether security is on: "0" for "S" and "1" for "H". Levels "M" and
    ''' "L", any other level, and module numbers outside 0 to 31 reach no Return, so the function
    ''' returns Nothing.
    ''' </summary>
    Public Function gf_getDefaultSecuritySettings(ByVal empID As String, _
                                                  ByVal level As String, _
                                                  ByVal moduleID As Integer) As String
        Select Case level.Trim.ToUpper
            Case "S" 'Defaults for Supervisors
                Select Case moduleID
                    Case 0 '0.	Maintenance
                        'Cascade Security on Modules
                        Return empID & "|0|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 1 '1.	Time and Expense Module
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 2 '2.	Deposit 
                        Return "1|1|1|1|1|"
                    Case 3 '3.	Posting
                        Return "1|1|1|"
                    Case 4 '4.	Receivables 
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 5 '5.	Bank Reconciliation
                        Return "1|1|1|1|1|1|1|1|"
                    Case 6 '6.	Accounts Payable 
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 7 '7.	Contact Module
                        Return "1|1|"
                    Case 8 '8.	VelroVio Time Module 
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 9 '9.	Timesheet Module
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 10 '10.	History
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 11 '11.	Bill/Invoice 
                        Return "1|1|1|1|1|1|"
                    Case 12 '12.	Invoice   

                        Return "1|1|1|1|1|1|"
                    Case 13 '13.	Credit Memo  	
                        Return "1|1|1|1|1|1|1|1|1|"
                    Case 14 '14.	Statement  	
                        Return "1|1|1|1|1|1|1|"
                    Case 15 '15.	Cash Module   	
                        Return "1|1|"
                    Case 16 '16.	Analyzers 	
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 17 '17.	Companywide Setting 	
                        Return "1|1|1|1|"
                    Case 18 '18.	Employeer List	
                        Return "1|1|1|1|"
                    Case 19 '19	Time and Expense 	
                        Return "1|1|1|1|"
                    Case 20 '20.	Timesheet 	
                        Return "1|1|1|1|"
                    Case 21 '21.	Financial Charge Setting 	
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 22 '22.	Purchase Order Setting	
                        Return "1|1|1|1|"
                    Case 23 '23.	Cash Setting
                        Return "1|1|1|1|1|1|1|"
                    Case 24 '24.	Bank Reconciliation
                        Return "1|"
                    Case 25 '25.	Subscription 
                        Return "1|"
                    Case 26 '26.	Time Value Of Money 	
                        Return "1|1|"
                    Case 27 '27.	Time Data Entry for Timesheet Setup 
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 28 '28.	Lookup Setup  
                        Return "1|1|1|1|1"
                    Case 29 '29.	Sorting Setup 
                        Return "1|1|1|1|1|"
                    Case 30 '30.	Printing Setup
                        Return "1|1|"
                    Case 31 '31.	Tools Setup
                        Return "1|1|1|1|1|"
                End Select
            Case "H" 'Defaults for Technical user
                Select Case moduleID
                    Case 0 '0.	Maintenance
                        'Cascade Security on Modules
                        Return empID & "|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 1 '1.	Time and Expense Module
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 2 '2.	Deposit 
                        Return "1|1|1|1|1|"
                    Case 3 '3.	Posting
                        Return "1|1|1|"
                    Case 4 '4.	Receivables 
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 5 '5.	Bank Reconciliation
                        Return "1|1|1|1|1|1|1|1|"
                    Case 6 '6.	Accounts Payable 
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 7 '7.	Contact Module
                        Return "1|1|"
                    Case 8 '8.	VelroVio Time Module 
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|0|1|1|1|1|1|"
                    Case 9 '9.	Timesheet Module
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 10 '10.	History 
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|0|1|1|"
                    Case 11 '11.	Bill/Invoice 
                        Return "1|1|1|1|1|1|"
                    Case 12 '12.	Invoice   
                        Return "1|1|1|1|1|1|"
                    Case 13 '13.	Credit Memo  	
                        Return "1|1|1|1|1|1|1|1|1|"
                    Case 14 '14.	Statement  	
                        Return "1|1|1|1|1|1|1|"
                    Case 15 '15.	Cash Module   	
                        Return "1|1|"
                    Case 16 '16.	Analyzers 	
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 17 '17.	Companywide Setting 	
                        Return "1|1|1|1|"
                    Case 18 '18.	Employeer List	
                        Return "1|1|1|1|"
                    Case 19 '19	Time and Expense
                        Return "1|1|1|1|"
                    Case 20 '20.	Timesheet 	
                        Return "1|1|1|1|"
                    Case 21 '21.	Financial Charge Setting 	
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 22 '22.	Purchase Order Setting	
                        Return "1|1|1|1|"
                    Case 23 '23.	Cash Setting
                        Return "1|1|1|1|1|1|1|"
                    Case 24 '24.	Bank Reconciliation
                        Return "1|"
                    Case 25 '25.	Subscription 
                        Return "1|"
                    Case 26 '26.	Time Value Of Money 	
                        Return "1|1|"
                    Case 27 '27.	Time Data Entry for Timesheet Setup 
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 28 '28.	Lookup Setup  
                        Return "0|1|1|1|1"
                    Case 29 '29.	Sorting Setup 
                        Return "1|1|1|1|1| "
                    Case 30 '30.	Printing Setup
                        Return "1|1|"
                    Case 31 '31.	Tools Setup
                        Return "1|1|1|1|1|"
                End Select
            Case "M" 'Custom settings for future timesheet user
                Select Case moduleID

                End Select
            Case "L" 'Custom settings for future time and expense user
                Select Case moduleID

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Encrypts with gf_crypt, strips Chr(0), then decrypts the result and compares it with the
    ''' input. Because each encryption draws a new random seed, it tries up to 101 times and keeps
    ''' the first output that decrypts back to the input. If no attempt matches, the last attempt's
    ''' output is still returned. A Nothing input is treated as an empty string.
    ''' </summary>
    Public Function DoEncrypt(ByVal StringPassed As String) As String
        Dim vl_cAction As String
        Dim vl_cKey As String
        Dim vl_PwdArray As String
        Dim ByCount As Integer
        Dim vl_output As String
        Dim vl_temp_output As String

        Dim vl_Pwd_length As Integer

        vl_PwdArray = ""
        vl_temp_output = ""

        vl_Pwd_length = 0

        'Input PAssword in - "StringPassed"
        'If Password is not empty, you can proceed with encryption
        If StringPassed Is Nothing Then StringPassed = ""

        'No GOTO, so for loop introduced
        For ByCount = 0 To 100
            vl_cAction = "E"
            vl_cKey = "BRINOMEX"
            ' Hex writes a seed or byte below 16 as one digit, which breaks the two-digit reading
            ' during decryption; a new seed on the next pass may avoid it, hence the round-trip
            ' check.
            vl_output = gf_crypt(vl_cAction, vl_cKey, StringPassed)
            vl_output = vl_output.Replace(Chr(0), "")
            vl_cAction = "D"
            vl_cKey = "BRINOMEX"
            vl_temp_output = gf_crypt(vl_cAction, vl_cKey, vl_output)
            vl_temp_output = vl_temp_output.Replace(Chr(0), "")
            'Compare the input pwd with re-D*ED password

            If vl_temp_output = StringPassed Then
                'if equal then return the password
                DoEncrypt = vl_output
                Exit For
            End If
        Next
        Return vl_output
    End Function

    ''' <summary>
    ''' Decrypts with gf_crypt and strips Chr(0), then checks the result by encrypting and
    ''' decrypting it again, for up to 101 passes. Decryption has no random part, so the returned
    ''' text is always this first decryption of the input, whether or not a check passed; only the
    ''' re-encryption varies between passes.
    ''' </summary>
    Public Function DoDecrypt(ByVal StringPassed As String) As String
        Dim vl_cAction As String
        Dim vl_cKey As String
        Dim vl_PwdArray As String
        Dim ByCount As Integer
        Dim vl_output As String
        Dim vl_temp_output As String

        Dim vl_Pwd_length As Integer

        vl_PwdArray = ""
        vl_temp_output = ""


        vl_Pwd_length = 0

        'Input PAssword in - "StringPassed"
        If StringPassed Is Nothing Then StringPassed = ""

        For ByCount = 0 To 100
            vl_cAction = "D"
            vl_cKey = "BRINOMEX"
            vl_temp_output = gf_crypt(vl_cAction, vl_cKey, StringPassed)
            vl_temp_output = vl_temp_output.Replace(Chr(0), "")
            vl_cAction = "E"
            vl_cKey = "BRINOMEX"
            vl_output = gf_crypt(vl_cAction, vl_cKey, vl_temp_output)
            vl_output = vl_output.Replace(Chr(0), "")
            'Compare the input pwd with re-D*ED password
            If vl_temp_output = gf_crypt("D", "BRINOMEX", vl_output) Then
                'if equal then return the password
                DoDecrypt = vl_temp_output
                Exit For
            End If
        Next
        Return vl_temp_output
    End Function


    ''' <summary>
    ''' Reversible byte cipher over a hex string. Encryption writes a random seed in hex, then for
    ''' each character adds the previous output byte (the seed for the first character), reduces the
    ''' sum Mod 255, XORs it with the next key character, cycling through the key, and appends the
    ''' byte in hex. Decryption reads the seed, then two hex digits per character, and reverses each
    ''' step. An Action other than "E" or "D" returns an empty string.
    ''' </summary>
    Public Function gf_crypt(ByRef Action As String, ByRef Key As String, ByRef Src As String) As Object
        Dim TmpSrc As Short
        Dim TmpKey As Short
        Dim TmpChar As Short
        Dim SrcPos As Short
        Dim SrcAsc As Short
        Dim KeyPos As Short
        Dim Str As String

        Dim KeyLen As Short, i As Short

        gf_crypt = ""
        Str = ""
        KeyLen = Key.Length

        If Action = "E" Then
            ' Randomize reseeds from the clock so successive encryptions of the same text differ.
            Randomize()
            TmpSrc = Rnd() * 10000 Mod 255 + 1
            gf_crypt = Hex(TmpSrc)

            For SrcPos = 1 To Len(Src)
                ' With seed 16, written as "10", and a first character code of 65, (65 + 16) Mod
                ' 255 = 81, which is then XORed with the first key character code.
                SrcAsc = (Asc(Mid(Src, SrcPos, 1)) + TmpSrc) Mod 255
                ' KeyPos starts at 0, so the first pass uses key character 1; after the last key
                ' character it wraps back to 1, because Mid counts from 1.
                If KeyPos < KeyLen Then KeyPos = KeyPos + 1 Else KeyPos = 1

                TmpChar = SrcAsc Xor Asc(Mid(Key, KeyPos, 1))
                gf_crypt = gf_crypt & Hex(TmpChar)
                ' Each output byte becomes the offset for the next character, so changing one
                ' character changes every later byte.
                TmpSrc = TmpChar
            Next

        ElseIf Action = "D" Then
            ' The seed is read as exactly two hex digits, which is why a one-digit seed from Hex
            ' breaks decryption.
            TmpSrc = Val("&H" & Left(Src, 2))

            For SrcPos = 3 To Len(Src) Step 2
                TmpChar = Val("&H" & Trim(Mid(Src, SrcPos, 2)))
                If KeyPos < KeyLen Then KeyPos = KeyPos + 1 Else KeyPos = 1
                SrcAsc = TmpChar Xor Asc(Mid(Key, KeyPos, 1))
                ' Reverses the Mod 255 wrap: a code of 250 with offset 10 was stored as 260 Mod
                ' 255 = 5, and since 5 <= 10 this gives 255 + 5 - 10 = 250.
                If SrcAsc <= TmpSrc Then
                    SrcAsc = 255 + SrcAsc - TmpSrc
                Else
                    SrcAsc = SrcAsc - TmpSrc
                End If
                gf_crypt = gf_crypt & Chr(SrcAsc)

                ' The encrypted byte just read, not the decoded character, is the next offset,
                ' matching the encryption side.
                TmpSrc = TmpChar
            Next

        End If

    End Function

    ''' <summary>
    ''' Gets the Jet database password from a file named like the database with its last three
    ''' characters replaced by "PWD", so "C:\Data\books.mdb" gives "C:\Data\books.PWD". The file
    ''' holds the encrypted form, and the decrypted form is returned. If the file is missing or
    ''' empty, the registry value is used, or the user is asked; if decryption yields nothing,
    ''' "admin" is used. The encrypted value is then written back to the file and the registry.
    ''' </summary>
    Public Function gf_GetPwd(ByRef filename As String) As String

        Dim pwd As String
        Dim strFileName As String
        Dim objFile As StreamReader
        Dim strCont As String
        Dim objWrite As StreamWriter

        ' filename is ByRef, so the trimmed value also goes back to the caller.
        filename = MyTrim(filename)

        ' With On Error Resume Next a missing file does not stop the method; the error number is
        ' tested after the read.
        On Error Resume Next
        ' Only the last three characters are replaced, so a three-character extension is assumed.
        strFileName = Microsoft.VisualBasic.Left(filename, Len(filename) - 3) & "PWD"


        ' open file

        On Error Resume Next
        objFile = New StreamReader(strFileName, System.Text.Encoding.Default)
        strCont = objFile.ReadToEnd
        objFile.Close()


        ' VB error 53 is file not found and 91 is an object variable that was never set, as when
        ' the reader could not be created; an empty file is handled the same way.
        If Err.Number = 91 Or Err.Number = 53 Or strCont.Trim = "" Then

            ' or we've found a badly formed file, this should trigger the
            ' case statement in the GetPWD()

            ' Get PWD from Registry
            pwd = gf_GetRegSetting("AS100", "GENERAL", "PWD", "7695A853FE3C")

            ' if cant find pwd in registry, ask user for PWD

            If pwd = "" Then
                ' The user is prompted only when the registry gives an empty value; the typed
                ' password is encrypted so that the file and the registry hold the encrypted form.
                Dim frmDBPWd As New frmPwdinputDlg

                frmDBPWd.TopMost = True
                frmDBPWd.Text = "Invalid Password!"
                frmDBPWd.Label1.Text = "Please retype your database password:"
                frmDBPWd.ShowDialog()
                pwd = frmDBPWd.TextBox1.Text.Trim

                frmDBPWd.Dispose()
                pwd = DoEncrypt(pwd)

                If pwd = "" Then Exit Function

            End If

            ' Actually at this point we need to create our PWD file
            ' with new Pwd in the correct location (BQ100.ini dir)

            gf_GetPwd = DoDecrypt(pwd)


            ' False overwrites any existing file rather than appending, so the file holds just
            ' this one encrypted line.
            objWrite = New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.Default)
            objWrite.WriteLine(pwd)

            objWrite.Close()

            'Write PWd into Registry
            gf_SaveRegSetting("AS100", "GENERAL", "PWD", pwd)

            Exit Function

        End If

        'removing trailing spaces
        pwd = strCont.Trim

        'decrypt password to check it's OK.
        gf_GetPwd = DoDecrypt(pwd)

        ' An empty decryption means the file content was not usable, so the default "admin"
        ' replaces it in both the file and the registry.
        If gf_GetPwd.Trim = "" Then

            'pwd not found, fall back to the default password.
            gf_GetPwd = "admin"
            pwd = DoEncrypt(gf_GetPwd)
            objWrite = New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.Default)
            objWrite.WriteLine(pwd)
            objWrite.Close()
            gf_SaveRegSetting("AS100", "GENERAL", "PWD", pwd)
            Exit Function

        End If

        'Write PWd into Registry
        gf_SaveRegSetting("AS100", "GENERAL", "PWD", pwd)
        objWrite.Close()
    End Function


End Module
