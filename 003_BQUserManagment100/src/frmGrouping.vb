' Maintains named groups and their members for one kind of record at a time, picked by
' gs_GroupingType: employees, vendors (kept in the employee tables), clients, projects, activities
' or expenses. The constructor turns that type into table and column names, loads the list of
' groups into dsGen and binds two five-column grids. Choosing a group ID in cmbGroupID runs
' fp_GetInfo and fp_GetDetails, which fill the Included grid from the detail table and the
' Available grid with the items outside that group. Add, Add All, Remove and Remove All write
' detail rows through short-lived adapters and then edit the two grid tables in memory instead of
' reloading them. Renaming, deleting, printing, help and the new-group dialog are reached from the
' toolbar and the popup menu.
Imports System.Runtime.InteropServices
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Public Class frmGrouping

    ''' <summary>
    ''' Shared flag that is set True only at the end of a successful fp_FormLoad and cleared again
    ''' in the Closed handler, so it stays False when loading fails.
    ''' </summary>
    Public Shared IsLoaded As Boolean

    ''' <summary>
    ''' Holds the table "GenTable", the list of groups (ID, name, LastUpdated). It feeds cmbGroupID,
    ''' the ID checks in the combo handlers, the in-memory updates after save and delete, and
    ''' frmGroupNew.
    ''' </summary>
    Private dsGen As New DataSet

    ''' <summary>
    ''' Shared adapter slot. fp_setDataControl creates it for the group list, and each membership
    ''' edit disposes the current one and puts in its own adapter for the detail table.
    ''' </summary>
    Private dAdapter As OleDb.OleDbDataAdapter

    Private cmdBldr As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' Back the two grids with the columns Col1 to Col5. Col1 always holds the item key, and the
    ''' search box and row-activation handlers look it up by that name.
    ''' </summary>
    Private dTableGrouped As New DataTable
    Private dTableUnGrouped As New DataTable

    ''' <summary>
    ''' ID of the group now shown in the grids. The combo handlers compare against it so that
    ''' picking the same group again does not reload, and cmdDelete clears it when no group is left.
    ''' </summary>
    Public fs_LastID As String

    ''' <summary>
    ''' Both SQL strings are built in fp_GetDetails. fs_ungroupedSQL is used again as-is by
    ''' cmdAddAll, so a group has to be loaded before Add All can work.
    ''' </summary>
    Private fs_groupedSQL As String

    Private fs_ungroupedSQL As String
    Private fi_cmdCancel As Integer

    ''' <summary>
    ''' The names below are filled in by fp_SetFieldNames from gs_GroupingType: the detail
    ''' (membership) table, the item table, the item key, the group key, the five item columns shown
    ''' in the grids, the group table and its name column, and the GUID key of a detail row.
    ''' </summary>
    Private fs_DetailTable As String

    Private fs_Table As String

    Private fs_ID As String

    Private fs_GID As String

    Private fs_field1 As String

    Private fs_field2 As String

    Private fs_field3 As String

    Private fs_field4 As String

    Private fs_field5 As String

    Private fs_GrpTbl As String
    Private fs_Desc As String
    Private fs_guidID As String
    ''' <summary>
    ''' Permission flags that fp_ControlsEnableDisable("E") copies onto the buttons and toolbar
    ''' tools; inside this class they start True and are never changed.
    ''' </summary>
    Private fbAdd As Boolean = True
    Private fbAddAll As Boolean = True
    Private fbRemove As Boolean = True
    Private fbRemoveAll As Boolean = True
    Private fbDelete As Boolean = True
    Private fbUpdate As Boolean = True
    ''' <summary>
    ''' Set by typing in txtGroupName and cleared when another group is picked; the Closed handler
    ''' reads it to offer a save.
    ''' </summary>
    Private fb_GrpNameChanged As Boolean = False
    ''' <summary>
    ''' Makes sure the empty-list check in frmGrouping_Activated runs on the first activation only.
    ''' </summary>
    Private fb_LoadFirstTime As Boolean = True

    ''' <summary>
    ''' Help settings the caller assigns after construction. cmdHelp uses the path and map ID,
    ''' cmdNew passes them on to the new-group dialog, and gs_GroupProductcode decides how help
    ''' opens and whether lblHow is shown.
    ''' </summary>
    Public gsGroupHelpFilePath As String
    Public sGroupHelpMapID As Integer
    Public gs_NewGroupHelpMapID As Integer
    Public gs_GroupProductcode As String

    Private Shared m_vb6FormDefInstance As frmGrouping
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' All loading happens here, inside the constructor, through fp_FormLoad. That is earlier than
    ''' the Load event, so gs_GroupingType must already be set when the form is created.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Cursor.Current = Cursors.WaitCursor
        InitializeComponent()
        fp_FormLoad()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lazily created single instance. It is rebuilt whenever it is Nothing or has been disposed,
    ''' and the Closed handler sets it to Nothing so the next access builds a fresh form.
    ''' </summary>
    Public Shared Property DefInstance() As frmGrouping
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmGrouping()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmGrouping)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Restores the saved window bounds, builds the grid tables, reads the grouping type into table
    ''' and column names, loads the group list and grid preferences, and leaves the edit controls
    ''' off until a group is picked. The steps depend on each other's order, as the notes below
    ''' explain.
    ''' </summary>
    Private Sub fp_FormLoad()

        On Error GoTo Err_Handler

        frmGrouping.IsLoaded = False

        ' A saved State of "2" is what the Closed handler writes for a maximized window. Any other
        ' value restores the saved bounds, using 654 by 550 at 0,0 when nothing has been stored
        ' yet.
        If gf_GetRegSetting("BQ100", Me.Name, "State", "0") <> "2" Then
            Me.SetBounds(CInt(gf_GetRegSetting("BQ100", Me.Name, "Left", "0")), _
                         CInt(gf_GetRegSetting("BQ100", Me.Name, "Top", "0")), _
                         CInt(gf_GetRegSetting("BQ100", Me.Name, "Width", "654")), _
                         CInt(gf_GetRegSetting("BQ100", Me.Name, "Height", "550")))
            System.Windows.Forms.Application.DoEvents()
        Else
            Me.WindowState = Windows.Forms.FormWindowState.Maximized
        End If

        Cursor.Current = Cursors.WaitCursor
        'Connect to the database if it hasn't already been done
        gp_cnGlobal(True)
        ' The grid tables get their columns before the DataSource is set, so that Bands(0) has
        ' five columns when fp_FormatGrids later sets their captions by index.
        dTableGrouped.Columns.Add("Col1")
        dTableGrouped.Columns.Add("Col2")
        dTableGrouped.Columns.Add("Col3")
        dTableGrouped.Columns.Add("Col4")
        dTableGrouped.Columns.Add("Col5")
        gridGrouped.DataSource = dTableGrouped

        dTableUnGrouped.Columns.Add("Col1")
        dTableUnGrouped.Columns.Add("Col2")
        dTableUnGrouped.Columns.Add("Col3")
        dTableUnGrouped.Columns.Add("Col4")
        dTableUnGrouped.Columns.Add("Col5")
        gridUnGrouped.DataSource = dTableUnGrouped

        ' Has to come before fp_setDataControl, which reads fs_GrpTbl to choose the select list.
        fp_SetFieldNames()

        fp_setDataControl()
        GetRegistrySettings.gp_GetPreferences("frmGrouping", gridUnGrouped, 5, False, False)
        GetRegistrySettings.gp_GetPreferences("frmGrouping", gridGrouped, 5, False, False)

        ' Needs the schema that fp_setDataControl loads through FillSchema; without it the name
        ' column would report no length limit.
        txtGroupName.MaxLength = dsGen.Tables("GenTable").Columns.Item(fs_Desc).MaxLength

        ' Nothing can be added, removed, saved or deleted until a group is loaded; fp_GetInfo
        ' switches these controls back on.
        fp_ControlsEnableDisable("D")

        ' The registry value comes back as a string and is converted to Boolean when it is
        ' assigned to Checked; the default False is used on first run.
        CType(TB.Tools("kAutoFit"), StateButtonTool).Checked = gf_GetRegSetting("BQ100", Me.Name, "kAutoFit", False)
        fs_LastID = ""

        frmGrouping.IsLoaded = True
        Me.BringToFront()

        Exit Sub

' Any failure above leaves IsLoaded False and passes the error to the shared handler instead of
' throwing out of the constructor.
Err_Handler:
        Cursor.Current = Cursors.Default
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_form_load")

    End Sub

    ''' <summary>
    ''' Turns gs_GroupingType into the table and column names that every query in this form builds
    ''' from. A value not listed leaves all of them Nothing, so fp_setDataControl then fails on
    ''' fs_GrpTbl and fp_FormLoad's handler reports the error.
    ''' </summary>
    Private Sub fp_SetFieldNames()

        Select Case gs_GroupingType
            Case "EMPLOYEE"
                fs_guidID = "EGDetailID"
                fs_DetailTable = "EmployeeGroupDetail"
                fs_Table = "Employee"
                fs_GrpTbl = "EmployeeGroup"
                fs_ID = "EmployeeID"
                fs_field1 = "EmployeeID"
                fs_field2 = "EmpLName"
                fs_field3 = "EmpFName"
                fs_field4 = "EmpMI"
                fs_field5 = "EmpTitle"
                fs_GID = "EGID"
                fs_Desc = "EGName"
                lblHow.Tag = "225"
            ' Vendors use the same employee tables and columns as employees. The two are told
            ' apart only by IsVendorGroup in fp_setDataControl and by Employee.IsSub in
            ' fp_GetDetails.
            Case "VENDOR"
                fs_guidID = "EGDetailID"
                fs_DetailTable = "EmployeeGroupDetail"
                fs_Table = "Employee"
                fs_GrpTbl = "EmployeeGroup"
                fs_ID = "EmployeeID"
                fs_field1 = "EmployeeID"
                fs_field2 = "EmpLName"
                fs_field3 = "EmpFName"
                fs_field4 = "EmpMI"
                fs_field5 = "EmpTitle"
                fs_GID = "EGID"
                fs_Desc = "EGName"
                lblHow.Tag = "225"
            Case "CLIENT"
                fs_guidID = "CGDetailID"
                fs_DetailTable = "ClientGroupDetail"
                fs_Table = "Client"
                fs_GrpTbl = "ClientGroup"
                fs_ID = "ClientID"
                fs_field1 = "ClientID"
                fs_field2 = "ClientCompany"
                fs_field3 = "ClientLName"
                fs_field4 = "ClientFName"
                fs_field5 = "ClientMI"
                fs_GID = "CGID"
                fs_Desc = "CGName"
                lblHow.Tag = "227"
            Case "PROJECT"
                fs_guidID = "PGDetailID"
                fs_DetailTable = "ProjectGroupDetail"
                fs_Table = "Project"
                fs_GrpTbl = "ProjectGroup"
                fs_ID = "ProjectID"
                fs_field1 = "ProjectID"
                fs_field2 = "ProjectCode"
                fs_field3 = "ProjectPhase"
                fs_field4 = "ProjectName"
                fs_field5 = "ClientID"
                fs_GID = "PGID"
                fs_Desc = "PGName"
                lblHow.Tag = "228"
            ' Activities have one descriptive column, so it fills slots 2 to 5 and fp_FormatGrids
            ' hides the three repeats.
            Case "ACTIVITY"
                fs_guidID = "AGDetailID"
                fs_DetailTable = "ActivityGroupDetail"
                fs_Table = "Activity"
                fs_GrpTbl = "ActivityGroup"
                fs_ID = "ActivityID"
                fs_field1 = "ActivityID"
                fs_field2 = "ActivityDescription"
                fs_field3 = "ActivityDescription"
                fs_field4 = "ActivityDescription"
                fs_field5 = "ActivityDescription"
                fs_GID = "AGID"
                fs_Desc = "AGDesc"
                lblHow.Tag = "229"
            ' The description fills both slot 4 and slot 5, and fp_FormatGrids hides the fifth
            ' grid column for expenses.
            Case "EXPENSE"
                fs_guidID = "XGDetailID"
                fs_DetailTable = "ExpenseGroupDetail"
                fs_Table = "Expense"
                fs_GrpTbl = "ExpenseGroup"
                fs_ID = "ExpID"
                fs_field1 = "ExpID"
                fs_field2 = "ExpCode"
                fs_field3 = "ExpSub"
                fs_field4 = "ExpDescription"
                fs_field5 = "ExpDescription"
                fs_GID = "XGID"
                fs_Desc = "XGName"
                lblHow.Tag = "230"
        End Select

    End Sub

    ''' <summary>
    ''' Loads the group list of the current type into dsGen "GenTable" and binds it to cmbGroupID.
    ''' The select list is always ID, name and LastUpdated, so column 0 is the ID and column 1 the
    ''' name, which cmdUpdate_Click relies on when it writes Item(1).
    ''' </summary>
    Private Sub fp_setDataControl()

        Dim ls_SQL As String
        Dim ls_fields As String = ""

        Select Case fs_GrpTbl.ToUpper
            Case "EMPLOYEEGROUP"
                ls_fields = " EGID, EGName, LastUpdated "
            Case "CLIENTGROUP"
                ls_fields = " CGID, CGName, LastUpdated "
            Case "PROJECTGROUP"
                ls_fields = " PGID, PGName, LastUpdated "
            Case "ACTIVITYGROUP"
                ls_fields = " AGID, AGDesc, LastUpdated "
            Case "EXPENSEGROUP"
                ls_fields = " XGID, XGName, LastUpdated "
        End Select

        ' Employee and vendor groups sit in the same table. Vendor groups have IsVendorGroup = -1
        ' (true), and employee groups are the rows where it is NULL or 0.
        Select Case gs_GroupingType
            Case "VENDOR"
                ls_SQL = "SELECT " & ls_fields & " FROM " & fs_GrpTbl & " WHERE (IsVendorGroup= -1);"
            Case "EMPLOYEE"
                ls_SQL = "SELECT " & ls_fields & " FROM " & fs_GrpTbl & " WHERE (IsVendorGroup IS NULL OR IsVendorGroup= 0);"
            Case Else
                ls_SQL = "SELECT " & ls_fields & " FROM " & fs_GrpTbl
        End Select

        dAdapter = New OleDb.OleDbDataAdapter(ls_SQL, cnGlobal)

        ' Fill loads the rows first, and FillSchema then adds column details such as MaxLength to
        ' the same table, which fp_FormLoad reads for txtGroupName.
        dAdapter.Fill(dsGen, "GenTable")

        dAdapter.FillSchema(dsGen, SchemaType.Source, "GenTable")
        dAdapter.MissingSchemaAction = MissingSchemaAction.Add

        cmbGroupID.DataSource = dsGen.Tables("GenTable")

        cmbGroupID.DisplayLayout.Bands(0).Columns(0).Header.Caption = "ID"
        cmbGroupID.DisplayLayout.Bands(0).Columns(1).Header.Caption = "Name"

        System.Windows.Forms.Application.DoEvents()

        ' Runs after both grids are bound, so each band already has the five columns whose
        ' captions are set by index.
        fp_FormatGrids(gs_GroupingType)

    End Sub

    ''' <summary>
    ''' Sets column captions on both grids by position, following the column order fp_SetFieldNames
    ''' chose for each type, and hides the slots that repeat a column. The argument is trimmed and
    ''' upper-cased before matching.
    ''' </summary>
    Private Sub fp_FormatGrids(ByVal GroupingType As String)

        Select Case Trim(UCase(GroupingType))

            Case "EMPLOYEE"
                With gridUnGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Last Name"
                    .Columns(2).Header.Caption = "First Name"
                    .Columns(3).Header.Caption = "MI"
                    .Columns(4).Header.Caption = "Title"
                End With
                With gridGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Last Name"
                    .Columns(2).Header.Caption = "First Name"
                    .Columns(3).Header.Caption = "MI"
                    .Columns(4).Header.Caption = "Title"
                End With

            Case "CLIENT"

                With gridUnGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Company"
                    .Columns(2).Header.Caption = "Last Name"
                    .Columns(3).Header.Caption = "First Name"
                    .Columns(4).Header.Caption = "MI"
                End With
                With gridGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Company"
                    .Columns(2).Header.Caption = "Last Name"
                    .Columns(3).Header.Caption = "First Name"
                    .Columns(4).Header.Caption = "MI"
                End With

            Case "PROJECT"

                With gridUnGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Code"
                    .Columns(2).Header.Caption = "Phase"
                    .Columns(3).Header.Caption = "Name"
                    .Columns(4).Header.Caption = "Client ID"
                End With
                With gridGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Code"
                    .Columns(2).Header.Caption = "Phase"
                    .Columns(3).Header.Caption = "Name"
                    .Columns(4).Header.Caption = "Client ID"
                End With

            Case "ACTIVITY"

                With gridUnGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Description"
                    .Columns(2).Hidden = True
                    .Columns(3).Hidden = True
                    .Columns(4).Hidden = True
                End With

                With gridGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Description"
                    .Columns(2).Hidden = True
                    .Columns(3).Hidden = True
                    .Columns(4).Hidden = True
                End With

            Case "EXPENSE"
                With gridUnGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Code"
                    .Columns(2).Header.Caption = "Sub"
                    .Columns(3).Header.Caption = "Description"
                    .Columns(4).Hidden = True
                End With

                With gridGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Code"
                    .Columns(2).Header.Caption = "Sub"
                    .Columns(3).Header.Caption = "Description"
                    .Columns(4).Hidden = True
                End With

            Case "VENDOR"
                With gridUnGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "Vendor ID"
                    .Columns(1).Header.Caption = "Last Name"
                    .Columns(2).Header.Caption = "First Name"
                    .Columns(3).Header.Caption = "MI"
                    .Columns(4).Header.Caption = "Title"
                End With
                With gridGrouped.DisplayLayout.Bands(0)
                    .Columns(0).Header.Caption = "Vendor ID"
                    .Columns(1).Header.Caption = "Last Name"
                    .Columns(2).Header.Caption = "First Name"
                    .Columns(3).Header.Caption = "MI"
                    .Columns(4).Header.Caption = "Title"
                End With
        End Select
    End Sub

    ''' <summary>
    ''' "E" sets each control from its permission flag and "D" turns all of them off; any other
    ''' argument leaves the controls as they are.
    ''' </summary>
    Private Sub fp_ControlsEnableDisable(ByVal EnableDisable As String)

        Select Case EnableDisable
            Case "E"
                cmdAdd.Enabled = fbAdd
                cmdAddAll.Enabled = fbAddAll
                cmdRemove.Enabled = fbRemove
                cmdRemoveAll.Enabled = fbRemoveAll
                TB.Tools("kSave").SharedProps.Enabled = fbUpdate
                TB.Tools("kDelete").SharedProps.Enabled = fbDelete
            Case "D"
                cmdAdd.Enabled = False
                cmdAddAll.Enabled = False
                cmdRemove.Enabled = False
                cmdRemoveAll.Enabled = False
                TB.Tools("kSave").SharedProps.Enabled = False
                TB.Tools("kDelete").SharedProps.Enabled = False
        End Select

    End Sub


    ''' <summary>
    ''' Loads the group picked in cmbGroupID: copies its name from the selected combo row into
    ''' txtGroupName, refills both grids through fp_GetDetails and switches the edit controls on.
    ''' </summary>
    Public Sub fp_GetInfo()

        Cursor.Current = Cursors.WaitCursor

        Dim ls_IdColumn As String
        Dim ls_NameColumn As String

        Select Case gs_GroupingType
            Case "EMPLOYEE", "VENDOR"
                ls_IdColumn = "EGID"
                ls_NameColumn = "EGName"
            Case "CLIENT"
                ls_IdColumn = "CGID"
                ls_NameColumn = "CGName"
            Case "PROJECT"
                ls_IdColumn = "PGID"
                ls_NameColumn = "PGName"
            Case "ACTIVITY"
                ls_IdColumn = "AGID"
                ls_NameColumn = "AGDesc"
            Case "EXPENSE"
                ls_IdColumn = "XGID"
                ls_NameColumn = "XGName"
        End Select


        ' With no selected row (for example, an ID typed in but not chosen from the list), the
        ' name box keeps its old text while the grids still reload for the typed ID.
        If Not cmbGroupID.SelectedRow Is Nothing Then
            txtGroupName.Text = cmbGroupID.SelectedRow.Cells(ls_NameColumn).Text & ""
        End If

        fp_GetDetails()
        fp_ControlsEnableDisable("E")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills dTableGrouped with the items that belong to the group in cmbGroupID and
    ''' dTableUnGrouped with the items that do not. Both SQL strings are kept in fields so that
    ''' cmdAddAll can run the second one again.
    ''' </summary>
    Private Sub fp_GetDetails()
        On Error GoTo Err_Handler2
        Dim ls_temp As String
        Dim lrs_DisplayRecordset As OleDb.OleDbDataReader
        Dim lcmdCommand As OleDb.OleDbCommand
        Dim lrow As DataRow
        gp_cnGlobal(True)

        ' Built for CLIENT with ID G1, this reads: SELECT ClientGroupDetail.CGID, Client.* FROM
        ' Client LEFT JOIN ClientGroupDetail ON Client.ClientID = ClientGroupDetail.ClientID WHERE
        ' (((ClientGroupDetail.CGID) = ?)) ORDER BY Client.ClientID. The WHERE test on the detail
        ' column drops clients with no matching detail row, so only members come back.
        fs_groupedSQL = "SELECT " & fs_DetailTable & "." & fs_GID & ", " & fs_Table & ".*"
        fs_groupedSQL = fs_groupedSQL & " FROM " & fs_Table & " LEFT JOIN " & fs_DetailTable
        fs_groupedSQL = fs_groupedSQL & " ON " & fs_Table & "." & fs_ID & " = " & fs_DetailTable & "." & fs_ID
        fs_groupedSQL = fs_groupedSQL & " WHERE (((" & fs_DetailTable & "." & fs_GID & ") = ?))"
        fs_groupedSQL = fs_groupedSQL & " ORDER BY " & fs_Table & "." & fs_ID & ";"

        lcmdCommand = New OleDb.OleDbCommand(fs_groupedSQL, cnGlobal)
        ' OleDb fills ? markers by position, so this one parameter is bound to the marker in
        ' whichever text the command holds; it stays in the collection and also serves the second
        ' query below.
        lcmdCommand.Parameters.AddWithValue("?", cmbGroupID.Text.Trim)
        lrs_DisplayRecordset = lcmdCommand.ExecuteReader

        dTableGrouped.Clear()

        While lrs_DisplayRecordset.Read
            lrow = dTableGrouped.NewRow()
            ' The item key goes into slot 0 by fs_ID, which for every grouping type is the same
            ' column as fs_field1.
            lrow(0) = lrs_DisplayRecordset.Item(fs_ID)

            lrow(1) = lrs_DisplayRecordset.Item(fs_field2)

            lrow(2) = lrs_DisplayRecordset.Item(fs_field3)

            lrow(3) = lrs_DisplayRecordset.Item(fs_field4)

            lrow(4) = lrs_DisplayRecordset.Item(fs_field5)

            dTableGrouped.Rows.Add(lrow)

        End While

        ' The first reader must be closed before the same command runs again with the ungrouped
        ' text.
        lrs_DisplayRecordset.Close()
        lrs_DisplayRecordset = Nothing
        dTableUnGrouped.Clear()

        ' Selects the items whose key does not appear among the group's detail rows; the
        ' subquery's ? takes the same group ID parameter as before.
        fs_ungroupedSQL = "SELECT " & fs_Table & ".*"
        fs_ungroupedSQL = fs_ungroupedSQL & " FROM " & fs_Table
        fs_ungroupedSQL = fs_ungroupedSQL & " WHERE " & fs_Table & "." & fs_ID & " NOT IN"
        fs_ungroupedSQL = fs_ungroupedSQL & "(SELECT " & fs_Table & "." & fs_ID
        fs_ungroupedSQL = fs_ungroupedSQL & " FROM " & fs_Table & " INNER JOIN " & fs_DetailTable
        fs_ungroupedSQL = fs_ungroupedSQL & " ON " & fs_Table & "." & fs_ID & "= " & fs_DetailTable & "." & fs_ID
        fs_ungroupedSQL = fs_ungroupedSQL & " WHERE (((" & fs_DetailTable & "." & fs_GID & ")=?)))"

        ' The IsSub filter is appended after the closing parenthesis of the NOT IN, so it narrows
        ' the outer item list: plain employees for EMPLOYEE and subs for VENDOR. Other types get
        ' no filter and no trailing semicolon.
        Select Case gs_GroupingType.Trim

            Case "EMPLOYEE"
                If gs_GroupingType = "EMPLOYEE" Then
                    fs_ungroupedSQL = fs_ungroupedSQL & " AND (Employee.IsSub = 0);"
                Else
                    fs_ungroupedSQL = fs_ungroupedSQL & ";"
                End If

            Case "VENDOR"
                If gs_GroupingType = "VENDOR" Then
                    fs_ungroupedSQL = fs_ungroupedSQL & " AND (Employee.IsSub = -1);"
                Else
                    fs_ungroupedSQL = fs_ungroupedSQL & ";"
                End If

        End Select

        lcmdCommand.CommandText = fs_ungroupedSQL
        lrs_DisplayRecordset = lcmdCommand.ExecuteReader

        While lrs_DisplayRecordset.Read

            lrow = dTableUnGrouped.NewRow()

            lrow(0) = lrs_DisplayRecordset.Item(fs_ID)

            lrow(1) = lrs_DisplayRecordset.Item(fs_field2)

            lrow(2) = lrs_DisplayRecordset.Item(fs_field3)

            lrow(3) = lrs_DisplayRecordset.Item(fs_field4)

            lrow(4) = lrs_DisplayRecordset.Item(fs_field5)

            dTableUnGrouped.Rows.Add(lrow)

        End While
        lrow = Nothing
        lrs_DisplayRecordset.Close()
        lcmdCommand.Dispose()

        Exit Sub

' Errors here are shown in a message box instead of going to gp_ErrHandler; Resume clears the
' error before the message is shown.
Err_Handler2:
        If Not lcmdCommand Is Nothing Then lcmdCommand.Dispose()
        ls_temp = "An unknown Error occurred in ff_GetDetails." & vbLf
        ls_temp = ls_temp & " Please contact software vendor.  Error Num: " & Err.Number & ""
        ls_temp = ls_temp & " " & vbLf & ErrorToString(Err.Number)
        Resume Err_Handler_Exit

Err_Handler_Exit:
        MessageBox.Show(ls_temp, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

    ''' <summary>
    ''' Loads the group chosen from the drop-down list. The ID is upper-cased and cleaned, checked
    ''' against the loaded group list, and the grids are reloaded only when it differs from
    ''' fs_LastID.
    ''' </summary>
    Private Sub cmbGroupID_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGroupID.AfterCloseUp

        On Error GoTo Err_Handler

        Dim lr_Rows() As DataRow

        ' Writing the cleaned text back means the ID compared, shown and sent to the database
        ' below is the upper-cased, cleaned form.
        cmbGroupID.Text = gf_CleanString(cmbGroupID.Text.ToUpper.Trim)

        ' Picking the group that is already loaded does nothing, so the grids and any unsaved name
        ' edits are kept.
        If cmbGroupID.Text = "" Or (fs_LastID = Trim(cmbGroupID.Text) And fs_LastID <> "") Then
            Exit Sub
        End If
        ' A new group is being loaded, so a pending name edit from the previous group is dropped
        ' without a prompt.
        fb_GrpNameChanged = False
        ' The filter wraps the ID in single quotes; cmbGroupID_KeyPress blocks typing a quote,
        ' which keeps this expression valid.
        lr_Rows = dsGen.Tables("GenTable").Select(fs_GID & "='" & cmbGroupID.Text.Trim & "'")

        If lr_Rows.Length < 1 Then
            MessageBox.Show("You have entered an invalid Group ID.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbGroupID.Text = ""
            cmbGroupID.Focus()
            lr_Rows = Nothing
            Exit Sub
        End If

        If (cmbGroupID.Text.Trim = "") Or (fs_LastID = cmbGroupID.Text) Then
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        Windows.Forms.Application.DoEvents()

        fp_GetInfo()
        Cursor.Current = Cursors.Default
        Windows.Forms.Application.DoEvents()

        ' Recorded only after a successful load, so a failed load lets the same ID be tried again.
        fs_LastID = Trim(cmbGroupID.Text)

        Exit Sub
Err_Handler:
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmbGroupID_Click")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Moves the rows selected in the Available grid into the current group. It inserts one detail
    ''' row per item, with a new GUID key, through an adapter and command builder, adds matching
    ''' rows to the Included grid table, and then removes the selected rows from the Available grid.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        On Error GoTo Err_Handler
        Dim newrow As DataRow
        Dim lrow As DataRow
        Dim ldt_new As DataTable
        Dim ls_code As String
        Dim i As Integer
        Dim li_count As Integer

        If cmbGroupID.Text.Trim = "" Then
            Exit Sub
        End If
        li_count = gridUnGrouped.Selected.Rows.Count
        If li_count = 0 Then
            MessageBox.Show(" Select at least one row from the Items Available table ", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        gp_cnGlobal(True)

        Dim ls_SQL As String

        ' The 1=2 condition returns no rows but gives the adapter the detail table's schema, so
        ' the command builder can generate the INSERT that Update uses for the rows added below.
        ls_SQL = "SELECT * From " & fs_DetailTable & " WHERE 1=2;"
        ldt_new = New DataTable

        dAdapter.Dispose()
        dAdapter = New OleDb.OleDbDataAdapter(ls_SQL, cnGlobal)
        cmdBldr = New OleDb.OleDbCommandBuilder(dAdapter)
        dAdapter.Fill(ldt_new)

        For i = 0 To li_count - 1

            ' Reads straight from the selected grid rows. This loop must finish before
            ' DeleteSelectedRows below, because that call removes the very rows read here.
            With gridUnGrouped.Selected.Rows.Item(i)

                ls_code = .Cells(0).Text.Trim()

                lrow = dTableGrouped.NewRow()
                lrow.Item(0) = .Cells(0).Text.Trim
                lrow.Item(1) = .Cells(1).Text.Trim
                lrow.Item(2) = .Cells(2).Text.Trim
                lrow.Item(3) = .Cells(3).Text.Trim
                lrow.Item(4) = .Cells(4).Text.Trim
                dTableGrouped.Rows.Add(lrow)

            End With

            newrow = ldt_new.NewRow
            ' Each membership row gets its own GUID key; the group ID is the trimmed combo text
            ' and the item key is the trimmed cell text from column 0.
            newrow.Item(fs_guidID) = Guid.NewGuid
            newrow.Item(fs_GID) = cmbGroupID.Text.Trim
            newrow.Item(fs_ID) = ls_code.Trim
            ldt_new.Rows.Add(newrow)
        Next

        ' All selected items go to the database in one Update call, which runs the generated
        ' INSERT once for each added row.
        dAdapter.Update(ldt_new)

        lrow = Nothing
        newrow = Nothing

        gridUnGrouped.DeleteSelectedRows()

        ldt_new.Dispose()
        dAdapter.Dispose()
        cmdBldr.Dispose()

        Cursor.Current = Cursors.Default
        Exit Sub

Err_Handler:
        If Not ldt_new Is Nothing Then ldt_new.Dispose()
        If Not cmdBldr Is Nothing Then cmdBldr.Dispose()
        If Not dAdapter Is Nothing Then dAdapter.Dispose()
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmdAdd_Click")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Both handlers turn off the grid's confirmation prompt, so the DeleteSelectedRows calls in
    ''' cmdAdd and cmdRemove run without asking the user.
    ''' </summary>
    Private Sub gridUnGrouped_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles gridUnGrouped.BeforeRowsDeleted
        e.DisplayPromptMsg = False

    End Sub
    Private Sub gridGrouped_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles gridGrouped.BeforeRowsDeleted
        e.DisplayPromptMsg = False
    End Sub


    ''' <summary>
    ''' Moves every item still outside the group into it. It runs fs_ungroupedSQL again (built by
    ''' the last fp_GetDetails), adds each result to the Included table and as a detail row to
    ''' insert, then empties the Available table.
    ''' </summary>
    Private Sub cmdAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddAll.Click
        On Error GoTo Err_Handler
        Dim lrs_DisplayRecordset As OleDb.OleDbDataReader
        Dim newrow As DataRow
        Dim lrow As DataRow
        Dim lcmdCommand As OleDb.OleDbCommand
        Dim ldt_new As DataTable
        Dim ls_SQL As String

        If cmbGroupID.Text.Trim = "" Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        gp_cnGlobal(True)
        ls_SQL = "SELECT * FROM " & fs_DetailTable & " WHERE 1=2;"

        ldt_new = New DataTable()

        dAdapter.Dispose()
        dAdapter = New OleDb.OleDbDataAdapter(ls_SQL, cnGlobal)
        cmdBldr = New OleDb.OleDbCommandBuilder(dAdapter)
        dAdapter.Fill(ldt_new)
        lcmdCommand = New OleDb.OleDbCommand(fs_ungroupedSQL, cnGlobal)
        lcmdCommand.Parameters.AddWithValue("?", cmbGroupID.Text.Trim)

        ' CloseConnection closes the shared connection when this reader is closed. The following
        ' Update still works because a data adapter opens a closed connection for the call and
        ' closes it afterwards.
        lrs_DisplayRecordset = lcmdCommand.ExecuteReader(CommandBehavior.CloseConnection)

        While lrs_DisplayRecordset.Read()

            lrow = dTableGrouped.NewRow()
            ' Appending "" turns DBNull values into empty strings for the grid.
            lrow.Item(0) = lrs_DisplayRecordset.Item(fs_field1) & ""
            lrow.Item(1) = lrs_DisplayRecordset.Item(fs_field2) & ""
            lrow.Item(2) = lrs_DisplayRecordset.Item(fs_field3) & ""
            lrow.Item(3) = lrs_DisplayRecordset.Item(fs_field4) & ""
            lrow.Item(4) = lrs_DisplayRecordset.Item(fs_field5) & ""
            dTableGrouped.Rows.Add(lrow)

            newrow = ldt_new.NewRow
            newrow.Item(fs_guidID) = Guid.NewGuid
            newrow.Item(fs_GID) = cmbGroupID.Text.Trim
            ' Handled as text: the key is converted to String and trimmed before it is stored in
            ' the detail row.
            newrow.Item(fs_ID) = CStr(lrs_DisplayRecordset.Item(fs_ID)).Trim
            ldt_new.Rows.Add(newrow)

        End While

        lrs_DisplayRecordset.Close()
        lrs_DisplayRecordset = Nothing

        dAdapter.Update(ldt_new)
        lrow = Nothing
        newrow = Nothing
        ' Clearing is enough, since every row the query returned has just been added to the group.
        dTableUnGrouped.Clear()
        ldt_new.Dispose()
        dAdapter.Dispose()
        cmdBldr.Dispose()
        Cursor.Current = Cursors.Default

        Exit Sub
Err_Handler:
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmdAddAll_Click")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Takes the rows selected in the Included grid out of the group. It loads the group's detail
    ''' rows, marks the ones that match the selected keys as deleted, and saves them in one Update,
    ''' which runs the command builder's DELETE for each row. The "ALL" group cannot be edited this
    ''' way.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        On Error GoTo Err_Handler
        Dim ldt_new As DataTable
        Dim lr_Deleted() As DataRow
        Dim lrow As DataRow
        Dim ls_code As String
        Dim i As Integer
        Dim li_count As Integer

        If Trim(cmbGroupID.Text) = "" Or cmbGroupID.Text.Trim.ToUpper = "ALL" Then
            Exit Sub
        End If

        If cmbGroupID.Text.Trim = "" Then
            Exit Sub
        End If

        li_count = gridGrouped.Selected.Rows.Count

        If li_count = 0 Then
            MessageBox.Show(" Select at least one row from the Items Included table ", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Dim ls_sql As String

        gp_cnGlobal(True)

        ' Unlike cmdAdd, this loads the group's real detail rows, because the command builder can
        ' only delete rows that were read from the table.
        ls_sql = "SELECT * FROM " & fs_DetailTable & " WHERE " & fs_GID
        ls_sql = ls_sql & "=?;"
        ldt_new = New DataTable
        dAdapter.Dispose()
        dAdapter = New OleDb.OleDbDataAdapter(ls_sql, cnGlobal)
        dAdapter.SelectCommand.Parameters.AddWithValue("?", cmbGroupID.Text.Trim)

        cmdBldr = New OleDb.OleDbCommandBuilder(dAdapter)
        dAdapter.Fill(ldt_new)
        For i = 0 To li_count - 1

            With gridGrouped.Selected.Rows.Item(i)

                ls_code = .Cells(0).Text.Trim

                lrow = dTableUnGrouped.NewRow()
                lrow.Item(0) = .Cells(0).Text.Trim
                lrow.Item(1) = .Cells(1).Text.Trim
                lrow.Item(2) = .Cells(2).Text.Trim
                lrow.Item(3) = .Cells(3).Text.Trim
                lrow.Item(4) = .Cells(4).Text.Trim
                dTableUnGrouped.Rows.Add(lrow)


            End With

            ' fs_field1 is the item key column for every grouping type, so this finds the detail
            ' row of the selected item. With no match, index 0 raises an error and control reaches
            ' Err_Handler before Update, so the database keeps all of its rows.
            lr_Deleted = ldt_new.Select(fs_field1 & "='" & ls_code.Trim & "'")
            lr_Deleted(0).Delete()
            lr_Deleted = Nothing

        Next
        dAdapter.Update(ldt_new)
        lrow = Nothing
        gridGrouped.DeleteSelectedRows()

        ldt_new.Dispose()
        dAdapter.Dispose()
        cmdBldr.Dispose()

        Cursor.Current = Cursors.Default
        Exit Sub

Err_Handler:
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmdRemove_Click")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Deletes every detail row of the current group with one parameterized DELETE, then reloads
    ''' both grids from the database instead of moving rows in memory.
    ''' </summary>
    Private Sub cmdRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveAll.Click
        On Error GoTo Err_Handler
        Dim lcmdCommand As OleDb.OleDbCommand
        Dim ls_SQL As String

        If Trim(cmbGroupID.Text) = "" Or cmbGroupID.Text.Trim.ToUpper = "ALL" Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        gp_cnGlobal(True)
        ls_SQL = "DELETE FROM " & fs_DetailTable

        ls_SQL = ls_SQL & " WHERE " & fs_DetailTable & "." & fs_GID
        ls_SQL = ls_SQL & "= ?;"
        lcmdCommand = New OleDb.OleDbCommand(ls_SQL, cnGlobal)
        lcmdCommand.Parameters.AddWithValue("?", cmbGroupID.Text.Trim)
        lcmdCommand.ExecuteNonQuery()

        fp_GetDetails()
        lcmdCommand.Dispose()
        Cursor.Current = Cursors.Default
        Exit Sub

Err_Handler:
        If Not lcmdCommand Is Nothing Then lcmdCommand.Dispose()
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmdRemoveAll_Click")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Saves the group name. An empty box writes NULL; otherwise the cleaned text is saved. The
    ''' in-memory group list is then updated so that the combo shows the new name.
    ''' </summary>
    Private Sub cmdUpdate_Click()
        On Error GoTo Err_Handler
        Dim ls_SQL As String
        Dim lcmdCommand As OleDb.OleDbCommand
        Dim ls_code As String
        Dim lr_updated() As DataRow

        If cmbGroupID.Text.Trim = "" Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        gp_cnGlobal(True)
        ' The command is built in pieces because the number of parameters depends on whether the
        ' name is empty.
        lcmdCommand = New OleDb.OleDbCommand()
        ls_SQL = "UPDATE " & fs_GrpTbl
        If txtGroupName.Text.Trim = "" Then
            ls_SQL = ls_SQL & " SET " & fs_Desc & "=NULL "
        Else
            ' OleDb binds ? markers in the order the parameters were added, so the name parameter
            ' has to be added before the ID parameter, matching SET before WHERE. With an empty
            ' name only the ID parameter is added.
            ls_SQL = ls_SQL & " SET " & fs_Desc & "= ? "
            lcmdCommand.Parameters.AddWithValue("?", gf_CleanString(txtGroupName.Text.Trim))
        End If
        ls_SQL = ls_SQL & "WHERE " & fs_GID & " = ?;"
        lcmdCommand.Parameters.AddWithValue("?", gf_CleanString(cmbGroupID.Text.Trim))
        lcmdCommand.CommandText = ls_SQL
        lcmdCommand.Connection = cnGlobal
        lcmdCommand.ExecuteNonQuery()
        lcmdCommand.Dispose()

        ls_code = cmbGroupID.Text.Trim
        lr_updated = dsGen.Tables("GenTable").Select(fs_GID & "='" & ls_code & "'")
        If lr_updated.Length > 0 Then
            ' Item(1) is the name column, because fp_setDataControl selects ID, name, LastUpdated
            ' in that order. The in-memory copy stores the text untrimmed and uncleaned.
            lr_updated(0).Item(1) = txtGroupName.Text
        End If
        lr_updated = Nothing
        MessageBox.Show("Data saved successfully", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Cursor.Current = Cursors.Default
        Exit Sub

Err_Handler:
        If Not lcmdCommand Is Nothing Then lcmdCommand.Dispose()
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmdUpdate_Click")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Deletes the current group after a confirmation that defaults to No, removes it from the
    ''' in-memory list, and then loads the first remaining group or clears the form when none is
    ''' left.
    ''' </summary>
    Private Sub cmdDelete_Click()

        On Error GoTo Err_Handler
        Dim lcmdCommand As OleDb.OleDbCommand
        Dim lr_DeletedRecord() As DataRow
        Dim ls_SQL As String
        Dim li_Response As Integer
        ' The comparison is exact, with no trimming or case change; the combo handlers upper-case
        ' the ID, so a selected "all" reaches this check as "ALL".
        If (cmbGroupID.Text = "ALL") Then
            MessageBox.Show("This is the default group, cannot be deleted.", "Group Delete Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        li_Response = MessageBox.Show("Are you sure you want to delete the selected group?", _
                                               "Group Delete Confirmation", _
                                               MessageBoxButtons.YesNo, _
                                               MessageBoxIcon.Question, _
                                               MessageBoxDefaultButton.Button2)
        If li_Response <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        gp_cnGlobal(True)

        ' This statement removes only the row in fs_GrpTbl; this method sends no command to
        ' fs_DetailTable.
        ls_SQL = "DELETE  FROM " & fs_GrpTbl & " WHERE "
        ls_SQL = ls_SQL & fs_GID & " = ?; "

        lcmdCommand = New OleDb.OleDbCommand(ls_SQL, cnGlobal)
        lcmdCommand.Parameters.AddWithValue("?", Trim(cmbGroupID.Text))
        lcmdCommand.ExecuteNonQuery()
        lcmdCommand.Dispose()
        lr_DeletedRecord = dsGen.Tables("GenTable").Select(fs_GID & "='" & cmbGroupID.Text.Trim & "'")
        ' Marks the row deleted in dsGen so that it drops out of the combo; nothing saves this
        ' table, so the database change is made by the command above only.
        lr_DeletedRecord(0).Delete()
        lr_DeletedRecord = Nothing

        ' If any groups remain, the first row is selected and its ID is put in the combo text so
        ' that fp_GetInfo loads it; otherwise every control and grid is reset, including
        ' fs_LastID.
        If cmbGroupID.Rows.Count > 0 Then

            cmbGroupID.Rows(0).Selected = True
            cmbGroupID.Text = cmbGroupID.Rows(0).Cells(0).Text

            fp_GetInfo()

        Else

            fp_ControlsEnableDisable("D")
            fs_LastID = ""
            cmbGroupID.Text = ""
            txtGroupName.Text = ""
            dTableUnGrouped.Clear()
            dTableGrouped.Clear()
        End If

        Cursor.Current = Cursors.Default
        MessageBox.Show("Group Deleted Successfully", "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub

Err_Handler:
        If Not lcmdCommand Is Nothing Then lcmdCommand.Dispose()
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmdDelete_Click")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the new-group dialog with this form's group list, table and column names, and help
    ''' settings.
    ''' </summary>
    Private Sub cmdNew_Click()

        On Error GoTo Err_Handler
        Cursor.Current = Cursors.WaitCursor

        With frmGroupNew.DefInstance

            .dataSource = dsGen
            .TextOfCombo = cmbGroupID.Text
            .GroupID = fs_GID
            .Group = fs_GrpTbl
            .GroupDesc = fs_Desc
            ' Puts the dialog's top at the vertical middle of this form and centres it across:
            ' with Left 100, Width 654 and a dialog Width of 300, the left edge is 100 + 327 - 150
            ' = 277.
            .dialogTop = Me.Top + Me.Height / 2
            .dialogLeft = Me.Left + Me.Width / 2 - .Width / 2
            .gsHelpFilePath = gsGroupHelpFilePath
            .gs_NewGroupHelpMapID = sGroupHelpMapID

        End With


        frmGroupNew.DefInstance.ShowDialog(Me)
        Exit Sub

Err_Handler:
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmdNew_Click")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies the members of the group named in frmGroupNew's "based on" combo to the new ID typed
    ''' in that dialog, giving each copied detail row a new GUID. It reads the dialog through its
    ''' DefInstance, so that dialog must still hold those values when this runs.
    ''' </summary>
    Public Sub fp_CloneGroup()

        Dim ldt_new As New DataTable
        Dim lrow As DataRow
        Dim lcmdCommand As OleDb.OleDbCommand
        ' This local builder hides the field of the same name, and only this local one is attached
        ' to the adapter used here.
        Dim cmdBldr As OleDb.OleDbCommandBuilder
        Dim ls_SQL As String
        Dim lrs_DisplayRecordset As OleDb.OleDbDataReader

        dAdapter.Dispose()

        ' The 1=3 condition gives an empty table with the detail schema, so the builder can
        ' generate the INSERT for the copied rows.
        dAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM " & fs_DetailTable & " WHERE 1=3;", cnGlobal)
        cmdBldr = New OleDb.OleDbCommandBuilder(dAdapter)

        dAdapter.Fill(ldt_new)
        ls_SQL = "SELECT * FROM " & fs_DetailTable
        ls_SQL = ls_SQL & " WHERE " & fs_GID & " = ?;"
        lcmdCommand = New OleDb.OleDbCommand(ls_SQL, cnGlobal)
        lcmdCommand.Parameters.AddWithValue("?", frmGroupNew.DefInstance.cmbGroupBasedon.Text.Trim)
        lrs_DisplayRecordset = lcmdCommand.ExecuteReader

        While lrs_DisplayRecordset.Read()
            lrow = ldt_new.NewRow
            lrow(fs_guidID) = Guid.NewGuid
            lrow(fs_GID) = frmGroupNew.DefInstance.txtNewID.Text.Trim
            lrow(fs_ID) = lrs_DisplayRecordset.Item(fs_ID)
            ldt_new.Rows.Add(lrow)
        End While

        ' The reader is closed before Update uses the same shared connection.
        lrs_DisplayRecordset.Close()
        lrs_DisplayRecordset = Nothing
        lcmdCommand.Dispose()

        dAdapter.Update(ldt_new)

        dAdapter.Dispose()
        ldt_new.Dispose()

    End Sub

    Private Sub cmdClose_Click()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prints the group report for the current type, filtered to the group in cmbGroupID. For
    ''' employee/vendor and activity groups the filter is written as a range whose upper and lower
    ''' bounds are both the same ID, which selects that one group.
    ''' </summary>
    Private Sub cmdPrint_Click()

        Dim ls_ReportPath As String
        Dim ls_SearchCriteria As String
        On Error GoTo Err_Handler
        ' One-element arrays passed to the print engine together with a sort count of 0.
        Dim SortColumnSpecs(0) As String
        Dim SortDirectionSpecs(0) As String

        If Trim(cmbGroupID.Text) = "" Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        'Setup report information and call the print engine
        Select Case gs_GroupingType
            Case "EMPLOYEE", "VENDOR"

                ls_ReportPath = gs_ReportDir & "Employee\Employee Groups.rpt"
                ls_SearchCriteria = "({EmployeeGroup.EGID} >= '" & cmbGroupID.Text & "' AND" & _
                                    " {EmployeeGroup.EGID} <= '" & cmbGroupID.Text & "')"

            Case "CLIENT"

                ls_ReportPath = gs_ReportDir & "Client\Client Groups.rpt"
                ls_SearchCriteria = "{ClientGroup.CGID} = '" & cmbGroupID.Text & "'"

            Case "PROJECT"

                ls_ReportPath = gs_ReportDir & "Project\Project Groups.rpt"
                ls_SearchCriteria = "{ProjectGroup.PGID} = '" & cmbGroupID.Text & "'"

            Case "ACTIVITY"

                ls_ReportPath = gs_ReportDir & "Activity\Activity Code Groups.rpt"
                ls_SearchCriteria = "({ActivityGroup.AGID} >= '" & cmbGroupID.Text & "' AND" & _
                                    " {ActivityGroup.AGID} <= '" & cmbGroupID.Text & "')"

            Case "EXPENSE"

                ls_ReportPath = gs_ReportDir & "Expense\Expense Code Groups.rpt"
                ls_SearchCriteria = "{ExpenseGroup.XGID} = '" & cmbGroupID.Text & "'"

        End Select

        'Call the reporting engine
        Call gp_PrintReport("PV", ls_ReportPath, ls_SearchCriteria, _
                                0, SortColumnSpecs, SortDirectionSpecs, _
                                "", False, "")

        Cursor.Current = Cursors.Default

        Exit Sub

Err_Handler:
        gp_ErrHandler(Err.Number, ErrorToString(Err.Number), "frmGrouping_cmdPrint_Click()")
        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Two help paths: for the product codes "PM" and "CE" the help path is opened directly as a
    ''' process; otherwise a help file beside the executable is opened at the topic given by
    ''' sGroupHelpMapID.
    ''' </summary>
    Private Sub cmdHelp_Click()

        On Error GoTo Err_Handler

        If gs_GroupProductcode = "PM" Or gs_GroupProductcode = "CE" Then
            Dim ProcInfo As ProcessStartInfo
            ProcInfo = New ProcessStartInfo(gsGroupHelpFilePath)

            Process.Start(ProcInfo)

        Else

            Dim lsAppPath, lsHelpFile As String
            Dim liMapID As String

            ' Drops the file name and its separator from the executable path, so
            ' gsGroupHelpFilePath has to start with a separator: X\Y.exe becomes X, and with
            ' "\help.chm" the file is X\help.chm.
            lsAppPath = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOfAny("\/".ToCharArray))
            lsHelpFile = lsAppPath & gsGroupHelpFilePath
            liMapID = sGroupHelpMapID.ToString


            Help.ShowHelp(Me.ActiveControl, lsHelpFile, HelpNavigator.TopicId, liMapID)
        End If

        Exit Sub

Err_Handler:

        gp_ErrHandler(Err.Number, ErrorToString(Err.Number), "frmGrouping_cmdhelp_Click()")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Applies the shared colour scheme and the common layout, then left-aligns all five headers.
    ''' This runs after fp_SetLayout, so it overrides the centred header of column 0 that
    ''' fp_SetLayout sets.
    ''' </summary>
    Private Sub gridUnGrouped_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridUnGrouped.InitializeLayout

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
        fp_SetLayout(e)

        Dim lugUnGroupedBand0 As Infragistics.Win.UltraWinGrid.UltraGridBand

        lugUnGroupedBand0 = gridUnGrouped.DisplayLayout.Bands(0)
        lugUnGroupedBand0.Columns(0).Header.Appearance.TextHAlign = HAlign.Left
        lugUnGroupedBand0.Columns(1).Header.Appearance.TextHAlign = HAlign.Left
        lugUnGroupedBand0.Columns(2).Header.Appearance.TextHAlign = HAlign.Left
        lugUnGroupedBand0.Columns(3).Header.Appearance.TextHAlign = HAlign.Left
        lugUnGroupedBand0.Columns(4).Header.Appearance.TextHAlign = HAlign.Left
        lugUnGroupedBand0 = Nothing

    End Sub

    ''' <summary>
    ''' Shared by both grids: multi-column sorting on header click, and no deleting or editing cells
    ''' in the grid.
    ''' </summary>
    Private Sub fp_SetLayout(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)

        e.Layout.Bands(0).Columns(0).Header.Appearance.TextHAlign = HAlign.Center

        With e.Layout.Bands(0).Override
            .HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            .AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        End With
    End Sub

    Private Sub gridGrouped_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridGrouped.InitializeLayout

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
        fp_SetLayout(e)

        Dim lugGroupedBand0 As Infragistics.Win.UltraWinGrid.UltraGridBand

        lugGroupedBand0 = gridGrouped.DisplayLayout.Bands(0)
        lugGroupedBand0.Columns(0).Header.Appearance.TextHAlign = HAlign.Left
        lugGroupedBand0.Columns(1).Header.Appearance.TextHAlign = HAlign.Left
        lugGroupedBand0.Columns(2).Header.Appearance.TextHAlign = HAlign.Left
        lugGroupedBand0.Columns(3).Header.Appearance.TextHAlign = HAlign.Left
        lugGroupedBand0.Columns(4).Header.Appearance.TextHAlign = HAlign.Left
        lugGroupedBand0 = Nothing

    End Sub

    Private Sub frmGrouping_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize


    End Sub

    ''' <summary>
    ''' Offers to save a typed group name, then saves the window state and auto-fit setting to the
    ''' registry and drops the data objects and the shared instance, so the next DefInstance access
    ''' creates a new form.
    ''' </summary>
    Private Sub frmGrouping_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Closed

        On Error GoTo Err_Handler
        Cursor.Current = Cursors.WaitCursor
        If fb_GrpNameChanged = True Then
            fb_GrpNameChanged = False
            If MsgBox("Save Changes to previous record?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Question") = MsgBoxResult.Yes Then
                ' Runs the same save as the toolbar; it uses the group still in the combo, so the
                ' name goes to that group.
                cmdUpdate_Click()
            End If
        End If

        frmGrouping.IsLoaded = False

        'Save the form's size and position
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If

        If Me.WindowState <> FormWindowState.Maximized Then
            gf_SaveRegSetting("BQ100", Me.Name, "Top", Me.Top)
            gf_SaveRegSetting("BQ100", Me.Name, "Height", Me.Height)
            gf_SaveRegSetting("BQ100", Me.Name, "Width", Me.Width)
            gf_SaveRegSetting("BQ100", Me.Name, "Left", Me.Left)
            gf_SaveRegSetting("BQ100", Me.Name, "State", "0")
        Else
            If Me.WindowState = FormWindowState.Maximized Then
                gf_SaveRegSetting("BQ100", Me.Name, "State", "2")
            End If
        End If

        gf_SaveRegSetting("BQ100", Me.Name, "kAutoFit", CType(TB.Tools("kAutoFit"), StateButtonTool).Checked)
        dsGen = Nothing
        dAdapter = Nothing
        cmdBldr = Nothing
        dTableGrouped = Nothing
        dTableUnGrouped = Nothing
        frmGrouping.DefInstance = Nothing

        Cursor.Current = Cursors.Default

        Exit Sub

Err_Handler:
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_form_unload")
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Double-clicking a row acts like the Add button. PerformClick does nothing while the button
    ''' is disabled, so this has no effect before a group is loaded.
    ''' </summary>
    Private Sub gridUnGrouped_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridUnGrouped.DoubleClick
        On Error GoTo Err_Handler

        If gridUnGrouped.Selected.Rows.Count < 1 Then Exit Sub

        cmdAdd.PerformClick()
        Exit Sub

Err_Handler:

        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_gridUngrouped_DblClick")
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Double-clicking a row acts like the Remove button, with the same disabled-button behaviour
    ''' as the Available grid.
    ''' </summary>
    Private Sub gridGrouped_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridGrouped.DoubleClick
        On Error GoTo Err_Handler

        If gridGrouped.Selected.Rows.Count < 1 Then Exit Sub

        cmdRemove.PerformClick()
        Exit Sub

Err_Handler:

        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_gridGrouped_DblClick")
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Windows asks a window for its size limits through WM_GETMINMAXINFO. When this form is an MDI
    ''' child, the reply is changed so the smallest tracking size is the form's MinimumSize, which
    ''' keeps the user from dragging it smaller.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Intercept the WM_GETMINMAXINFO message.
        Dim minmaxsize As MINMAXINFO
        If Me.IsMdiChild Then
            Select Case m.Msg
                Case WM_GETMINMAXINFO
                    minmaxsize = CType(m.GetLParam(GetType(MINMAXINFO)), MINMAXINFO)
                    ' Modify the minimum size.
                    minmaxsize.ptMinTrackSize.x = Me.MinimumSize.Width
                    minmaxsize.ptMinTrackSize.y = Me.MinimumSize.Height
                    ' Pass the modified structure back to the message.
                    Marshal.StructureToPtr(minmaxsize, m.LParam, True)

            End Select
        End If

        ' Call the base class WndProc.
        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' After a sort, the grid scrolls back to the first row so the new order is seen from the top.
    ''' </summary>
    Private Sub gridGrouped_AfterSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles gridGrouped.AfterSortChange
        If gridGrouped.Rows.Count < 1 Then Exit Sub

        gridGrouped.ActiveRowScrollRegion.ScrollRowIntoView(gridGrouped.Rows(0))

    End Sub

    Private Sub gridUnGrouped_AfterSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles gridUnGrouped.AfterSortChange
        If gridUnGrouped.Rows.Count < 1 Then Exit Sub

        gridUnGrouped.ActiveRowScrollRegion.ScrollRowIntoView(gridUnGrouped.Rows(0))

    End Sub

    ''' <summary>
    ''' The drop-down shows only the ID, as wide as the combo, and the name at 200 pixels; every
    ''' column from index 2 on (LastUpdated and any others) is hidden.
    ''' </summary>
    Private Sub cmbGroupID_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbGroupID.InitializeLayout

        Dim li_Column As Short

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
        With e.Layout.Bands(0)
            .Columns(0).Width = cmbGroupID.Width
            .Columns(1).Width = 200
            .Columns(2).Hidden = True
        End With
        For li_Column = 2 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li_Column).Hidden = True

        Next li_Column

    End Sub

    ''' <summary>
    ''' Passes keys to the shared grid navigation. A Tab or Enter on the last visible column of the
    ''' last row then moves focus to the Add button, which takes the user out of the grid.
    ''' </summary>
    Private Sub gridUnGrouped_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridUnGrouped.KeyDown

        If gridUnGrouped.Rows.Count <= 0 Then
            Exit Sub
        End If

        gp_GridNavigation(sender, e)

        With gridUnGrouped
            If .ActiveRow Is .GetRow(Infragistics.Win.UltraWinGrid.ChildRow.Last) And (e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter) Then
                If .ActiveCell.Column.Index = .ActiveCell.Column.GetRelatedVisibleColumn(Infragistics.Win.UltraWinGrid.VisibleRelation.Last).Index Then
                    cmdAdd.Focus()
                End If
            End If
        End With

    End Sub

    Private Sub gridGrouped_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridGrouped.KeyDown

        If gridGrouped.Rows.Count <= 0 Then
            Exit Sub
        End If
        On Error Resume Next
        gp_GridNavigation(sender, e)

        With gridGrouped
            If .ActiveRow Is .GetRow(Infragistics.Win.UltraWinGrid.ChildRow.Last) And (e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter) Then
                If .ActiveCell.Column.Index = .ActiveCell.Column.GetRelatedVisibleColumn(Infragistics.Win.UltraWinGrid.VisibleRelation.Last).Index Then
                End If
            End If
        End With

    End Sub

    Private Sub gridUnGrouped_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridUnGrouped.Enter

        If gridUnGrouped.Rows.Count < 1 Then Exit Sub

    End Sub

    Private Sub gridGrouped_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridGrouped.Enter

        If gridGrouped.Rows.Count < 1 Then Exit Sub

    End Sub

    Private Sub cmbGroupID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbGroupID.KeyDown

    End Sub

    ''' <summary>
    ''' Any key except Tab marks the name as changed; Keys.Tab is 9, the same as Asc of a tab
    ''' character. Keys that do not raise KeyPress, such as Delete, do not set the flag.
    ''' </summary>
    Private Sub txtGroupName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGroupName.KeyPress
        If Asc(e.KeyChar) <> Keys.Tab Then
            fb_GrpNameChanged = True
        End If
    End Sub

    Private Sub txtIDSearch_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIDSearch.Enter
        txtIDSearch.SelectionLength = Len(txtIDSearch.Text)

    End Sub

    ''' <summary>
    ''' Enter is swallowed and turned into a Tab, which moves focus away and so raises
    ''' txtIDSearch_Validating to run the search.
    ''' </summary>
    Private Sub txtIDSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIDSearch.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Searches for the typed text in the Available grid first and then in the Included grid, using
    ''' the grid columns Col1 to Col4. If neither grid finds it, a message is shown and the box is
    ''' reset to the key of the Available grid's active row, activating its first row if none is
    ''' active.
    ''' </summary>
    Private Sub txtIDSearch_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIDSearch.Validating
        On Error GoTo Err_Handler

        Dim lb_Found As Boolean
        Dim ls_msg As String

        If gridUnGrouped.Rows.Count = 0 And gridGrouped.Rows.Count = 0 Then Exit Sub

        Windows.Forms.Application.DoEvents()
        lb_Found = gp_FindRow(gridUnGrouped, txtIDSearch, "Col1", "Col2", "Col3", "Col4", "")

        If Not lb_Found Then
            lb_Found = gp_FindRow(gridGrouped, txtIDSearch, "Col1", "Col2", "Col3", "Col4", "")
            If Not lb_Found Then 'if the record does not appear in this list or the other
                ls_msg = "Item cannot be found in the list."
                MessageBox.Show(ls_msg, "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Windows.Forms.Application.DoEvents()

                If IsNothing(gridUnGrouped.ActiveRow) Then
                    ' With an empty Available grid but a filled Included grid, Rows(0) raises an
                    ' error and control goes to Err_Handler.
                    gridUnGrouped.Rows(0).Activated = True
                End If
                txtIDSearch.Text = gridUnGrouped.ActiveRow.Cells("Col1").Text
                Exit Sub
            End If
        End If

        Exit Sub

Err_Handler:
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_txtIDSearch_Validating")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Keeps the search box showing the key (Col1) of whichever row was activated last, in either
    ''' grid.
    ''' </summary>
    Private Sub gridGrouped_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridGrouped.AfterRowActivate
        txtIDSearch.Text = gridGrouped.ActiveRow.Cells("Col1").Text

    End Sub

    Private Sub gridunGrouped_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridUnGrouped.AfterRowActivate
        txtIDSearch.Text = gridUnGrouped.ActiveRow.Cells("Col1").Text

    End Sub

    ''' <summary>
    ''' The popup menu runs the same actions as the toolbar. Export sends the Included grid when it
    ''' has focus and the Available grid otherwise, and goes to the result only when the export
    ''' returns a non-empty target.
    ''' </summary>
    Private Sub PopUpMenu_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles PopUpMenu.ToolClick
        Select Case e.Tool.Key
            Case "Print"
                cmdPrint_Click()
            Case "Save"
                cmdUpdate_Click()
            Case "Delete"
                cmdDelete_Click()
            Case "New"
                cmdNew_Click()
            Case "Export"
                Dim NavigateTo As String
                Dim NavigateTo2 As String

                If Me.ActiveControl Is gridGrouped Then
                    NavigateTo = gp_SendToExcel(gridGrouped)
                    If NavigateTo <> "" Then
                        gp_Navigate(Me, NavigateTo)
                    End If

                Else
                    NavigateTo2 = gp_SendToExcel(gridUnGrouped)
                    If NavigateTo2 <> "" Then
                        gp_Navigate(Me, NavigateTo2)
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Each menu item is enabled the same way as its toolbar tool right before the menu opens, so
    ''' the menu never allows an action the toolbar has disabled.
    ''' </summary>
    Private Sub PopUpMenu_BeforeToolDropdown(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventArgs) Handles PopUpMenu.BeforeToolDropdown

        PopUpMenu.Tools("Print").SharedProps.Enabled = TB.Tools("kPrint").SharedProps.Enabled
        PopUpMenu.Tools("Save").SharedProps.Enabled = TB.Tools("kSave").SharedProps.Enabled
        PopUpMenu.Tools("Delete").SharedProps.Enabled = TB.Tools("kDelete").SharedProps.Enabled
        PopUpMenu.Tools("New").SharedProps.Enabled = TB.Tools("kNew").SharedProps.Enabled

    End Sub

    ''' <summary>
    ''' Opens the help file beside the executable at a fixed topic ID instead of sGroupHelpMapID;
    ''' any error is ignored.
    ''' </summary>
    Private Sub lblHow_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblHow.LinkClicked
        Try
            Dim lsAppPath As String
            Dim lsHelpFile As String
            Dim liMapID As String

            lsAppPath = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOfAny("\/".ToCharArray))

            lsHelpFile = lsAppPath & gsGroupHelpFilePath
            liMapID = "334"

            Help.ShowHelp(Me.ActiveControl, lsHelpFile, HelpNavigator.TopicId, liMapID)

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' On the first activation only, if the type has no groups yet, the new-group dialog is opened
    ''' straight away.
    ''' </summary>
    Private Sub frmGrouping_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not fb_LoadFirstTime Then Exit Sub
        If dsGen.Tables("GenTable").Rows.Count < 1 Then
            cmdNew_Click()
        End If


        fb_LoadFirstTime = False
    End Sub

    Private Sub frmGrouping_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    ''' <summary>
    ''' Sends toolbar clicks to the matching handler. The auto-fit tool switches both grids between
    ''' fitting every column to the grid width and keeping their own widths.
    ''' </summary>
    Private Sub TB_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kHelp"
                cmdHelp_Click()
            Case "kPrint"
                cmdPrint_Click()
            Case "kSave"
                cmdUpdate_Click()
            Case "kDelete"
                cmdDelete_Click()
            Case "kNew"
                cmdNew_Click()
            Case "kClose"
                cmdClose_Click()
            Case "kAutofit"
                If CType(TB.Tools("kAutoFit"), StateButtonTool).Checked Then
                    gridGrouped.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
                    gridUnGrouped.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
                Else
                    gridGrouped.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None
                    gridUnGrouped.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None

                End If
        End Select

    End Sub

    ''' <summary>
    ''' Does the same check and load as cmbGroupID_AfterCloseUp for an ID typed into the combo,
    ''' running when focus leaves it. The shared fs_LastID check stops a group that AfterCloseUp
    ''' just loaded from being loaded again.
    ''' </summary>
    Private Sub cmbGroupID_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbGroupID.Validating

        On Error GoTo Err_Handler

        Dim lr_Rows() As DataRow


        ' Nothing happens when the combo has no value, for example when the box was left empty.
        If cmbGroupID.Value Is Nothing Then Exit Sub

        cmbGroupID.Text = gf_CleanString(cmbGroupID.Value.ToUpper.Trim)

        If cmbGroupID.Text = "" Or (fs_LastID = Trim(cmbGroupID.Text) And fs_LastID <> "") Then
            Exit Sub
        End If
        lr_Rows = dsGen.Tables("GenTable").Select(fs_GID & "='" & cmbGroupID.Value & "'")
        If lr_Rows.Length < 1 Then
            MessageBox.Show("You have entered an invalid Group ID.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbGroupID.Text = ""
            cmbGroupID.Focus()
            lr_Rows = Nothing
            Exit Sub
        End If
        lr_Rows = Nothing


        Cursor.Current = Cursors.WaitCursor
        Windows.Forms.Application.DoEvents()

        fp_GetInfo()
        Cursor.Current = Cursors.Default
        Windows.Forms.Application.DoEvents()

        fs_LastID = Trim(cmbGroupID.Text)

        Exit Sub
Err_Handler:
        gp_ErrHandler(Err.Number, ErrorToString(), "frmGrouping_cmbGroupID_Validating")
        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Blocks the apostrophe, because group IDs are put inside single quotes in DataTable.Select
    ''' filters and report criteria.
    ''' </summary>
    Private Sub cmbGroupID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbGroupID.KeyPress
        If e.KeyChar = "'" Then e.Handled = True

    End Sub

    ''' <summary>
    ''' The how-to link stays visible only for one product code; gs_GroupProductcode has to be set
    ''' before the form is shown, because Load runs at that point.
    ''' </summary>
    Private Sub frmGrouping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gs_GroupProductcode <> "WELLEZA" Then
            lblHow.Visible = False
        End If

    End Sub

End Class
