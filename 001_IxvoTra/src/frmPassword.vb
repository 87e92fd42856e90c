' Log-on dialog that checks a user ID and password and records the result in shared globals and
' the registry. Its behaviour depends on whether gDeclartion.frm_MainApp is set. At start-up, with
' no main window, OK runs fp_Login; on success it builds a temporary frmMain to load security
' arrays and fill the combos. When the main window asks for a re-login (Applogin True), OK
' verifies the user and closes instead, and Cancel just closes. Load restores the remember flag
' and last ID from the registry keys that OK writes.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Windows.Forms.DialogResult
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class frmPassword
	Inherits System.Windows.Forms.Form

#Region "Upgrade Support "
	''' <summary>
	''' Cached form instance that DefInstance creates again when it is Nothing or disposed.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmPassword
	''' <summary>
	''' True only while the DefInstance getter is constructing a new form.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Setting this to Nothing makes the next Get build a fresh form.
	''' </summary>
	Public Shared Property DefInstance() As frmPassword
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmPassword()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmPassword)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
    ''' <summary>
    ''' In re-login mode Cancel only closes the dialog and the application keeps running. Otherwise
    ''' it sets gi_PassswordCancel to -1, saves the remember choice under this form's Name, closes
    ''' the global connection and ends the whole process.
    ''' </summary>
    Private Sub cmdcancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdcancel.Click

        If Not gDeclartion.frm_MainApp Is Nothing Then
            If gDeclartion.frm_MainApp.Applogin = True Then
                Me.Close()
                Exit Sub
            End If

        End If
		gDeclartion.gi_PassswordCancel = -1
        If chkremember.CheckState = CheckState.Checked Then
			' The saved ID is trimmed and upper-cased; an unchecked box stores an empty ID and
			' "0".
			BQUserManagment100.DeclareRegistry.gf_SaveRegSetting("AS100", Me.Name, "LastUserID", txtid.Text.Trim.ToUpper)
			BQUserManagment100.DeclareRegistry.gf_SaveRegSetting("AS100", Me.Name, "chkRemember", "1")
		Else
			BQUserManagment100.DeclareRegistry.gf_SaveRegSetting("AS100", Me.Name, "LastUserID", "")
			BQUserManagment100.DeclareRegistry.gf_SaveRegSetting("AS100", Me.Name, "chkRemember", "0")
		End If

		' Must run before End, because End stops the process at once and nothing after it
		' executes.
		If gDeclartion.cnGlobal.State = ConnectionState.Open Then
			Call GlobalModule.gp_cnGlobal(False)
		End If

        Me.Close()
        End
    End Sub
	
	''' <summary>
	''' Handles both log-on modes; both modes then reach the LoginSucess block at the end.
	''' </summary>
	Private Sub cmdok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdok.Click
Dim loginval As Boolean
Dim tempMain As frmMain
        ' If frm_MainApp exists but Applogin is False, neither branch runs and control goes
        ' straight to the LoginSucess check.
        If Not gDeclartion.frm_MainApp Is Nothing Then
            If gDeclartion.frm_MainApp.Applogin = True Then
                If txtid.Text.Trim = "" Then
                    MessageBox.Show("Invalid User ID.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' With security off, any ID that is not empty is accepted without a password
                ' check.
                If GlobalModule.isSecurityOn() Then
                    loginval = GlobalModule.checkLogin(Me.txtid.Text.Trim, Me.txtpw.Text.Trim)
                Else
                    loginval = True
                End If
                If loginval = False Then
                    txtid.Focus()
                    Exit Sub
                End If

                If Not gDeclartion.frm_MainApp.verifyUser("Login") Then Exit Sub
                ' Clearing this ends re-login mode, so a later Cancel takes the end-process path
                ' instead of just closing.
                gDeclartion.frm_MainApp.Applogin = False
                If chkremember.CheckState = CheckState.Checked Then
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "UserID", txtid.Text)
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "UserPWD", GlobalModule.DoEncrypt(Trim(txtpw.Text)))
                Else
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "chkRemPwd", chkremember.CheckState)
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "UserID", "")
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "UserPWD", "")
                End If
                ' Runs after both branches, so the current CheckState is always the last value
                ' stored for chkRemPwd.
                DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "chkRemPwd", chkremember.CheckState)
                Me.Close()
            End If
        Else
            Call fp_Login()
        End If
        ' Only fp_Login sets LoginSucess, so on the re-login path this keeps the value left by the
        ' start-up log-on.
        If gDeclartion.LoginSucess Then
            tempMain = New frmMain
            ' Close does not stop this method, so the global user IDs and the combo filling below
            ' still run.
            Me.Visible = False
            Me.Close()
            gDeclartion.gs_loggedUser = txtid.Text.Trim()
            gDeclartion.gs_UserID = txtid.Text.Trim()
            ' tempMain is a temporary frmMain, read for its security arrays and employee-control
            ' checkbox, then disposed.
            tempMain.gp_fillSecurityArrays()
            ' The checkbox is read from the freshly built tempMain, while both fill calls go
            ' through frmMain by its type name.
            If tempMain.ChkEmpControl.CheckState = CheckState.Unchecked Then
                frmMain.FillWithEmployeecontrol()
            Else
                frmMain.FillCombos()
            End If
            tempMain.Dispose()
        Else
            gDeclartion.gs_loggedUser = ""
        End If
    End Sub
	
	
	Private Sub txtid_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtid.Enter
		txtid.SelectionStart = 0
		txtid.SelectionLength = Len(txtid.Text)
	End Sub
	
	Private Sub txtpw_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtpw.Enter
		txtpw.SelectionStart = 0
		txtpw.SelectionLength = Len(txtpw.Text)
	End Sub
	
    ''' <summary>
    ''' Whether the ID may use the Assistant; the user is told when not. Log-on at start and log-on
    ''' again from the main window both check here.
    ''' </summary>
    Friend Function fp_IsAssistantUser(ByVal userID As String) As Boolean
        Dim ln_cntRow As Integer
        Dim sSQL As String
        ' The ID SUPERVISOR, in any letter case, skips the database check and is always allowed.
        If userID.ToUpper <> "SUPERVISOR" Then
            ' OleDb binds the ? placeholders by position, so the parameters must be added in the
            ' order EmployeeID, then Misc1; their names are ignored.
            sSQL = "SELECT count(*) " & _
            "FROM WebUsers where EmployeeID=? " & _
            "And Misc1= ?"
            Dim cmd_count As OleDbCommand = _
           New OleDbCommand(sSQL, gDeclartion.cnGlobal)
            cmd_count.Parameters.AddWithValue("@EmployeeID", userID)
            cmd_count.Parameters.AddWithValue("@Misc1", TimeLockRegLic.gs_ProdCode)
            ' Option Strict Off converts the scalar count implicitly; any count above zero passes.
            ln_cntRow = cmd_count.ExecuteScalar()
            If ln_cntRow = 0 Then
                ' The message begins with the first custom employee label.
                MessageBox.Show(gDeclartion.gs_Employee_CusLabels(0) & " not marked as  VelroVio Assistant user. Login denied.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Start-up log-on steps, in order: non-empty ID, assistant membership, credentials, registry
    ''' remember data, then the LOGON user-log entry. LoginSucess is reset first, so every early
    ''' exit leaves it False. It becomes True only after gf_UserLog returns a nonzero value.
    ''' </summary>
    Private Sub fp_Login()
        gDeclartion.LoginSucess = False


        Dim lb_success As Integer
        Dim lb_login As Boolean
        Try
            ' This compares the untrimmed text, so an ID of only spaces passes here and reaches
            ' fp_IsAssistantUser as an empty string.
            If txtid.Text = "" Then
                MessageBox.Show("Invalid UserID", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If Not fp_IsAssistantUser(txtid.Text.Trim) Then Exit Sub

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            If GlobalModule.isSecurityOn() Then
                lb_login = GlobalModule.checkLogin(Me.txtid.Text.Trim, Me.txtpw.Text.Trim)
            Else
                lb_login = True
            End If
            If lb_login = True Then
                ' Set before the user log is written, and not reset if gf_UserLog later fails.
                gDeclartion.gb_frmAppLogin = True
                gDeclartion.gs_UserID = txtid.Text.Trim


                If chkremember.CheckState = CheckState.Checked Then
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "UserID", txtid.Text)
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "UserPWD", GlobalModule.DoEncrypt(Trim(txtpw.Text)))
                Else
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "UserID", "")
                    DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "UserPWD", "")
                End If
                DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "chkRemPwd", CStr(chkremember.CheckState))

                System.Windows.Forms.Cursor.Current = Cursors.Default
                lb_success = GlobalModule.gf_UserLog(gDeclartion.gs_UserID, "LOGON")
                ' A zero result clears the user ID and password globals. The method then returns
                ' early, so it skips the tempDb values and the LastUID write.
                If lb_success = 0 Then
                    gDeclartion.gs_UserID = ""
                    gDeclartion.gs_Password = ""
                    txtid.Focus()
                    Exit Sub
                End If
                DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "tempDbuid", txtid.Text)
                DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "tempDbPwd", GlobalModule.DoEncrypt(txtpw.Text))
                gDeclartion.LoginSucess = True
             Else
                System.Windows.Forms.Cursor.Current = Cursors.Default

                txtid.Focus()
            End If
            ' Written after both accepted and rejected credentials, but not after the early exits
            ' above or after an exception.
            DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "LastUID", txtid.Text)
            Exit Sub
        Catch exp As Exception
            ' Only this exact message text is shown as a connection error. Any other exception,
            ' including one from the query in fp_IsAssistantUser, shows its own message.
            If exp.Message = "[DBNETLIB][ConnectionWrite (send()).]General network error. Check your network documentation." Then
                MessageBox.Show("Connection Error", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(exp.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Finally
            lb_login = Nothing
            lb_success = Nothing
        End Try
    End Sub
	
	
	''' <summary>
	''' Raised whichever handler closed the form.
	''' </summary>
	Private Sub frmPassword_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		gDeclartion.gi_password_unload = True
	End Sub
	
	Private Sub frmPassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Any failing statement in Load is skipped and execution continues with the next one.
		On Error Resume Next
        If Not gDeclartion.frm_MainApp Is Nothing Then

            If gDeclartion.frm_MainApp.rbsql.Checked = True Then
                Label1.Text = vbTab & gDeclartion.frm_MainApp.cmbDatabase.Text
            ElseIf gDeclartion.frm_MainApp.rbAccess.Checked = True Then
                Dim dataPath As String = gDeclartion.frm_MainApp.txtDataPath.Text
                ' Long paths keep their first 17 characters, then "..", then everything from the
                ' last slash. A 60-character path whose last "\" is at index 48 shows 17 + 2 + 12
                ' = 31 characters. A long path with no slash makes Substring(-1) fail, so Label1
                ' keeps its previous text.
                If dataPath.Length > 50 Then
                    Label1.Text = dataPath.Substring(0, 17) & ".." & dataPath.Substring(dataPath.LastIndexOfAny("\/".ToCharArray))
                ElseIf dataPath <> "" Then
                    Label1.Text = dataPath
                End If
            End If

        Else
            ' The same shortening applies when there is no main window; shorter values, including
            ' empty ones, are shown unchanged.
            If gDeclartion.gs_DBDir.Length > 50 Then
                Label1.Text = gDeclartion.gs_DBDir.Substring(0, 17) & ".." & gDeclartion.gs_DBDir.Substring(gDeclartion.gs_DBDir.LastIndexOfAny("\/".ToCharArray))
            Else
                Label1.Text = gDeclartion.gs_DBDir

            End If
        End If
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

		txtid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		txtpw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

		' Option Strict Off converts the stored registry value to a CheckState implicitly.
		chkremember.CheckState = DeclareRegistry.gf_GetfromReg("software\BRINOMEX\AS100", "chkRemPwd")



		If chkremember.CheckState = CheckState.Checked Then
			' Only the ID is restored, so the password box always starts empty.
			txtid.Text = DeclareRegistry.gf_GetfromReg("software\BRINOMEX\AS100", "UserID")
		End If


        ' Centres the form on the primary screen; the division gives a Double that is converted
        ' implicitly.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2

        Me.Text = "VelroVio Assistant Login" & " (" & gDeclartion.gs_Version & " )"


		' Shown here so the Focus calls below can take effect; Activated applies the same focus
		' rule each time the window is activated again.
		Me.Show()
		If txtid.Text = "" Then
			txtid.Focus()
		Else
			txtpw.Focus()
		End If
		System.Windows.Forms.Cursor.Current = Cursors.Default
	End Sub
	
	
	Private Sub frmPassword_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		If txtid.Text = "" Then
			txtid.Focus()
		Else
			txtpw.Focus()
		End If
	End Sub
	
    ''' <summary>
    ''' Return becomes a Tab keystroke and is marked handled; any other key passes through
    ''' unchanged.
    ''' </summary>
    Private Sub txtid_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtid.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            KeyAscii = 0
            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
        KeyAscii = 0
    End Sub
	
	''' <summary>
	''' Same Return-to-Tab handling as txtid_KeyPress.
	''' </summary>
	Private Sub txtpw_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtpw.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			KeyAscii = 0
			System.Windows.Forms.SendKeys.Send("{TAB}")
		End If
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		KeyAscii = 0
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdhelp.Click
		GlobalModule.gp_ShowHelp(6, Me)
	End Sub
End Class
