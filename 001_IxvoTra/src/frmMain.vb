Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinSchedule

''' <summary>
''' The main window: the appointments brought in from Outlook, the options that the time entry
''' reads, and a link to each screen of the program.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only while the password dialog opened by the "Log on again" link is showing,
    ''' then reset to False once that dialog closes.
    ''' </summary>
    Public Applogin As Boolean
    Friend WithEvents UltraExplorerBar1 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents grdAppointments As New DataGridView
    Friend WithEvents cmbEmployee As New ComboBox
    Friend WithEvents lblTotHrs As New Label
    Friend WithEvents lblUser As New Label
    Friend WithEvents chkFlag1 As New CheckBox
    Friend WithEvents chkFlag2 As New CheckBox
    Friend WithEvents chkFlag3 As New CheckBox
    Friend WithEvents chkActTEDesc As New CheckBox
    Friend WithEvents chkEnableApp_Task1 As New CheckBox
    Friend WithEvents ChkEmpControl As New CheckBox
    Friend WithEvents rbAccess As New RadioButton
    Friend WithEvents rbsql As New RadioButton
    Friend WithEvents cmbDatabase As New ComboBox
    Friend WithEvents txtDataPath As New TextBox
    Friend WithEvents OptEmployee As New RadioButton
    Friend WithEvents OptClient As New RadioButton
    Friend WithEvents OptProject As New RadioButton
    Private ReadOnly appointments As New DataTable

    Public Sub New()
        MyBase.New()
        Text = "VelroVio Assistant 2009"
        ClientSize = New Size(860, 520)
        StartPosition = FormStartPosition.CenterScreen

        UltraExplorerBar1.Dock = DockStyle.Left
        UltraExplorerBar1.Width = 200
        UltraExplorerBar1.Padding = New Padding(6)
        ' Each pair is the link text and its tag; Link_Clicked picks its action from the tag, so a
        ' new tag needs a matching Case there.
        For Each item As String() In New String()() { _
                New String() {"Sync with Outlook", "Sync"}, New String() {"Employee/Vendor contact mapping", "Employee"}, _
                New String() {"Client contact mapping", "Client"}, New String() {"Project contact mapping", "Project"}, _
                New String() {"Log on again", "Login"}, New String() {"Check for updates", "Update"}, _
                New String() {"Licences and users", "Users"}}
            Dim link As New LinkLabel With {.Text = item(0), .Tag = item(1), .AutoSize = True, .Margin = New Padding(3, 6, 3, 6)}
            AddHandler link.LinkClicked, AddressOf Link_Clicked
            UltraExplorerBar1.Controls.Add(link)
        Next

        Dim options As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 72, .Padding = New Padding(4)}
        chkFlag1.Text = "Flag 1"
        chkFlag2.Text = "Flag 2"
        chkFlag3.Text = "Flag 3"
        chkActTEDesc.Text = "Subject as description"
        chkEnableApp_Task1.Text = "Allow adding recorded appointments"
        ChkEmpControl.Text = "All employees"
        ' Checked by default, so frmMain_Load fills the employee combo with every active employee
        ' instead of only the employees the user controls.
        ChkEmpControl.Checked = True
        rbAccess.Text = "Access"
        ' Access is the default; frmMain_Load checks rbsql when gs_DataProvider is "SQL", and
        ' because both buttons sit in the same panel, that unchecks this one.
        rbAccess.Checked = True
        rbsql.Text = "SQL Server"
        OptEmployee.Text = "Employee"
        OptClient.Text = "Client"
        OptProject.Text = "Project"
        txtDataPath.ReadOnly = True
        txtDataPath.Width = 300
        lblTotHrs.Text = "0.00"
        lblTotHrs.AutoSize = True
        For Each c As Control In New Control() {chkFlag1, chkFlag2, chkFlag3, chkActTEDesc, chkEnableApp_Task1, ChkEmpControl, rbAccess, rbsql, txtDataPath, New Label With {.Text = "Hours recorded:", .AutoSize = True}, lblTotHrs}
            ' Only check boxes and radio buttons size to their text; txtDataPath keeps its fixed
            ' width of 300.
            If TypeOf c Is CheckBox OrElse TypeOf c Is RadioButton Then c.AutoSize = True
            options.Controls.Add(c)
        Next

        Dim top As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
        cmbEmployee.DropDownStyle = ComboBoxStyle.DropDownList
        cmbEmployee.Width = 180
        lblUser.AutoSize = True
        lblUser.Margin = New Padding(3, 8, 3, 3)
        top.Controls.AddRange(New Control() {New Label With {.Text = "Employee:", .AutoSize = True, .Margin = New Padding(3, 8, 3, 3)}, cmbEmployee, lblUser})

        grdAppointments.Dock = DockStyle.Fill
        grdAppointments.ReadOnly = True
        grdAppointments.AllowUserToAddRows = False
        grdAppointments.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grdAppointments.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grdAppointments.RowHeadersVisible = False

        ' The fill grid is added first and the explorer bar last. Docking is laid out from the
        ' last-added control, so the bar takes the full left height, the two panels take the
        ' bottom and top of the rest, and the grid fills what remains.
        Controls.Add(grdAppointments)
        Controls.Add(top)
        Controls.Add(options)
        Controls.Add(UltraExplorerBar1)
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Isloaded_FrmMain = True
        If objBQInstrumentGlobal Is Nothing Then objBQInstrumentGlobal = New BQInstrument100.clsInstrument
        objBQInstrumentGlobal.StartUsageTrack(Name)
        ' Quarter-hour increments and a 365-day limit back and forward; cmdadd_Click applies both
        ' limits only when gi_TimeEntrySec(12) is 0.
        fdbl_TimeIncr = 0.25
        fi_TEDateLimit = 365
        fi_TEDateLimitForward = 365
        Dim zeroHour As New OleDbCommand("SELECT ParamValue FROM BQSTable WHERE ParamName = ?", cnGlobal)
        zeroHour.Parameters.AddWithValue("@ParamName", "FRMTIMECARD_ALLOW_ZEROHOUR_ENTRY")
        ' Appending "" turns a missing row (Nothing) into "", which Val reads as 0, so zero-hour
        ' entries are refused unless the stored value is non-zero, such as "1".
        AllowZeroHourTE = Val(zeroHour.ExecuteScalar() & "") <> 0
        rbsql.Checked = (gs_DataProvider = "SQL")
        txtDataPath.Text = gs_DBDir
        cmbDatabase.Text = gs_InitialCatalog
        ' An empty user ID becomes SUPERVISOR before the label and the security flags use it.
        If gs_UserID = "" Then gs_UserID = "SUPERVISOR"
        lblUser.Text = "User: " & gs_UserID & "   Company: " & gs_CoName
        gp_fillSecurityArrays()
        ' Unchecked lists only the employees the user controls; checked lists all active
        ' employees.
        If ChkEmpControl.CheckState = CheckState.Unchecked Then FillWithEmployeecontrol() Else FillCombos()
        ' An empty filter lists every appointment.
        gp_LoadAppointments("")
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If objBQInstrumentGlobal IsNot Nothing Then objBQInstrumentGlobal.EndUsageTrack(Name)
        ' LOGOFF is logged only when a user is known and the shared connection is still open.
        If gs_UserID <> "" AndAlso cnGlobal.State = ConnectionState.Open Then gf_UserLog(gs_UserID, "LOGOFF")
        Isloaded_FrmMain = False
    End Sub

    ''' <summary>The user's time-entry rights: the flags of the user's security settings.</summary>
    Public Sub gp_fillSecurityArrays()
        Dim result As String = ""
        Dim errMsg As String = ""
        ' The loop below takes its values from gi_TESecurity, not from result or errMsg.
        gf_getSecuritySettings(0, gs_UserID, result, errMsg)
        ' Every slot of gi_TimeEntrySec is rewritten. A missing or empty entry gives 0, and text
        ' is read with Val. For example, {"1","","3"} in a five-slot array gives {1,0,3,0,0}.
        ' cmdadd_Click reads slot 3 (may enter time), slot 12 (date limits apply when 0) and slot
        ' 19 (overtime).
        For i As Integer = 0 To UBound(gi_TimeEntrySec)
            If gi_TESecurity IsNot Nothing AndAlso i <= UBound(gi_TESecurity) AndAlso gi_TESecurity(i) <> "" Then
                gi_TimeEntrySec(i) = CByte(Val(gi_TESecurity(i)))
            Else
                gi_TimeEntrySec(i) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' After a log-on from this window the user is checked as at start: an ID other than SUPERVISOR
    ''' needs its WebUsers row for the product, and the user log must grant a seat. Refused, the
    ''' user logged on before stays, with this computer's BQUsers row.
    ''' </summary>
    Public Function verifyUser(ByVal action As String) As Boolean
        ' Without the password form there is no new ID to check, so the current user stays.
        If frm_PassApp Is Nothing Then Return False
        Dim newID As String = frm_PassApp.txtid.Text.Trim.ToUpper
        If Not frm_PassApp.fp_IsAssistantUser(newID) Then Return False
        Dim held As New DataTable
        ' The current user's rows for this product and computer are read before gf_UserLog runs,
        ' so they can be written back if the new log-on is refused.
        Dim da As New OleDbDataAdapter("SELECT * FROM BQUsers WHERE EmployeeID = ? AND Misc1 = ? AND Misc2 = ?", cnGlobal)
        da.SelectCommand.Parameters.AddWithValue("@EmployeeID", gs_UserID.ToUpper)
        da.SelectCommand.Parameters.AddWithValue("@Misc1", gs_ProdCode & "")
        da.SelectCommand.Parameters.AddWithValue("@Misc2", gf_CleanString(SYSGetComputerName()))
        da.Fill(held)
        ' A result of 0 refuses the new user. SetAdded makes da.Update insert each held row
        ' through the INSERT that OleDbCommandBuilder derives from the SELECT.
        If gf_UserLog(newID, "LOGON") = 0 Then
            For Each row As DataRow In held.Rows
                row.SetAdded()
            Next
            Dim builder As New OleDbCommandBuilder(da)
            da.Update(held)
            Return False
        End If
        ' Once accepted, both user globals take the new ID, and the rights are reloaded for it
        ' before the label changes.
        gs_UserID = newID
        gs_loggedUser = gs_UserID
        gp_fillSecurityArrays()
        lblUser.Text = "User: " & gs_UserID & "   Company: " & gs_CoName
        Return True
    End Function

    ''' <summary>Every active employee.</summary>
    Public Sub FillCombos()
        ' A null Status counts as active.
        FillEmployees("SELECT EmployeeID FROM Employee WHERE Status = 'Active' OR Status IS NULL ORDER BY EmployeeID", Nothing)
    End Sub

    ''' <summary>The employees that the logged-on user controls.</summary>
    Public Sub FillWithEmployeecontrol()
        ' Lists the ControlID of each EmployeeControl row whose EmployeeID is the logged-on user.
        FillEmployees("SELECT ControlID FROM EmployeeControl WHERE EmployeeID = ? ORDER BY ControlID", gs_UserID)
    End Sub

    Private Sub FillEmployees(ByVal sql As String, ByVal userID As String)
        cmbEmployee.Items.Clear()
        Dim cmd As New OleDbCommand(sql, cnGlobal)
        ' Nothing means the query has no placeholder, so no parameter is added.
        If userID IsNot Nothing Then cmd.Parameters.AddWithValue("@EmployeeID", userID)
        Dim reader As OleDbDataReader = cmd.ExecuteReader()
        While reader.Read()
            ' Only the first column is read; appending "" turns a null into an empty item.
            cmbEmployee.Items.Add(reader(0) & "")
        End While
        reader.Close()
        ' The user is preselected only when listed; otherwise the combo, just cleared, has no
        ' selection.
        If cmbEmployee.Items.Contains(gs_UserID) Then cmbEmployee.SelectedItem = gs_UserID
    End Sub

    ''' <summary>Lists the appointments of AssistantDB that fit the filter (a row filter, or "" for all).</summary>
    Public Shared Sub gp_LoadAppointments(ByVal filter As String)
        ' Shared, so it works through frm_MainApp and does nothing before that form exists.
        If frm_MainApp Is Nothing Then Return
        Dim table As New DataTable
        ' AssistantDB has its own connection, separate from cnGlobal. It is closed by Using before
        ' the grid binds to the filled table.
        Using conn As New OleDbConnection(AssistantDBConnString)
            conn.Open()
            Dim da As New OleDbDataAdapter("SELECT DataKey, Subject, Location, StartDate, EndDate, IsInBQ FROM Appointments ORDER BY StartDate", conn)
            da.Fill(table)
        End Using
        ' For example, "IsInBQ = False" would show only appointments not yet sent.
        table.DefaultView.RowFilter = filter
        frm_MainApp.grdAppointments.DataSource = table.DefaultView
        ' DataKey stays in the view while hidden, because the double-click reads it to find the
        ' Outlook item.
        frm_MainApp.grdAppointments.Columns("DataKey").Visible = False
        frm_MainApp.grdAppointments.Columns("IsInBQ").HeaderText = "Sent"
    End Sub

    ''' <summary>Opens the appointment of the row in the time-entry dialog.</summary>
    Private Sub grdAppointments_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdAppointments.CellDoubleClick
        ' Row index -1 is the header row.
        If e.RowIndex < 0 Then Return
        Dim row As DataRowView = CType(grdAppointments.Rows(e.RowIndex).DataBoundItem, DataRowView)
        Dim info As New UltraCalendarInfo
        Dim chosen As Appointment = Nothing
        ' The calendar info gets every row of the current view, and chosen is the appointment
        ' whose DataKey matches the clicked row.
        For Each v As DataRowView In CType(grdAppointments.DataSource, DataView)
            Dim appt As New Appointment(CDate(v("StartDate")), CDate(v("EndDate")))
            appt.Subject = v("Subject") & ""
            appt.Location = v("Location") & ""
            appt.DataKey = v("DataKey")
            info.Appointments.Add(appt)
            If v("DataKey") = row("DataKey") Then chosen = appt
        Next
        Dim ns As Outlook.NameSpace = CreateObject("Outlook.Application").GetNamespace("MAPI")
        ' DataKey is used as the Outlook EntryID. go_oLitem is shared, and the dialog later writes
        ' the sent flag back to this same item.
        go_oLitem = ns.GetItemFromID(row("DataKey"))
        chosen.Description = go_oLitem.Body
        chosen.AllDayEvent = go_oLitem.AllDayEvent
        ' For example, 9:00 to 10:30 gives 1.5 hours, formatted "1.50".
        gs_duration = Format((chosen.EndDateTime - chosen.StartDateTime).TotalHours, "0.00")
        ' False for a row already sent. cmdadd_Click then asks before adding it again, unless
        ' chkEnableApp_Task1 is checked.
        gb_AllowAddedAppt = Not CBool(row("IsInBQ"))
        Dim dialog As New frmappointmentdialog
        dialog.ShowDialog(chosen, info)
        ' Reloaded with no filter so the Sent column shows any change the dialog made.
        gp_LoadAppointments("")
    End Sub

    Private Sub Link_Clicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Select Case CStr(CType(sender, LinkLabel).Tag)
            Case "Sync"
                objSyncFrm = New frmSyncPrompt
                objSyncFrm.ShowDialog()
            Case "Employee", "Client", "Project"
                ' The tag names the mapping, and the three option buttons are set to match before
                ' the mapping dialog opens.
                gs_ContactFieldMap = CStr(CType(sender, LinkLabel).Tag)
                OptEmployee.Checked = (gs_ContactFieldMap = "Employee")
                OptClient.Checked = (gs_ContactFieldMap = "Client")
                OptProject.Checked = (gs_ContactFieldMap = "Project")
                frmContactMapping.DefInstance.ShowDialog()
            Case "Login"
                Applogin = True
                frm_PassApp = New frmPassword
                frm_PassApp.ShowDialog()
                Applogin = False
            Case "Update"
                ' A stored "1" uses the saved update folder; anything else leaves the folder
                ' empty.
                If gf_GetRegSetting("AS100", "GENERAL", "chkAutoUpdateLoc", "0") = "1" Then
                    gs_AutoUpdateFolder = gf_GetRegSetting("AS100", "GENERAL", "UPDATE_FOLDER", "")
                Else
                    gs_AutoUpdateFolder = ""
                End If
                gp_GetUpdates()
            Case "Users"
                ' The console checks each product's key through the shared licence values; the program keeps its own.
                Dim prodCode As String = gs_ProdCode, prodName As String = gs_ProdName, prodFlavor As String = gs_ProdFlavor, paidUsers As Integer = gvi_NumOfPaidUsers
                Dim console As New frmUserManagment
                console.DisplayDialog(gs_ConnectString, "09", gs_Provider, "AS", gsHelpFilePath)
                gs_ProdCode = prodCode : gs_ProdName = prodName : gs_ProdFlavor = prodFlavor : gvi_NumOfPaidUsers = paidUsers
        End Select
    End Sub
End Class
